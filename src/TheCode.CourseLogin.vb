' Builds a full-screen intro and login panel for the four "ahob" course variants, sends its button
' clicks to their actions, and switches the content language. StartCL creates the panel and its
' child controls the first time it runs and keeps them in AhobLoginPanel. On every call it sets
' the background image and the age-range text from Running, then hides MainPanel and shows the
' panel. All three buttons share one click handler, which picks an action from the clicked
' control's Name. SetContentLanguage reads a language code from the end of the sender's name and
' restarts the course only when that code changes.
Imports Microsoft.VisualBasic.Logging
Imports NAudio.CoreAudioApi
Imports NAudio.Wave

Partial Module TheCode

#Region "Ηλικιακή ζώνη"

    Public Sub StartCL()
        Dim c As FlexControl

        ' The panel and its children are built only once, so later calls reuse the same controls
        ' and never attach the click handlers a second time.
        If AhobLoginPanel Is Nothing Then
            ' The panel starts hidden so it cannot be seen before the per-variant setup below has
            ' run. Dock Fill makes it cover the whole of MainForm.
            AhobLoginPanel = New FlexPanel With {.Parent = MainForm, .BackColor = Color.Transparent, .Dock = DockStyle.Fill, .Visible = False, .BackgroundImageLayout = ImageLayout.Stretch}

            ' This label shows an image rather than translated text, so multi-language is switched
            ' off. The four captions below are its children, so their bounds are relative to it.
            c = New FlexControl With {.Parent = AhobLoginPanel, .Name = "login brand"}
            c.SetControlType(FlexControl.ControlTypeEnum.Label)
            c.SetLabelImage("login_brand")
            c.SetMultiLanguage(False)
            c.SetFlexBounds(New Rectangle(420, 0, 3000, 650))

            ' The four captions sit at x = 270, 930, 1590 and 2250, each 480 wide. That makes them
            ' 660 apart, with 180-unit gaps on the brand image. Their words come from text IDs 259
            ' to 262, which follow the active language.
            With New FlexControl With {.Parent = c, .Name = "login brand comprehend"}
                .SetFaceOnly()
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Bold)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(200, 255, 255, 255), Color.FromArgb(200, 255, 255, 255))
                .SetFlexBounds(New Rectangle(270, 465, 480, 70))
                .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine)
                .TextID = 259
                .SetEnabled(False)
                .SetMultiLanguage(True)
            End With

            With New FlexControl With {.Parent = c, .Name = "login brand accelerate"}
                .SetFaceOnly()
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Bold)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(200, 255, 255, 255), Color.FromArgb(200, 255, 255, 255))
                .SetFlexBounds(New Rectangle(930, 465, 480, 70))
                .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine)
                .TextID = 260
                .SetEnabled(False)
                .SetMultiLanguage(True)
            End With

            With New FlexControl With {.Parent = c, .Name = "login brand focus"}
                .SetFaceOnly()
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Bold)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(200, 255, 255, 255), Color.FromArgb(200, 255, 255, 255))
                .SetFlexBounds(New Rectangle(1590, 465, 480, 70))
                .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine)
                .TextID = 261
                .SetEnabled(False)
                .SetMultiLanguage(True)
            End With

            With New FlexControl With {.Parent = c, .Name = "login brand achieve"}
                .SetFaceOnly()
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Bold)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(200, 255, 255, 255), Color.FromArgb(200, 255, 255, 255))
                .SetFlexBounds(New Rectangle(2250, 465, 480, 70))
                .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine)
                .SetEnabled(False)
                .TextID = 262
                .SetMultiLanguage(True)
            End With

            ' The "ages" control is found by this name in the per-variant block below, so renaming
            ' it breaks that lookup. The text 4 with the values "6" and "9" set here is only the
            ' starting state; every known variant overwrites it.
            c = New FlexControl With {.Parent = AhobLoginPanel, .Name = "ages", .ActAsLabel = True}
            With c
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                .SetFrameWidth(10)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 153, 102, 51), Color.FromArgb(255, 82, 55, 27))
                .SetFrameBedWidth(1)
                .SetFaceBedWidth(1)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 0, 153, 51), Color.FromArgb(255, 0, 102, 51))
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 50, FontStyle.Regular)
                .SetFontTexture(FlexControl.ControlStateEnum.All, My.Resources.chalk_effect)
                .TextID = 4
                ' Supplies the two values shown with text 4. Variant k4 switches to text 5 and
                ' clears these values.
                .TextParameters = New String() {"6", "9"}
                .SetMultiLanguage(True)
                .SetFlexBounds(New Rectangle(720, 700, 2400, 150))
                .SetTextOrientation(New Padding(0, 30, 0, 30), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine)
            End With

            ' The slogan image label, like the brand label, shows an image with multi-language
            ' off. It holds a single translated caption (text 263) in a magenta font.
            c = New FlexControl With {.Parent = AhobLoginPanel, .Name = "login slogan"}
            c.SetControlType(FlexControl.ControlTypeEnum.Label)
            c.SetLabelImage("login_slogan")
            c.SetMultiLanguage(False)
            c.SetFlexBounds(New Rectangle(270, 900, 3300, 390))

            With New FlexControl With {.Parent = c, .Name = "login brand achieve"}
                .SetFaceOnly()
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Bold)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetFlexBounds(New Rectangle(245, 37, 2650, 150))
                .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine)
                .SetEnabled(False)
                .TextID = 263
                .SetMultiLanguage(True)
            End With

            ' The three buttons share the row at y = 1300. "newuser" spans 0–1100, "login" spans
            ' 1150–2690 and "tomain" spans 2740–3840, leaving 50-unit gaps between them. Their
            ' names must match the cases in AhobLoginPanelButtonHandler, or clicks on them do
            ' nothing.
            c = New FlexControl With {.Parent = AhobLoginPanel, .Name = "newuser"}
            c.SetFlexBounds(New Rectangle(0, 1300, 1100, 200))
            c.TextID = 6
            c.SetMultiLanguage(True)
            c.SetRadius(New RadiusClass(100, 100, 100, 100))
            c.SetFrameWidth(30)
            c.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36, FontStyle.Regular)
            c.SetTextOrientation(New Padding(100, 50, 100, 50), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine)
            ' Separate gradients for the non-hover and hover states give a warmer face while the
            ' pointer is over the button.
            c.SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 235, 205, 175), Color.FromArgb(255, 235, 175, 115))
            c.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 175, 115), Color.FromArgb(255, 255, 115, 85))
            AddHandler c.Clicked, AddressOf AhobLoginPanelButtonHandler

            ' The centre button is wider than the other two and uses a 72-point font instead of
            ' 36. It also sets its own frame and chrome gradients and a stronger orange face, so
            ' it stands out as the main action.
            c = New FlexControl With {.Parent = AhobLoginPanel, .Name = "login"}
            c.SetFlexBounds(New Rectangle(1150, 1300, 1540, 200))
            c.TextID = 7
            c.SetMultiLanguage(True)
            c.SetRadius(New RadiusClass(100, 100, 100, 100))
            c.SetFrameWidth(30)
            c.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 72, FontStyle.Regular)
            c.SetTextOrientation(New Padding(100, 50, 100, 50), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine)
            c.SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 242, 232), Color.FromArgb(255, 255, 232, 222))
            c.SetChromeGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 85, 75, 65), Color.FromArgb(255, 64, 0, 0))
            c.SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 255, 105, 45), Color.FromArgb(255, 255, 105, 45))
            c.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 65, 5), Color.FromArgb(255, 255, 65, 5))
            AddHandler c.Clicked, AddressOf AhobLoginPanelButtonHandler

            c = New FlexControl With {.Parent = AhobLoginPanel, .Name = "tomain"}
            c.SetFlexBounds(New Rectangle(2740, 1300, 1100, 200))
            c.TextID = 8
            c.SetMultiLanguage(True)
            c.SetRadius(New RadiusClass(100, 100, 100, 100))
            c.SetFrameWidth(30)
            c.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36, FontStyle.Regular)
            c.SetTextOrientation(New Padding(100, 50, 100, 50), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine)
            c.SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 235, 205, 175), Color.FromArgb(255, 235, 175, 115))
            c.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 175, 115), Color.FromArgb(255, 255, 115, 85))
            AddHandler c.Clicked, AddressOf AhobLoginPanelButtonHandler
        End If

        ' This part runs on every call, including the first, so the panel always matches the
        ' current variant before it is shown.
        With AhobLoginPanel
            ' A Running value that matches no case leaves the background and the ages text as they
            ' were. On the very first call that means no background image and the default text 4
            ' with "6" and "9".
            Select Case Running
                Case "ahob k1"
                    AhobLoginPanel.BackgroundImage = My.Resources.ahob_k1_intro_bg
                    ' ApplyChanges is called after both TextID and TextParameters are set, so the
                    ' control updates once with the full new text.
                    With DirectCast(AhobLoginPanel("ages"), FlexControl)
                        .TextID = 4
                        .TextParameters = New String() {"6", "9"}
                        .ApplyChanges()
                    End With

                Case "ahob k2"
                    AhobLoginPanel.BackgroundImage = My.Resources.ahob_k2_intro_bg
                    With DirectCast(AhobLoginPanel("ages"), FlexControl)
                        .TextID = 4
                        ' The ranges step by four years per variant: k1 is 6–9, k2 is 10–13 and k3
                        ' is 14–17.
                        .TextParameters = New String() {"10", "13"}
                        .ApplyChanges()
                    End With

                Case "ahob k3"
                    AhobLoginPanel.BackgroundImage = My.Resources.ahob_k3_intro_bg
                    With DirectCast(AhobLoginPanel("ages"), FlexControl)
                        .TextID = 4
                        .TextParameters = New String() {"14", "17"}
                        .ApplyChanges()
                    End With

                Case "ahob k4"
                    AhobLoginPanel.BackgroundImage = My.Resources.ahob_k4_intro_bg
                    With DirectCast(AhobLoginPanel("ages"), FlexControl)
                        .TextID = 5
                        ' Text 5 is used without values, so the values left over from an earlier
                        ' variant are cleared.
                        .TextParameters = Nothing
                        .ApplyChanges()
                    End With

            End Select

            ' The panel replaces MainPanel on screen; the "tomain" button swaps them back.
            MainPanel.Visible = False
            .Visible = True
        End With

    End Sub

    ''' <summary>
    ''' Serves all three buttons. sender.name is resolved at run time, so the sender must expose a
    ''' Name member. Any name that matches no case is ignored.
    ''' </summary>
    Private Sub AhobLoginPanelButtonHandler(sender As Object, e As EventArgs)
        Select Case sender.name
            Case "newuser"
                CreateNewUser()

            Case "login"
                LoginToSystem()

            Case "tomain"
                ' Reverses the swap made at the end of StartCL. The panel and its controls stay in
                ' memory for the next call.
                AhobLoginPanel.Visible = False
                MainPanel.Visible = True
        End Select
    End Sub

#End Region

#Region "Κεντρικό σύστημα"

    ''' <summary>
    ''' The language code is the last three characters of the sender's name. For example, a name
    ''' "lang eng" has length 8, so Mid starts at 6 and returns "eng". A name shorter than three
    ''' characters gives a start below 1, and Mid throws.
    ''' </summary>
    Private Sub SetContentLanguage(sender As Object, e As EventArgs)

        ' Choosing the language that is already active does nothing, which avoids restarting the
        ' course for no change.
        If ContentLanguage = Mid(sender.Name, Len(sender.Name) - 2, 3) Then Exit Sub
        ContentLanguage = Mid(sender.Name, Len(sender.Name) - 2, 3)

        ' Only the four ahob variants are restarted through StartAhob so that content reloads in
        ' the new language. For any other Running value, the code is stored and nothing else
        ' happens.
        Select Case Running

            Case "ahob k1", "ahob k2", "ahob k3", "ahob k4"
                StartAhob()

        End Select
    End Sub

#End Region

End Module
