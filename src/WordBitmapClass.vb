''' <summary>
''' Pairs a word with its rendered bitmap and placement. Disposing it disposes the bitmap, and later
''' calls do nothing.
''' </summary>
Public Class WordBitmapClass : Implements IDisposable
    Property Bitmap As Bitmap
    Property Location As PointF
    Property Size As SizeF
    Property Word As String

    Private disposedValue As Boolean

    ''' <summary>
    ''' The bitmap is disposed only when disposing is True. The properties are cleared in both
    ''' cases, and disposedValue turns repeated calls into no-ops.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If Me.Bitmap IsNot Nothing Then
                    Me.Bitmap.Dispose()
                End If

            End If

            Me.Bitmap = Nothing
            Me.Location = Nothing
            Me.Size = Nothing
            Me.Word = Nothing
            Me.disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
