Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Public Module Bitmaps_Provider

    Public Enum BitmapLayoutEnum
        None
        FitProper
        Tile
    End Enum

    ''' <summary>
    ''' Scale a bitmap to fit the specified size
    ''' </summary>
    Public Function ScaleBitmap(Source As Bitmap, NewSize As Drawing.Size, Layout As BitmapLayoutEnum, Optional WatermarkColor As Color = Nothing) As Bitmap
        ' Premultiplied ARGB surface; the returned bitmap belongs to the caller, who must dispose
        ' it.
        Dim NewBitmap = New Bitmap(NewSize.Width, NewSize.Height, Imaging.PixelFormat.Format32bppPArgb)
        Using g = Graphics.FromImage(NewBitmap)
            BitmapProvider.SetGraphics(g) 'Draw fine bitmaps
            Select Case Layout
                Case BitmapLayoutEnum.None 'Centered to the 0,0 top left corner unscaled.
                    g.DrawImage(Source, 0, 0, Source.Width, Source.Height)

                Case BitmapLayoutEnum.FitProper 'fit the bitmap to respect the aspect ratio, display it centered.
                    ' The larger ratio makes the picture cover the whole target, and the overflow
                    ' is cropped evenly. For a 200x100 source into 100x100, scale is 1, l is -50
                    ' and t is 0.
                    Dim scale As Single = Math.Max(NewSize.Width / Source.Width, NewSize.Height / Source.Height)
                    Dim l As Single = (NewSize.Width - Source.Width * scale) / 2
                    Dim t As Single = (NewSize.Height - Source.Height * scale) / 2
                    Dim NewArea = New RectangleF(l, t, Source.Width * scale, Source.Height * scale)
                    g.DrawImage(Source, NewArea, New RectangleF(0, 0, Source.Width, Source.Height), GraphicsUnit.Pixel)

                Case BitmapLayoutEnum.Tile 'Tile the bitmap horizontally and vertically as many times can fit
                    Dim w = NewBitmap.Width
                    Dim x = Source.Width
                    ' Tiles start at multiples of the source size and the bitmap edge clips the
                    ' last ones. For width 250 and a 100 source, i is 0, 100 and 200.
                    For i = 0 To w Step x
                        Dim h = NewBitmap.Height
                        Dim y = Source.Height
                        For j = 0 To h Step y
                            g.DrawImage(Source, i, j, x, y)
                        Next
                    Next
            End Select

            'In case we supply a watermark color, apply it as well
            If WatermarkColor <> Nothing Then
                ' This is drawn after the layout, so it covers the whole target. Alpha below 255
                ' tints the picture instead of hiding it.
                Using sb = New SolidBrush(WatermarkColor)
                    g.FillRectangle(sb, 0, 0, NewBitmap.Width, NewBitmap.Height)
                End Using
            End If
        End Using

        Return NewBitmap
    End Function

End Module
