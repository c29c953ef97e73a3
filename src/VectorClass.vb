''' <summary>
''' Describes an ellipse or rectangle. Path turns it into a GraphicsPath scaled by the given factor
''' for drawing or hit testing.
''' </summary>
Public Class VectorClass

    Public Enum VectorTypeEnum
        Ellipse
        Rectangle
    End Enum

    Public Property VectorType As VectorTypeEnum
    ''' <summary>
    ''' Path reads only the first two points, so the array must have at least two. Points(0) is the
    ''' top-left corner, and Points(1) holds the width and height, not a second corner.
    ''' </summary>
    Public Points() As Point
    Public Property Brush As Brush

    Public Function Path(ByVal Scale As Single) As Drawing2D.GraphicsPath
        Path = New Drawing2D.GraphicsPath

        Select Case Me.VectorType
            Case VectorTypeEnum.Ellipse
                Path.AddEllipse(Me.Points(0).X * Scale, Me.Points(0).Y * Scale, Me.Points(1).X * Scale, Me.Points(1).Y * Scale)

            Case VectorTypeEnum.Rectangle
                Path.AddRectangle(New RectangleF(Me.Points(0).X * Scale, Me.Points(0).Y * Scale, Me.Points(1).X * Scale, Me.Points(1).Y * Scale))

        End Select

    End Function


End Class
