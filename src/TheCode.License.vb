' Builds a full-window license activation panel on first use, shows it over a darkened snapshot of
' AhobMainPanel, and handles its input and buttons. RunActivateLicense creates LicensePanel and
' its child controls only when that shared field is Nothing. Then, for four recognised Running
' values, it resets the entry box and switches to the panel. Each text change in the license
' TextBox runs LicenseValidator, which reaches the status icon through the box's TagClass and
' enables OK only for text not already recorded in TriedLicenses. Both dialog buttons go to
' LicenseButtonHandler, which returns to AhobMainPanel, records the attempt, asks DataProvider to
' activate it and shows a success or failure message. Controls are found again by Name through
' LicensePanel.Item, so those names and the handler's Select Case strings must stay in step.
Partial Module TheCode

#Region "License Panel"

    'Function and Sub Engage LicensePanel

    Private Sub RunActivateLicense()

        ' The panel is built once and kept in the shared LicensePanel field; later calls skip to
        ' the reset-and-show step below, so layout edits here apply only on the first call.
        If LicensePanel Is Nothing Then

            ' Starts hidden and filling MainForm; its stretched background image is set later from
            ' the darkened snapshot.
            LicensePanel = New FlexPanel With {
                                                       .Parent = MainForm,
                                                       .BackColor = Color.Transparent,
                                                       .Dock = DockStyle.Fill,
                                                       .Visible = False,
                                                       .BackgroundImageLayout = ImageLayout.Stretch
                                                       }

            ' The 1060 by 690 window holder parents every other control, and the child bounds
            ' below are relative to it; e.g. the title at x 34 with width 992 leaves 34 on each
            ' side (34 + 992 + 34 = 1060).
            Dim wh As New FlexControl With {.Parent = LicensePanel}
            With wh
                .Name = "windowholder"
                .TabStop = True
                .TabIndex = 0
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                .SetEnabled(False)
                .SetRadius(New RadiusClass(75, 75, 75, 75))
                .SetFrameWidth(30)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetDownedShift(0)
                .SetCheckedShift(0)
                .SetLensEffect(False)
                .SetFrameChromeEffect(False)
                .SetFrameGradient(FlexControl.ControlStateEnum.All,
                                      Color.FromArgb(255, 0, 204, 255),
                                      Color.FromArgb(255, 0, 204, 255))
                .SetFaceGradient(FlexControl.ControlStateEnum.All,
                                      Color.FromArgb(255, 242, 242, 242),
                                      Color.FromArgb(255, 242, 242, 242))
                .SetFlexBounds(New Rectangle(1390, 735, 1060, 690))
            End With

            Dim lt As New FlexControl With {.Parent = wh}
            With lt
                .Name = "licensetitle"
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                .SetEnabled(False)
                ' Only the top corners are rounded, and 41 equals the holder's 75 radius minus the
                ' 34 inset, so the title's top edge follows the holder's curve.
                .SetRadius(New RadiusClass(41, 41, 0, 0))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetLensEffect(True)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetIconBounds(New Rectangle(20, 20, 60, 60))
                .SetMultiLanguage(True)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All,
                                     Color.White,
                                     Color.White)
                .SetFlexBounds(New Rectangle(34, 34, 992, 100))
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Personal_Info)
                .TextID = 118
                .SetTextOrientation(New Padding(100, 20, 20, 20),
                                        TextProvider.TextHorizontalAlignEnum.Left,
                                        TextProvider.TextVerticalAlignEnum.Middle,
                                        TextProvider.TextScalingEnum.ScaleToFitSingleLine,
                                        0)
            End With

            ' The label, the entry holder and the explanation share x 114 and width 832, so their
            ' edges line up in one column.
            Dim al As New FlexControl With {.Parent = wh, .Name = "license label"}
            With al
                .SetFlexBounds(New Rectangle(114, 260, 832, 50))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All,
                                     Color.Transparent,
                                     Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = 119
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                .SetTextOrientation(
                                    New Padding(10),
                                    TextProvider.TextHorizontalAlignEnum.Left,
                                    TextProvider.TextVerticalAlignEnum.Bottom,
                                    TextProvider.TextScalingEnum.ScaleToFitSingleLine,
                                    0)
                .SetFontGradient(FlexControl.ControlStateEnum.All,
                                     Color.FromArgb(255, 0, 0, 0),
                                     Color.FromArgb(255, 0, 0, 0))
                .SetMultiLanguage(True)
            End With

            Dim fld As New FlexControl With {.Parent = wh, .Name = "license icon"}
            With fld
                ' The entry row at y 310 runs left to right with 10-pixel gaps: icon 44 to 104,
                ' holder 114 to 946, validation icon 956 to 1016, leaving 44 on the right to
                ' mirror the left margin.
                .SetFlexBounds(New Rectangle(44, 310, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All,
                                     Color.Transparent,
                                     Color.Transparent)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Barcode_Orange)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With

            ' The holder draws the 2-pixel black frame and white face; typing happens in the
            ' TextBox added to its TextBoxCollection.
            Dim fl As New FlexControl With {.Parent = wh, .Name = "license holder"}
            With fl
                .SetTabStop = True
                .TabIndex = 0
                .SetFlexBounds(New Rectangle(114, 310, 832, 60))
                .SetFrameWidth(2)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetRadius(New RadiusClass(5, 5, 5, 5))
                .SetFaceGradient(FlexControl.ControlStateEnum.All,
                                     Color.White,
                                     Color.White)
                .SetFrameGradient(FlexControl.ControlStateEnum.All,
                                     Color.Black,
                                     Color.Black)

                Dim li As New TextBox With {.Parent = fl}
                With li
                    .BorderStyle = BorderStyle.None
                    .Name = "license"
                    .TabStop = True
                    .TabIndex = 0


                    ' The tag carries bounds and font for the TextBox; bounds 5,5,822,50 inset it
                    ' by 5 on every side of the 832 by 60 holder (832 - 10 = 822, 60 - 10 = 50).
                    Dim tag As New TagClass With {
                                        .Bounds = New Rectangle(5, 5, 822, 50),
                                        .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley),
                                        .FontStyle = FontStyle.Regular,
                                        .FontSize = 40,
                                        .FontColor = Color.FromArgb(255, 255, 0, 102)
                                        }
                    .Tag = tag
                    ' MaxLength 50 caps typing, while LicenseValidator shows the green check only
                    ' at exactly 29 characters, so longer entries are accepted but flagged.
                    .MaxLength = 50
                    AddHandler .TextChanged, AddressOf LicenseValidator
                End With
                ' Index 0 of this collection is read back below to attach the validation icon, so
                ' this must stay the first TextBox added.
                fl.TextBoxCollection.Add(li)

            End With

            Dim fllvi As New FlexControl With {.Parent = wh, .Name = "license validation icon"}
            With fllvi
                .SetFlexBounds(New Rectangle(956, 310, 60, 60))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetEnabled(False)
                .SetFrameChromeEffect(False)
                .SetLensEffect(True)
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetFaceGradient(FlexControl.ControlStateEnum.All,
                                     Color.Transparent,
                                     Color.Transparent)
                ' Starts as the warning icon, matching the empty box shown on entry.
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
                .SetIconBounds(New Rectangle(0, 0, 60, 60))
                .SetMultiLanguage(False)
            End With

            ' Stores the status icon in the TextBox's tag so LicenseValidator can update it from
            ' the event sender alone; this must run after fllvi exists and before any text change
            ' raises the handler.
            CType(CType(fl.TextBoxCollection(0), TextBox).Tag, TagClass).ValidationControl = fllvi

            Dim fle As New FlexControl With {.Parent = wh, .Name = "license explanation"}
            With fle
                .SetFlexBounds(New Rectangle(114, 370, 832, 120))
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All,
                                     Color.Transparent,
                                     Color.Transparent)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)
                .TextID = 120
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
                .SetTextOrientation(
                                    New Padding(10),
                                    TextProvider.TextHorizontalAlignEnum.Justify,
                                    TextProvider.TextVerticalAlignEnum.Top,
                                    TextProvider.TextScalingEnum.ScaleToFit,
                                    0)
                .SetFontGradient(FlexControl.ControlStateEnum.All,
                                     Color.FromArgb(255, 0, 0, 0),
                                     Color.FromArgb(255, 0, 0, 0))
                .SetMultiLanguage(True)
            End With


            ' OK and Cancel share LicenseButtonHandler, which tells them apart by Name, so
            ' "dialogok" and "dialogcancel" must match the strings there and in the Item lookups.
            Dim dbok As New FlexControl With {.Parent = wh}
            With dbok
                .Name = "dialogok"
                ' Both buttons sit at y 510: cancel spans x 90 to 490, OK 570 to 970, an 80-pixel
                ' gap, and both end at y 610 inside the 690-high holder.
                .SetFlexBounds(New Rectangle(570, 510, 400, 100))
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                .SetRadius(New RadiusClass(50, 50, 50, 50))
                .SetFrameWidth(10)
                .TextID = 56
                .SetMultiLanguage(True)
                .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                ' A Disabled face is set only on OK because it is the button enabled and disabled
                ' at runtime.
                .SetFaceGradient(FlexControl.ControlStateEnum.Disabled, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 96, 96, 96))
                .SetTextOrientation(
                                    New Padding(15),
                                    TextProvider.TextHorizontalAlignEnum.Center,
                                    TextProvider.TextVerticalAlignEnum.Top,
                                    TextProvider.TextScalingEnum.ScaleToFit,
                                    0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 28, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All,
                                     Color.White,
                                     Color.White)
                AddHandler .Clicked, AddressOf LicenseButtonHandler
            End With

            Dim dbcancel As New FlexControl With {.Parent = wh}
            With dbcancel
                .Name = "dialogcancel"
                .SetFlexBounds(New Rectangle(90, 510, 400, 100))
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                .SetRadius(New RadiusClass(50, 50, 50, 50))
                .SetFrameWidth(10)
                .TextID = 61
                .SetMultiLanguage(True)
                .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetTextOrientation(
                                    New Padding(15),
                                    TextProvider.TextHorizontalAlignEnum.Center,
                                    TextProvider.TextVerticalAlignEnum.Top,
                                    TextProvider.TextScalingEnum.ScaleToFit,
                                    0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 28, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All,
                                     Color.White,
                                     Color.White)
                AddHandler .Clicked, AddressOf LicenseButtonHandler

            End With

        End If

        ' Only these four Running values show the panel; for any other value the call builds the
        ' panel on first use but leaves the current view unchanged.
        Select Case Running
            Case "ahob k1", "ahob k2", "ahob k3", "ahob k4"
                Using bit As New Bitmap(AhobMainPanel.Width, AhobMainPanel.Height, Imaging.PixelFormat.Format32bppArgb)
                    Using g As Graphics = Graphics.FromImage(bit)
                        Using br As New SolidBrush(Color.FromArgb(196, 0, 0, 0))
                            ' The snapshot is drawn first and the black fill painted over it;
                            ' alpha 196 of 255 darkens it by about 77 percent while leaving it
                            ' faintly visible.
                            AhobMainPanel.DrawToBitmap(bit, New Rectangle(0, 0, bit.Width, bit.Height))
                            BitmapProvider.SetGraphics(g)
                            g.FillRectangle(br, 0, 0, bit.Width, bit.Height)
                            ' Cloned because bit is disposed when its Using block ends; the panel
                            ' keeps the clone as its background.
                            LicensePanel.BackgroundImage = CType(bit.Clone, Image)
                        End Using
                    End Using
                End Using

                Dim dbok As FlexControl = CType(LicensePanel.Item("dialogok"), FlexControl)
                ' OK starts disabled on each showing; clearing the text next raises TextChanged if
                ' the box held text, and LicenseValidator then re-decides OK and the icon for the
                ' empty string.
                dbok.SetEnabled(False)

                Dim lt As TextBox = CType(LicensePanel.Item("license"), TextBox)
                lt.Text = ""
                lt.Focus()
                SwitchTo(LicensePanel)

        End Select

    End Sub

    ''' <summary>
    ''' The icon reflects only the text length, while OK's enabled state reflects only whether the
    ''' text was tried before; the two checks are independent.
    ''' </summary>
    Private Sub LicenseValidator(ByVal sender As Object, ByVal e As EventArgs)

        Dim lt As TextBox = CType(sender, TextBox)
        Dim tag As TagClass = CType(sender.tag, TagClass)
        ' Exactly 29 characters gives the green check; 28 or 30 give the yellow warning.
        If lt.Text.Length = 29 Then
            tag.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
            tag.ValidationControl.ApplyChanges()
        Else
            tag.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
            tag.ValidationControl.ApplyChanges()
        End If

        Dim fr As FlexControl
        Dim rp As Boolean = True
        Dim al As String = CType(LicensePanel.Item("license"), TextBox).Text
        ' TriedLicenses holds each attempt followed by vbCrLf, so prefixing vbCrLf delimits every
        ' entry on both sides and only whole entries match: with TriedLicenses = "AB" & vbCrLf,
        ' text "AB" is found and disables OK, while "A" is not found.
        If InStr(vbCrLf & TriedLicenses, vbCrLf & al & vbCrLf) > 0 Then
            rp = False
        End If

        fr = CType(LicensePanel.Item("dialogok"), FlexControl)
        ' The state is changed only when it differs, so ApplyChanges is not called on keystrokes
        ' that leave OK as it is.
        If fr.IsEnabled <> rp Then
            fr.SetEnabled(rp)
            fr.ApplyChanges()
        End If

    End Sub

    Private Sub LicenseButtonHandler(ByVal sender As Object, ByVal e As System.EventArgs)

        ' sender.name is late-bound, so sender must expose a Name member; a name matching neither
        ' case does nothing.
        Select Case sender.name
            Case "dialogcancel"

                SwitchTo(AhobMainPanel)
            Case "dialogok"
                ' Both branches leave the license panel first, so the message below is shown from
                ' AhobMainPanel.
                SwitchTo(AhobMainPanel)

                Dim lt As TextBox = CType(LicensePanel.Item("license"), TextBox)
                ' The attempt is recorded before the activation call, so whatever the result,
                ' typing the same text again keeps OK disabled.
                TriedLicenses += lt.Text & vbCrLf
                Dim res As String = DataProvider.DB_RetrieveLicenseActivator(lt.Text)

                ' Only the exact string "success" counts; any other result, including an empty
                ' one, takes the failure branch.
                If res = "success" Then

                    ' On success LoginPanel is passed where the failure branch passes
                    ' AhobMainPanel, with text IDs 209 and 210 instead of 211 and 212.
                    ShowMessage(AhobMainPanel, LoginPanel, New Rectangle(960, 540, 1920, 1080), BitmapProvider.IconEnum.Info_Icon, 209, New String() {}, 210, New String() {})
                Else

                    ShowMessage(AhobMainPanel, AhobMainPanel, New Rectangle(960, 540, 1920, 1080), BitmapProvider.IconEnum.Reading_MandatoryObjective, 211, New String() {}, 212, New String() {})


                End If

        End Select

    End Sub

#End Region


End Module
