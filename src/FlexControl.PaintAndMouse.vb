' Renders and handles input for an owner-drawn control whose ControlTypeEnum kind is Button,
' Check, Radio or Label. The path helpers build outlines in device pixels from MyBounds, MyRadius
' and MyScale: a rounded rectangle, upper or lower lens halves, and a matching vertical gradient
' brush. In all three, Offset insets the shape and Shift moves it. DrawLabel composes a background
' image and optional text into b_label, and Painter copies ToDraw onto the screen on every Paint.
' The mouse handlers keep IsHover, IsDown and MouseWasDown in step with hit tests against
' HotRegion, raise the control's events, play sounds and invalidate so the next paint shows the
' new state.
Partial Public Class FlexControl
    Inherits UserControl

    Private Sub DrawLabel()
        ' The previous bitmap is disposed before it is replaced. The new one is sized in device
        ' pixels, so 120x40 bounds at MyScale 1.5 give a 180x60 bitmap.
        If b_label IsNot Nothing Then b_label.Dispose()
        b_label = New Bitmap(CInt(MyBounds.Width * MyScale), CInt(MyBounds.Height * MyScale), Imaging.PixelFormat.Format32bppArgb)

        Dim tempbmp As Bitmap
        ' An assigned LabelBitmap takes priority. Otherwise a resource named LabelImage is loaded,
        ' with the UI language appended to the name when MultiLanguage is set.
        If LabelBitmap IsNot Nothing Then
            tempbmp = LabelBitmap
        ElseIf MultiLanguage Then
            tempbmp = My.Resources.ResourceManager.GetObject(LabelImage & SettingsProvider.UiLanguage)
        Else
            tempbmp = My.Resources.ResourceManager.GetObject(LabelImage)
        End If

        ' Text is skipped only when MyText is empty and TextID is negative. A TextID of zero or
        ' more sends the label through the text branch even with MyText empty, and GetMyText then
        ' chooses the string.
        If MyText = "" And Not TextID >= 0 Then
            Using g As Graphics = Graphics.FromImage(b_label)
                BitmapProvider.SetGraphics(g)
                ' The whole source image is stretched onto the scaled bounds, so a resource of any
                ' size fills the label.
                g.DrawImage(tempbmp, New Rectangle(0, 0, MyBounds.Width * MyScale, MyBounds.Height * MyScale), New Rectangle(0, 0, tempbmp.Width, tempbmp.Height), GraphicsUnit.Pixel)
            End Using
        Else
            Using g As Graphics = Graphics.FromImage(b_label)
                Using tempText As Bitmap = (TextProvider.GetText(GetMyText, MyTextArea.Size, MyScale, MyParagraphSpace, MyFontFamily, MyFontSize, MyFontStyle, FontBr_NoNo_UpColor, FontBr_NoNo_DnColor, MyTextValign, MyTextHalign, MyTextScale, Nothing))
                    BitmapProvider.SetGraphics(g)
                    g.DrawImage(tempbmp, New Rectangle(0, 0, MyBounds.Width * MyScale, MyBounds.Height * MyScale), New Rectangle(0, 0, tempbmp.Width, tempbmp.Height), GraphicsUnit.Pixel)
                    ' The text bitmap was rendered to the size of MyTextArea, so it is placed at
                    ' that area's scaled top-left corner. The Using block disposes it afterwards.
                    g.DrawImage(tempText, MyTextArea.X * MyScale, MyTextArea.Y * MyScale)
                End Using
            End Using
        End If
        ' A bitmap loaded from resources belongs to this method and is disposed once drawn.
        If LabelBitmap Is Nothing Then tempbmp.Dispose()
        Invalidate()
    End Sub
    ''' <summary>
    ''' Offset insets all four sides and shrinks every corner radius by the same amount, which keeps
    ''' nested outlines concentric. Shift only moves the shape right and down. Example: Offset 2,
    ''' Shift 0, MyScale 1.5, width 100, TopLeft 10 gives left 3, W 144 and R1 12, so the arc box is
    ''' 24x24. Corners are traced clockwise from top-left, at 180, 270, 0 and 90 degrees.
    ''' </summary>
    Private Function RoundedRectangle(Offset As Single, Shift As Single) As Drawing2D.GraphicsPath
        Dim retval As New Drawing2D.GraphicsPath
        Dim left As Single = (Offset * MyScale) + (Shift * MyScale)
        Dim top As Single = (Offset * MyScale) + (Shift * MyScale)
        Dim W As Single = (MyBounds.Width - Offset * 2) * MyScale
        Dim H As Single = (MyBounds.Height - Offset * 2) * MyScale

        Dim R1 As Single = (MyRadius.TopLeft - Offset) * MyScale
        Dim R2 As Single = (MyRadius.TopRight - Offset) * MyScale
        Dim R3 As Single = (MyRadius.BottomRight - Offset) * MyScale
        Dim R4 As Single = (MyRadius.BottomLeft - Offset) * MyScale

        If R1 > 0 Then
            retval.AddArc(left, top, R1 * 2, R1 * 2, 180, 90)
        Else
            ' A corner radius of zero or less becomes a one-pixel line. The corner then still adds
            ' a point to the path at the right place in the clockwise order.
            retval.AddLine(left, top, left + 1, top)
        End If

        If R2 > 0 Then
            retval.AddArc(left + W - (R2 * 2), top, R2 * 2, R2 * 2, 270, 90)
        Else
            retval.AddLine(left + W, top, left + W, top + 1)
        End If

        If R3 > 0 Then
            retval.AddArc(left + W - (R3 * 2), top + H - (R3 * 2), R3 * 2, R3 * 2, 0, 90)
        Else
            retval.AddLine(left + W, top + H, left + W - 1, top + H)
        End If

        If R4 > 0 Then
            retval.AddArc(left, top + H - (R4 * 2), R4 * 2, R4 * 2, 90, 90)
        Else
            retval.AddLine(left, top + H, left, top + H - 1)
        End If

        Return retval
    End Function
    ''' <summary>
    ''' Builds one half of the control, upper when IsUp and lower otherwise. The seam across the
    ''' vertical middle runs from left to right, and the chosen pair of corners then carries the
    ''' outline back. It uses the same Offset, Shift and radius rules as RoundedRectangle.
    ''' </summary>
    Private Function LensPath(Offset As Single, shift As Single, ForFrame As Boolean, IsUp As Boolean) As Drawing2D.GraphicsPath
        Dim retval As New Drawing2D.GraphicsPath
        Dim left As Single = (Offset * MyScale) + (shift * MyScale)
        Dim top As Single = (Offset * MyScale) + (shift * MyScale)
        Dim W As Single = (MyBounds.Width - (Offset * 2)) * MyScale
        Dim H As Single = (MyBounds.Height - (Offset * 2)) * MyScale

        Dim R1 As Single = (MyRadius.TopLeft - Offset) * MyScale
        Dim R2 As Single = (MyRadius.TopRight - Offset) * MyScale
        Dim R3 As Single = (MyRadius.BottomRight - Offset) * MyScale
        Dim R4 As Single = (MyRadius.BottomLeft - Offset) * MyScale

        Dim ScaledFrameWidth As Single = FrameWidth * MyScale


        ' The frame seam uses FrameWidth. At each end a small arc one frame-width across sits
        ' beside a larger arc three frame-widths across, both centred on the horizontal midline.
        If ForFrame Then
            retval.AddArc(New Rectangle(left, top + (H / 2) - (ScaledFrameWidth / 2),
                                        ScaledFrameWidth, ScaledFrameWidth), 180, 90)
            retval.AddArc(New Rectangle(left + (ScaledFrameWidth / 2) - (ScaledFrameWidth * 1.5),
                                        top + (H / 2) - (ScaledFrameWidth / 2), ScaledFrameWidth * 3, ScaledFrameWidth * 3), 270, 90)

            retval.AddArc(New Rectangle(left + W - (ScaledFrameWidth / 2) - (ScaledFrameWidth * 1.5),
                                        top + (H / 2) - (ScaledFrameWidth / 2), ScaledFrameWidth * 3, ScaledFrameWidth * 3), 180, 90)
            retval.AddArc(New Rectangle(left + W - ScaledFrameWidth, top + (H / 2) - (ScaledFrameWidth / 2),
                                        ScaledFrameWidth, ScaledFrameWidth), 270, 90)

            ' The seam ends at the right edge. The top corners are therefore traced with negative
            ' sweeps, right to left, while the bottom corners go forward from right to left along
            ' the bottom edge.
            If IsUp Then
                If R2 > 0 Then
                    retval.AddArc(left + W - (R2 * 2), top, R2 * 2, R2 * 2, 0, -90)
                Else
                    retval.AddLine(left + W, top + 1, left + W, top)
                End If
                If R1 > 0 Then
                    retval.AddArc(left, top, R1 * 2, R1 * 2, 270, -90)
                Else
                    retval.AddLine(left + 1, top, left, top)
                End If
            Else
                If R3 > 0 Then
                    retval.AddArc(left + W - (R3 * 2), top + H - (R3 * 2), R3 * 2, R3 * 2, 0, 90)
                Else
                    retval.AddLine(left + W, top + H, left + W - 1, top + H)
                End If
                If R4 > 0 Then
                    retval.AddArc(left, top + H - (R4 * 2), R4 * 2, R4 * 2, 90, 90)
                Else
                    retval.AddLine(left, top + H, left, top + H - 1)
                End If
            End If
        Else
            ' In the square case the seam is two cardinal splines with tension 0.98 through fixed
            ' fractions of H. With H 40, the left spline passes through (0,20), (2.8,15.2),
            ' (14,19.2) and (20,20) relative to left and top. It rises above the midline and
            ' returns to it at the centre.
            If W = H Then
                Dim pts1(3) As PointF
                pts1(0) = New PointF(left, top + (H / 2))
                pts1(1) = New PointF(left + (H * 7 / 100), top + (H * 38 / 100))
                pts1(2) = New PointF(left + (H * 35 / 100), top + (H * 48 / 100))
                pts1(3) = New PointF(left + (H / 2), top + H / 2)

                Dim pts2(3) As PointF
                pts2(0) = New PointF(left + W - H / 2, top + (H / 2))
                pts2(1) = New PointF(left + W - (H * 35 / 100), top + (H * 48 / 100))
                pts2(2) = New PointF(left + W - (H * 7 / 100), top + (H * 38 / 100))
                pts2(3) = New PointF(left + W, top + (H / 2))

                retval.AddCurve(pts1, 0.98)
                retval.AddCurve(pts2, 0.98)

                If IsUp Then
                    If R2 > 0 Then
                        retval.AddArc(left + W - (R2 * 2), top, R2 * 2, R2 * 2, 0, -90)
                    Else
                        retval.AddLine(left + W, top + 1, left + W, top)
                    End If
                    If R1 > 0 Then
                        retval.AddArc(left, top, R1 * 2, R1 * 2, 270, -90)
                    Else
                        retval.AddLine(left + 1, top, left, top)
                    End If
                Else
                    If R3 > 0 Then
                        retval.AddArc(left + W - (R3 * 2), top + H - (R3 * 2), R3 * 2, R3 * 2, 0, 90)
                    Else
                        retval.AddLine(left + W, top + H, left + W - 1, top + H)
                    End If
                    If R4 > 0 Then
                        retval.AddArc(left, top + H - (R4 * 2), R4 * 2, R4 * 2, 90, 90)
                    Else
                        retval.AddLine(left, top + H, left, top + H - 1)
                    End If
                End If
            Else
                ' In the non-square case each side of the seam is a quarter-height bulge whose
                ' form depends on the nearby corner radius. The top half reads R4 on its left side
                ' and the bottom half reads R2 on its right side.
                If IsUp Then
                    If R1 > 0 Then
                        retval.AddArc(left, top, R1 * 2, R1 * 2, 270, -90)
                    Else
                        retval.AddLine(left + 1, top, left, top)
                    End If
                    ' The H/4 threshold chooses the shape. With H 40, R4 6 (below 10) gives a
                    ' single arc with a 28x28 box. R4 12 gives a corner arc with a 24x24 box plus
                    ' a half-circle 20 across.
                    If R4 < (H / 4) Then
                        retval.AddArc(New RectangleF(left, top + (H / 2), H - (R4 * 2), H - (R4 * 2)), 180, 90)
                    Else
                        retval.AddArc(New RectangleF(left, top + H - (R4 * 2), R4 * 2, R4 * 2), 180, -90)
                        retval.AddArc(left + R4 - (H / 4), top + (H / 2), H / 2, H / 2, 90, 180)
                    End If
                    If R2 < (H / 4) Then
                        retval.AddArc(New RectangleF(left + W - (H - (R2 * 2)), top + (H / 2) - (H - (R2 * 2)), H - (R2 * 2), H - (R2 * 2)), 90, -90)
                        If R2 > 0 Then
                            retval.AddArc(left + W - (R2 * 2), top, R2 * 2, R2 * 2, 0, -90)
                        Else
                            retval.AddLine(left + W, top + 1, left + W, top)
                        End If
                    Else
                        retval.AddArc(New RectangleF(left + W - R2 - (H / 4), top, H / 2, H / 2), 90, -180)
                    End If
                Else
                    If R4 < (H / 4) Then
                        retval.AddArc(New RectangleF(left, top + (H / 2), H - (R4 * 2), H - (R4 * 2)), 270, -90)
                        If R4 > 0 Then
                            retval.AddArc(left, top + H - (R4 * 2), R4 * 2, R4 * 2, 180, -90)
                        Else
                            retval.AddLine(left, top + H - 1, left, top + H)
                        End If
                    Else
                        retval.AddArc(New RectangleF(left + R4 - (H / 4), top + (H / 2), H / 2, H / 2), 270, -180)
                    End If
                    If R3 > 0 Then
                        retval.AddArc(left + W - (R3 * 2), top + H - (R3 * 2), R3 * 2, R3 * 2, 90, -90)
                    Else
                        retval.AddLine(left + W - 1, top + H, left + W, top + H)
                    End If
                    If R2 < (H / 4) Then
                        retval.AddArc(New RectangleF(left + W - (H - (R2 * 2)), top + (H / 2) - (H - (R2 * 2)), H - (R2 * 2), H - (R2 * 2)), 0, 90)
                    Else
                        retval.AddArc(New RectangleF(left + W - (R2 * 2), top, R2 * 2, R2 * 2), 0, -90)
                        retval.AddArc(New RectangleF(left + W - R2 - (H / 4), top, H / 2, H / 2), 270, 180)
                    End If
                End If
            End If
        End If

        ' Closing the figure joins the last corner back to the seam's starting point, so the path
        ' can be filled as a region.
        retval.CloseFigure()

        Return retval
    End Function
    ''' <summary>
    ''' Gives a vertical gradient from the inset top edge to the inset bottom edge, moved by Shift
    ''' like the paths. With Offset 2, Shift 1, MyScale 1 and Height 40 it runs from y 3 to y 39.
    ''' The end is based on Height, which is already in pixels.
    ''' </summary>
    Private Function LinearBrush(Offset As Single, Shift As Single, UpColor As Color, DownColor As Color) As Drawing2D.LinearGradientBrush
        Return New Drawing2D.LinearGradientBrush(New PointF((Offset + Shift) * MyScale, (Offset + Shift) * MyScale), New PointF((Offset + Shift) * MyScale, Height - ((Offset - Shift) * MyScale)), UpColor, DownColor)
    End Function

