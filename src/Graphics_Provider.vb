''' <summary>
''' Builds a GraphicsPath for a rectangle with its own radius on each corner, inset by an offset,
''' moved by a shift and multiplied by one scale, traced clockwise from the top left.
''' </summary>
Public Module Graphics_Provider

    ''' <summary>
    ''' Draw a rounded rectangle
    ''' </summary>
    Public Function RoundedRectangle(
            RecSize As SizeF,
            RecRadius As RadiusClass,
            RecOffset As Single,
            RecShift As Single,
            RecScale As Single
        ) As Drawing2D.GraphicsPath

        ' Arcs and lines added to one figure are joined by straight segments, so the four corners
        ' in order also produce the edges.
        Dim GrMemory = New Drawing2D.GraphicsPath

        'Calculate rectangle size with offset into account
        Dim LeftPos As Single = RecOffset * RecScale + RecShift * RecScale
        Dim TopPos As Single = RecOffset * RecScale + RecShift * RecScale
        ' The offset insets both sides, so width 100, offset 2, shift 1 and scale 1.5 give left
        ' 4.5 and width 144.
        Dim RecWidth As Single = (RecSize.Width - RecOffset * 2) * RecScale
        Dim RecHeigth As Single = (RecSize.Height - RecOffset * 2) * RecScale

        'Normalize radius to catch up with the universal scaling.
        Dim TopLeftRadius As Single = (RecRadius.TopLeft - RecOffset) * RecScale
        ' Radii also shrink by the offset, so radius 10 becomes (10 - 2) * 1.5 = 12 with a 24-unit
        ' arc box, and any radius at or below the offset gives a square corner.
        Dim TopRightRadius As Single = (RecRadius.TopRight - RecOffset) * RecScale
        Dim BottomRightRadius As Single = (RecRadius.BottomRight - RecOffset) * RecScale
        Dim BottomLeftRadius As Single = (RecRadius.BottomLeft - RecOffset) * RecScale

        'Upper left arc
        If TopLeftRadius > 0 Then
            GrMemory.AddArc(LeftPos, TopPos, TopLeftRadius * 2, TopLeftRadius * 2, 180, 90)
        Else
            ' A square corner adds a one-unit line so the corner point still anchors the outline.
            GrMemory.AddLine(LeftPos, TopPos, LeftPos + 1, TopPos)
        End If

        'Upper right arc
        If TopRightRadius > 0 Then
            ' Start angles run clockwise, from 180 at the top left through 270, 0 and 90, each
            ' sweeping 90 degrees.
            GrMemory.AddArc(LeftPos + RecWidth - TopRightRadius * 2, TopPos, TopRightRadius * 2, TopRightRadius * 2, 270, 90)
        Else
            GrMemory.AddLine(LeftPos + RecWidth, TopPos, LeftPos + RecWidth, TopPos + 1)
        End If

        'Lower right arc
        If BottomRightRadius > 0 Then
            GrMemory.AddArc(LeftPos + RecWidth - BottomRightRadius * 2, TopPos + RecHeigth - BottomRightRadius * 2, BottomRightRadius * 2, BottomRightRadius * 2, 0, 90)
        Else
            GrMemory.AddLine(LeftPos + RecWidth, TopPos + RecHeigth, LeftPos + RecWidth - 1, TopPos + RecHeigth)
        End If

        'Lower left arc
        If BottomLeftRadius > 0 Then
            GrMemory.AddArc(LeftPos, TopPos + RecHeigth - BottomLeftRadius * 2, BottomLeftRadius * 2, BottomLeftRadius * 2, 90, 90)
        Else
            GrMemory.AddLine(LeftPos, TopPos + RecHeigth, LeftPos, TopPos + RecHeigth - 1)
        End If

        ' GraphicsPath is disposable, so the caller owns the returned path.
        Return GrMemory
    End Function

End Module
