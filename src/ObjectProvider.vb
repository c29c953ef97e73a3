' Shared bitmap list; ResetObjects disposes every bitmap before emptying the list.
Imports System.Collections.ObjectModel
Public Module ObjectProvider
    Public ReadOnly Objects As New Collection(Of System.Drawing.Bitmap)

    Public Sub ResetObjects()
        For Each foto As System.Drawing.Image In Objects
            foto.Dispose()
        Next foto
        Objects.Clear()
    End Sub
End Module
