' Supplies font families to callers. GetFontFamily returns the family of a single 16-point Calibri
' font built when the module loads, whatever FontsEnum value is passed. EmbedFonts loads a bundled
' font resource into a private collection.
Imports System.Collections.ObjectModel
Public Module FontProvider
    Private MyFontCollection As Collection(Of System.Drawing.Text.PrivateFontCollection)
    Private Bainsley As System.Drawing.Text.PrivateFontCollection

    Private Sub EmbedFonts()
        MyFontCollection = New Collection(Of System.Drawing.Text.PrivateFontCollection)
        Dim fbyte As Byte()
        Dim Font_data As IntPtr
        Bainsley = New System.Drawing.Text.PrivateFontCollection

        fbyte = My.Resources.BainsleyBold_DOpym
        ' AddMemoryFont takes a pointer, so the resource bytes are first copied into unmanaged
        ' memory.
        Font_data = Runtime.InteropServices.Marshal.AllocCoTaskMem(fbyte.Length)
        Runtime.InteropServices.Marshal.Copy(fbyte, 0, Font_data, fbyte.Length)
        Bainsley.AddMemoryFont(Font_data, fbyte.Length)
        MyFontCollection.Add(Bainsley)

    End Sub

    Private ReadOnly CalibriFont As New System.Drawing.Font("Calibri", 16)

    Public Enum FontsEnum
        Bainsley = 0
    End Enum

    Public Function GetFontFamily(Family As FontsEnum) As System.Drawing.FontFamily
        Return CalibriFont.FontFamily
    End Function
End Module