#Region "Mouse Events"
    Private Sub MouseDownHandler(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ' A control acting as a label, or of Label type, ignores the mouse completely.
        If Not ActAsLabel AndAlso MyControlType <> ControlTypeEnum.Label Then
            If Not IsDisabled AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
                ' Not binds more loosely than =, so this proceeds when the hit test differs from
                ' IsDown. Because IsDown is false after every release, in practice only presses
                ' inside HotRegion register.
                If Not MouseWasDown AndAlso Not IsDown = HotRegion.IsVisible(e.Location) Then
                    IsDown = HotRegion.IsVisible(e.Location)
                    MouseWasDown = True
                    RaiseEvent LeftMouseButtonDown(Me, e)
                    ' The click sound plays only when a sound name has been set.
                    If ClickSound <> "" Then TheCode.BGM.PlayFx(ClickSound, 1000, -1)
                    Invalidate()
                End If
            End If
        End If
    End Sub
    Private Sub MouseUpHandler(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        If Not ActAsLabel AndAlso MyControlType <> ControlTypeEnum.Label Then
            If Not IsDisabled AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
                ' Only a release that follows a press registered here counts. This keeps a press
                ' made elsewhere and dragged in from clicking.
                If MouseWasDown Then
                    MouseWasDown = False
                    IsDown = False
                    RaiseEvent LeftMouseButtonUp(Me, e)
                    ' Releasing outside HotRegion cancels the action: the pressed look is cleared
                    ' but no Clicked or CheckedChanged event is raised.
                    If HotRegion.IsVisible(e.Location) Then
                        'Button, Check, Radio, Label
                        Select Case MyControlType
                            Case ControlTypeEnum.Button
                                Invalidate()
                                RaiseEvent Clicked(Me, Nothing)
                            Case ControlTypeEnum.Check
                                ' A check box toggles both ways, and each change raises
                                ' CheckedChanged.
                                If Not IsChecked Then
                                    IsChecked = True
                                    Invalidate()
                                    RaiseEvent CheckedChanged(Me, Nothing)
                                Else
                                    IsChecked = False
                                    Invalidate()
                                    RaiseEvent CheckedChanged(Me, Nothing)
                                End If
                            Case ControlTypeEnum.Radio
                                ' A checked radio stays checked when clicked again. The other
                                ' radios in its group are cleared before CheckedChanged is raised,
                                ' so handlers see a group that is already consistent.
                                If Not IsChecked Then
                                    IsChecked = True
                                    Invalidate()
                                    UnCheckOtherRadios()
                                    RaiseEvent CheckedChanged(Me, Nothing)
                                End If
                            Case ControlTypeEnum.Label
                                Invalidate()
                                RaiseEvent Clicked(Me, Nothing)
                        End Select
                    Else
                        Invalidate()
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub MouseMoveHandler(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If Not ActAsLabel AndAlso MyControlType <> ControlTypeEnum.Label Then
            ' A disabled control shows the default cursor and does no hover tracking.
            If IsDisabled Then
                Cursor = Cursors.Default
                Exit Sub
            End If

            ' Hover changes only when the hit-test result differs from the stored state. Moving
            ' inside the region therefore does not repeat the sound or invalidate on every move.
            If Not IsHover = HotRegion.IsVisible(e.Location) Then
                IsHover = HotRegion.IsVisible(e.Location)
                If IsHover And Not MyControlType = ControlTypeEnum.Label Then
                    Cursor = Cursors.Hand
                    If HoverSound <> "" Then TheCode.BGM.PlayFx(HoverSound, 1000, -1)
                Else
                    Cursor = Cursors.Default
                End If
                Invalidate()
            End If
        End If
    End Sub
    Private Sub MouseLeaveHandler(sender As Object, e As EventArgs) Handles Me.MouseLeave
        If Not ActAsLabel AndAlso MyControlType <> ControlTypeEnum.Label Then
            ' The control repaints on leave only if it was showing hover.
            If Not IsHover Then Exit Sub
            IsHover = False
            Invalidate()
        End If
    End Sub
    ''' <summary>
    ''' A radio belongs to a group when its AccessibleName is "flexradiocontrol" and its
    ''' AccessibleDescription equals this control's. The search starts from ParentForm, so the group
    ''' spans the whole form rather than the immediate container, and it needs the control to be on
    ''' a form.
    ''' </summary>
    Private Sub UnCheckOtherRadios()
        For Each c As Control In ParentForm.Controls
            If Not c.Equals(Me) Then
                If c.AccessibleName = "flexradiocontrol" AndAlso c.AccessibleDescription = AccessibleDescription Then
                    ' A control tagged as a radio is expected to be a FlexControl, because the
                    ' conversion fails for any other type.
                    Dim tempFC As FlexControl = c
                    tempFC.SetChecked(False)
                    tempFC.Invalidate()
                End If
            End If
            ' The search recurses into every child, so radios nested in containers at any depth
            ' are reached.
            UnCheckOtherRadios(c)
        Next
    End Sub
    ''' <summary>
    ''' The same group test is applied one level down, and the search continues recursively through
    ''' all descendants.
    ''' </summary>
    Private Sub UnCheckOtherRadios(ctl As Control)
        For Each c As Control In ctl.Controls
            If Not c.Equals(Me) Then
                If c.AccessibleName = "flexradiocontrol" AndAlso c.AccessibleDescription = AccessibleDescription Then
                    Dim tempFC As FlexControl = c
                    tempFC.SetChecked(False)
                    tempFC.Invalidate()
                End If
            End If
            UnCheckOtherRadios(c)
        Next
    End Sub
#End Region
#Region "Other Subs"
    Public Sub Painter(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' BitmapProvider's settings are applied to the screen Graphics before the prepared image
        ' is copied at the origin.
        BitmapProvider.SetGraphics(e.Graphics)
        e.Graphics.DrawImage(ToDraw, 0, 0)
    End Sub
    Private Function GetMyText() As String
        If MultiLanguage Then
            ' Or evaluates both sides, but the right side has its own null check. A null or empty
            ' TextParameters array therefore returns the dictionary message unformatted.
            If TextParameters Is Nothing Or (TextParameters IsNot Nothing AndAlso TextParameters.Length = 0) Then
                Return DictionaryProvider.Message(TextID, SettingsProvider.LanguagesEnum.current)
            Else
                ' The dictionary message is used as a format string, with TextParameters filling
                ' its {0}, {1} and following placeholders.
                Return String.Format(DictionaryProvider.Message(TextID, SettingsProvider.LanguagesEnum.current), TextParameters)
            End If
        Else
            Return MyText
        End If
    End Function
    Private Sub MyPreviewKeyHandler(sender As Object, e As PreviewKeyDownEventArgs) Handles Me.PreviewKeyDown
        ' Key preview is passed on to TheCode.PreviewKeyHandler.
        TheCode.PreviewKeyHandler(sender, e)
    End Sub

#End Region
End Class
