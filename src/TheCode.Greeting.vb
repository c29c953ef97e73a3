' Builds the start screen: it plays music, fills the main form with a new transparent panel, and
' populates it with a logo and slogan, a top-right strip of sound controls and a quit button, four
' large coloured buttons, and a bottom grid of language radio buttons. The quit button doubles as
' a style template whose settings are copied with ApplyTemplateTo into the volume and toggle
' controls, which then override their icon, bounds and radius. Each control gets its setter calls
' and then ApplyChanges, with its handler attached afterwards. Clicks and check changes go to
' ButtonClicked, while language radios go to LanguageWasChanged, which stores the chosen code and
' redraws the form. Positions are in a 3840 by 2160 layout space, the same figures the language
' grid arithmetic uses.
Partial Module TheCode

    ''' <summary>
    ''' Order matters here: MainPanel must exist before anything is parented to it, and the quit
    ''' button must be fully styled before it is used as a template. Each call builds a fresh panel
    ''' and a fresh set of controls.
    ''' </summary>
    Private Sub StartMainProcess(sender As Object, e As EventArgs)
        ' 1.1 Play music
        PlayMusic(thm_pop_ins)


        ' 1.2 Create MainPanel

        MainPanel = New FlexPanel With {
            .Parent = MainForm,
            .BackColor = Color.Transparent,
            .Dock = DockStyle.Fill
        }

        ' LOGIN - LOGO
        Dim fc As New FlexControl With {
            .Parent = CType(MainPanel, Control),
            .Name = "Logo with slogan"
        }
        ' The logo occupies a 420 by 320 block, 65 units in from the top-left corner.
        fc.SetFlexBounds(New Rectangle(65, 65, 420, 320))
        ' The logo is an image-only label, so it is not multi-language; its text-bearing slogan is
        ' the child built next.
        fc.SetLabelImage("login_logo")
        fc.SetControlType(FlexControl.ControlTypeEnum.Label)
        fc.SetMultiLanguage(False)
        fc.ApplyChanges()

        ' The slogan's parent is the logo control, not MainPanel, so its bounds are relative to
        ' the logo: x 35 to 385 and y 240 to 290 both fit inside the 420 by 320 logo.
        With New FlexControl With {
            .Parent = CType(fc, Control),
            .Name = "login logo makes you smile"
        }
            ' Face only, with a transparent gradient at both ends, so just the text is drawn over
            ' the logo image.
            .SetFaceOnly()
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Italic)
            ' Both gradient stops are the same colour, which gives flat orange text rather than a
            ' gradient.
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            .SetFlexBounds(New Rectangle(35, 240, 350, 50))
            .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            ' Text comes from TextID 264 with multi-language on. The language buttons do the
            ' opposite and set literal text with multi-language off.
            .TextID = 264
            ' Disabled, so this slogan shows text but never reacts like a button.
            .SetEnabled(False)
            .SetMultiLanguage(True)
            .ApplyChanges()
        End With

        ' LOGIN - QUIT BUTTON
        fc = New FlexControl With {
            .Parent = CType(MainPanel, Control),
            .Name = "quit",
            .TextID = -1
        }
        ' fc is reused for the quit button. Its frame, shift, gradients, icon bounds and language
        ' setting become the template for the next four controls, so changing them here changes
        ' those controls too unless they override it.
        fc.SetControlType(FlexControl.ControlTypeEnum.Button)
        fc.SetFrameWidth(2)
        fc.SetDownedShift(1)
        fc.SetFaceGradient(FlexControl.ControlStateEnum.Normal, Color.FromArgb(255, 230, 230, 230), Color.FromArgb(255, 200, 200, 200))
        fc.SetFaceGradient(FlexControl.ControlStateEnum.Hover_Normal, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 33, 16))
        fc.SetFaceGradient(FlexControl.ControlStateEnum.Down, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 33, 16))
        fc.SetFaceGradient(FlexControl.ControlStateEnum.Hover_Down, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 33, 16))
        fc.SetMultiLanguage(False)
        ' x 3640 plus width 100 ends at 3740, leaving the same 100-unit gap to the 3840 edge as
        ' the 65 top offset roughly mirrors.
        fc.SetFlexBounds(New Rectangle(3640, 65, 100, 100))
        fc.SetRadius(New RadiusClass(20, 20, 20, 20))
        fc.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Close)
        fc.SetIconBounds(New Rectangle(20, 20, 60, 60))
        fc.ApplyChanges()
        ' The handler is attached only after ApplyChanges, matching the order used for every
        ' control in this method.
        AddHandler fc.Clicked, AddressOf ButtonClicked

        ' VOLUME - UP BUTTON
        Dim fcVolumeUp As New FlexControl With {
            .Parent = CType(MainPanel, Control),
            .Name = "volume up"
        }
        ' Copy the quit button's style first, then override icon, position and radius;
        ' ApplyChanges must come last for the overrides to take effect.
        fc.ApplyTemplateTo(fcVolumeUp)
        fcVolumeUp.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_Up)
        fcVolumeUp.SetFlexBounds(New Rectangle(3490, 65, 100, 100))
        ' Volume down (3140 to 3240), meter (3240 to 3490) and up (3490 to 3590) touch edge to
        ' edge, so only the outer corners are rounded: right corners here, left corners on the
        ' down button, none on the meter.
        fcVolumeUp.SetRadius(New RadiusClass(0, 20, 20, 0))
        fcVolumeUp.ApplyChanges()
        AddHandler fcVolumeUp.Clicked, AddressOf ButtonClicked

        ' VOLUME - LEVEL
        Dim fcVolumeLevel As New FlexControl With {
            .Parent = CType(MainPanel, Control),
            .Name = "volume meter"
        }
        fc.ApplyTemplateTo(fcVolumeLevel)
        ' Maps the volume to one of eleven icons in steps of ten: 0 gives Volume_000, 1 to 10
        ' gives Volume_010, 35 falls into Is < 41 and gives Volume_040, and 91 or more gives
        ' Volume_100. A negative value is not caught by Case 0 and lands in Volume_010.
        Select Case SettingsProvider.VolumeLevel
            Case 0
                fcVolumeLevel.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_000)
            Case Is < 11
                fcVolumeLevel.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_010)
            Case Is < 21
                fcVolumeLevel.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_020)
            Case Is < 31
                fcVolumeLevel.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_030)
            Case Is < 41
                fcVolumeLevel.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_040)
            Case Is < 51
                fcVolumeLevel.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_050)
            Case Is < 61
                fcVolumeLevel.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_060)
            Case Is < 71
                fcVolumeLevel.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_070)
            Case Is < 81
                fcVolumeLevel.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_080)
            Case Is < 91
                fcVolumeLevel.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_090)
            Case Else ' 100
                fcVolumeLevel.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_100)
        End Select
        ' A 210-wide icon inside the 250-wide meter leaves 20 units on each side, matching the 20
        ' offset.
        fcVolumeLevel.SetIconBounds(New Rectangle(20, 20, 210, 60))
        fcVolumeLevel.SetFlexBounds(New Rectangle(3240, 65, 250, 100))
        fcVolumeLevel.SetRadius(New RadiusClass(0, 0, 0, 0))
        ' The button type and a single All-states face gradient replace the template's hover
        ' colours, so the meter looks the same whether or not the pointer is over it.
        fcVolumeLevel.SetControlType(FlexControl.ControlTypeEnum.Button)
        fcVolumeLevel.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 230, 230, 230), Color.FromArgb(255, 200, 200, 200))
        ' Disabled and given no handler: the meter only displays the level chosen when the screen
        ' was built.
        fcVolumeLevel.SetEnabled(False)
        fcVolumeLevel.ApplyChanges()


        ' VOLUME - DOWN BUTTON
        Dim fcVolumeDown As New FlexControl With {
            .Parent = CType(MainPanel, Control),
            .Name = "volume down"
        }
        fc.ApplyTemplateTo(fcVolumeDown)
        fcVolumeDown.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_Down)
        fcVolumeDown.SetFlexBounds(New Rectangle(3140, 65, 100, 100))
        ' Mirror of the up button's radius: left corners rounded so the three volume pieces read
        ' as one bar.
        fcVolumeDown.SetRadius(New RadiusClass(20, 0, 0, 20))
        fcVolumeDown.ApplyChanges()
        AddHandler fcVolumeDown.Clicked, AddressOf ButtonClicked

        ' SFX - BUTTON
        Dim fcSfx As New FlexControl With {
            .Parent = CType(MainPanel, Control),
            .Name = "sfx on/off"
        }
        fc.ApplyTemplateTo(fcSfx)
        ' Zero shifts keep the toggle from moving when pressed or checked, unlike the template's
        ' downed shift of 1.
        fcSfx.SetCheckedShift(0)
        fcSfx.SetDownedShift(0)
        ' Set in this order, All first, so the later Checked call is not replaced and the checked
        ' state shows the "on" icon.
        fcSfx.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Sfx_Off)
        fcSfx.SetIconImage(FlexControl.ControlStateEnum.Checked, BitmapProvider.IconEnum.Sfx_On)
        fcSfx.SetControlType(FlexControl.ControlTypeEnum.Check)
        fcSfx.SetFlexBounds(New Rectangle(2990, 65, 100, 100))
        fcSfx.SetRadius(New RadiusClass(20, 20, 20, 20))
        ' The initial state is set before the handler is attached, so this call cannot raise
        ' CheckedChanged into ButtonClicked.
        fcSfx.SetChecked(SettingsProvider.SoundOn)
        ' Checked states need their own colours because the template only styled the normal, down
        ' and hover states: grey when idle, the template's hover red when hovered.
        fcSfx.SetFaceGradient(FlexControl.ControlStateEnum.NonHover_Checked, Color.FromArgb(255, 230, 230, 230), Color.FromArgb(255, 200, 200, 200))
        fcSfx.SetFaceGradient(FlexControl.ControlStateEnum.Hover_Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 33, 16))
        fcSfx.ApplyChanges()
        ' Toggles report through CheckedChanged rather than Clicked, yet share the same
        ' ButtonClicked handler.
        AddHandler fcSfx.CheckedChanged, AddressOf ButtonClicked

        ' MUSIC - BUTTON
        Dim fcMusic As New FlexControl With {
            .Parent = CType(MainPanel, Control),
            .Name = "music on/off"
        }
        ' Same construction as the sound toggle, driven by MusicOn and placed 150 units further
        ' left.
        fc.ApplyTemplateTo(fcMusic)
        fcMusic.SetCheckedShift(0)
        fcMusic.SetDownedShift(0)
        fcMusic.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Music_Off)
        fcMusic.SetIconImage(FlexControl.ControlStateEnum.Checked, BitmapProvider.IconEnum.Music_On)
        fcMusic.SetControlType(FlexControl.ControlTypeEnum.Check)
        fcMusic.SetFlexBounds(New Rectangle(2840, 65, 100, 100))
        fcMusic.SetRadius(New RadiusClass(20, 20, 20, 20))
        ' Initial state from settings, applied before the handler is attached, as with the sound
        ' toggle.
        fcMusic.SetChecked(SettingsProvider.MusicOn)
        fcMusic.SetFaceGradient(FlexControl.ControlStateEnum.NonHover_Checked, Color.FromArgb(255, 230, 230, 230), Color.FromArgb(255, 200, 200, 200))
        fcMusic.SetFaceGradient(FlexControl.ControlStateEnum.Hover_Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 33, 16))
        fcMusic.ApplyChanges()
        AddHandler fcMusic.CheckedChanged, AddressOf ButtonClicked

        ' First of four 600 by 240 buttons differing only in colours, TextID and x. At x 630,
        ' 1290, 1950 and 2610 with 60-unit gaps, the row spans 630 to 3210, leaving 630 on both
        ' sides of the 3840 width.
        With New FlexControl With {
            .Parent = CType(MainPanel, Control),
            .Name = "ahob k1",
            .TextID = 0
        }
            .SetControlType(FlexControl.ControlTypeEnum.Button)
            .SetFrameWidth(30)
            .SetDownedShift(1)
            ' Every gradient uses one colour at both ends, giving flat fills. Down matches Normal
            ' and Hover_Down matches Hover_Normal, so a press shows only as the 1-unit downed
            ' shift.
            .SetFaceGradient(FlexControl.ControlStateEnum.Normal, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            .SetFontGradient(FlexControl.ControlStateEnum.Normal, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
            .SetFaceGradient(FlexControl.ControlStateEnum.Hover_Normal, Color.FromArgb(255, 255, 33, 16), Color.FromArgb(255, 255, 33, 16))
            .SetFontGradient(FlexControl.ControlStateEnum.Hover_Normal, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
            .SetFaceGradient(FlexControl.ControlStateEnum.Down, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            .SetFontGradient(FlexControl.ControlStateEnum.Down, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
            .SetFaceGradient(FlexControl.ControlStateEnum.Hover_Down, Color.FromArgb(255, 255, 33, 16), Color.FromArgb(255, 255, 33, 16))
            .SetFontGradient(FlexControl.ControlStateEnum.Hover_Down, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
            .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 242, 237), Color.FromArgb(255, 255, 211, 197))
            .SetChromeGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 33, 16), Color.FromArgb(255, 23, 10, 5))
            .SetMultiLanguage(True)
            .SetFlexBounds(New Rectangle(630, 960, 600, 240))
            .SetRadius(New RadiusClass(80, 80, 80, 80))
            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Logo_AHOB)
            ' The icon sits at y 45 to 135 in the top part of the button. The text padding of 141
            ' at the top places the text just below it.
            .SetIconBounds(New Rectangle(120, 45, 360, 90))
            .SetTextOrientation(New Padding(55, 141, 55, 40), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Bold)
            .ApplyChanges()
            AddHandler .Clicked, AddressOf ButtonClicked
        End With

        ' Same layout as the first button, in blue, with TextID 1 and x 1290.
        With New FlexControl With {
            .Parent = CType(MainPanel, Control),
            .Name = "ahob k2",
            .TextID = 1
        }
            .SetControlType(FlexControl.ControlTypeEnum.Button)
            .SetFrameWidth(30)
            .SetDownedShift(1)
            .SetFaceGradient(FlexControl.ControlStateEnum.Normal, Color.FromArgb(255, 0, 204, 255), Color.FromArgb(255, 0, 204, 255))
            .SetFontGradient(FlexControl.ControlStateEnum.Normal, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
            .SetFaceGradient(FlexControl.ControlStateEnum.Hover_Normal, Color.FromArgb(255, 0, 142, 214), Color.FromArgb(255, 0, 142, 214))
            .SetFontGradient(FlexControl.ControlStateEnum.Hover_Normal, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
            .SetFaceGradient(FlexControl.ControlStateEnum.Down, Color.FromArgb(255, 0, 204, 255), Color.FromArgb(255, 0, 204, 255))
            .SetFontGradient(FlexControl.ControlStateEnum.Down, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
            .SetFaceGradient(FlexControl.ControlStateEnum.Hover_Down, Color.FromArgb(255, 0, 142, 214), Color.FromArgb(255, 0, 142, 214))
            .SetFontGradient(FlexControl.ControlStateEnum.Hover_Down, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
            .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 230, 251, 255), Color.FromArgb(255, 176, 239, 255))
            .SetChromeGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 0, 64, 80), Color.FromArgb(255, 0, 21, 26))
            .SetMultiLanguage(True)
            .SetFlexBounds(New Rectangle(1290, 960, 600, 240))
            .SetRadius(New RadiusClass(80, 80, 80, 80))
            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Logo_AHOB)
            .SetIconBounds(New Rectangle(120, 45, 360, 90))
            .SetTextOrientation(New Padding(55, 141, 55, 40), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Bold)
            .ApplyChanges()
            AddHandler .Clicked, AddressOf ButtonClicked
        End With


        ' Same layout, in yellow with orange hover, TextID 2 and x 1950.
        With New FlexControl With {
            .Parent = CType(MainPanel, Control),
            .Name = "ahob k3",
            .TextID = 2
        }
            .SetControlType(FlexControl.ControlTypeEnum.Button)
            .SetFrameWidth(30)
            .SetDownedShift(1)
            .SetFaceGradient(FlexControl.ControlStateEnum.Normal, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0))
            .SetFontGradient(FlexControl.ControlStateEnum.Normal, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
            .SetFaceGradient(FlexControl.ControlStateEnum.Hover_Normal, Color.FromArgb(255, 255, 135, 35), Color.FromArgb(255, 255, 135, 35))
            .SetFontGradient(FlexControl.ControlStateEnum.Hover_Normal, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
            .SetFaceGradient(FlexControl.ControlStateEnum.Down, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0))
            .SetFontGradient(FlexControl.ControlStateEnum.Down, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
            .SetFaceGradient(FlexControl.ControlStateEnum.Hover_Down, Color.FromArgb(255, 255, 135, 35), Color.FromArgb(255, 255, 135, 35))
            .SetFontGradient(FlexControl.ControlStateEnum.Hover_Down, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
            .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 251, 230), Color.FromArgb(255, 255, 239, 176))
            .SetChromeGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 64, 0), Color.FromArgb(255, 26, 21, 0))
            .SetMultiLanguage(True)
            .SetFlexBounds(New Rectangle(1950, 960, 600, 240))
            .SetRadius(New RadiusClass(80, 80, 80, 80))
            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Logo_AHOB)
            .SetIconBounds(New Rectangle(120, 45, 360, 90))
            .SetTextOrientation(New Padding(55, 141, 55, 40), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Bold)
            .ApplyChanges()
            AddHandler .Clicked, AddressOf ButtonClicked
        End With

        ' Same layout, in purple, TextID 3 and x 2610.
        With New FlexControl With {
            .Parent = CType(MainPanel, Control),
            .Name = "ahob k4",
            .TextID = 3
        }
            .SetControlType(FlexControl.ControlTypeEnum.Button)
            .SetFrameWidth(30)
            .SetDownedShift(1)
            .SetFaceGradient(FlexControl.ControlStateEnum.Normal, Color.FromArgb(255, 102, 0, 204), Color.FromArgb(255, 102, 0, 204))
            .SetFontGradient(FlexControl.ControlStateEnum.Normal, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
            .SetFaceGradient(FlexControl.ControlStateEnum.Hover_Normal, Color.FromArgb(255, 172, 35, 239), Color.FromArgb(255, 172, 35, 239))
            .SetFontGradient(FlexControl.ControlStateEnum.Hover_Normal, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
            .SetFaceGradient(FlexControl.ControlStateEnum.Down, Color.FromArgb(255, 102, 0, 204), Color.FromArgb(255, 102, 0, 204))
            .SetFontGradient(FlexControl.ControlStateEnum.Down, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
            .SetFaceGradient(FlexControl.ControlStateEnum.Hover_Down, Color.FromArgb(255, 172, 35, 239), Color.FromArgb(255, 172, 35, 239))
            .SetFontGradient(FlexControl.ControlStateEnum.Hover_Down, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
            .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 240, 230, 251), Color.FromArgb(255, 206, 176, 239))
            .SetChromeGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 33, 0, 64), Color.FromArgb(255, 11, 0, 21))
            .SetMultiLanguage(True)
            .SetFlexBounds(New Rectangle(2610, 960, 600, 240))
            .SetRadius(New RadiusClass(80, 80, 80, 80))
            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Logo_AHOB)
            .SetIconBounds(New Rectangle(120, 45, 360, 90))
            .SetTextOrientation(New Padding(55, 141, 55, 40), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Bold)
            .ApplyChanges()
            AddHandler .Clicked, AddressOf ButtonClicked
        End With


        ' Buttons Language
        Dim ilang, ilen, iColumnCount, iBottomMargin, iLeftMargin, iButtonWidth, iButtonHeight As Integer
        ' Starting x of each grid row: the left margin for full rows, and a centering offset for
        ' the last one.
        Dim iRowWidths() As Integer

        ' The number of enum names minus one serves as the button count for all row arithmetic
        ' below.
        Dim iTotalMembers As Integer = ([Enum].GetNames(GetType(SettingsProvider.LanguagesEnum))).Length - 1

        iColumnCount = 8
        iLeftMargin = 25
        iBottomMargin = 25
        ' (3840 minus 9 margins of 25) divided by 8 is 451.875. Assigning it to an Integer rounds
        ' it to 452.
        iButtonWidth = ((3840 - ((iColumnCount + 1) * iLeftMargin)) / iColumnCount)
        iButtonHeight = 100

        ' Allocates Int(n/8)+1 rows; for example, 20 members gives Int(2.5)=2, so three rows
        ' (indices 0 to 2).
        ReDim iRowWidths(Int(iTotalMembers / iColumnCount))

        ' Every row but the last is full and starts at the left margin.
        For irow As Integer = 0 To iRowWidths.Length - 2
            iRowWidths(irow) = iLeftMargin
        Next irow
        ' Centres the partial last row. With 20 members, 4 buttons remain: 4 x 477 + 25 = 1933,
        ' (3840 - 1933)/2 = 953.5, plus 25 gives 978.5, which integer assignment rounds to 978.
        iRowWidths(iRowWidths.Length - 1) = iLeftMargin + (3840 - (((iTotalMembers Mod iColumnCount) * (iButtonWidth + iLeftMargin)) + iLeftMargin)) / 2

        ' The grid sits against the bottom. With three rows, 2160 - 125 x 3 = 1785, so rows start
        ' at 1785, 1910 and 2035, and the last one ends at 2135, 25 above the bottom.
        ilen = 2160 - (iButtonHeight + iBottomMargin) * (Int(iTotalMembers / iColumnCount) + 1)

        ' Enum.GetNames returns names in order of their underlying values, which fixes the order
        ' of the buttons.
        Dim sLanguageNames() As String = [Enum].GetNames(GetType(SettingsProvider.LanguagesEnum))
        ilang = 0
        ' ilang counts only the buttons actually created, so it serves as both the grid slot and
        ' the index into NativeLanguageNames.
        For Each Lang As String In sLanguageNames
            ' one button for each language whose name is 3 characters long
            If Len(Lang) = 3 Then
                Dim flc As New FlexControl
                ' Each language button is a radio in the shared "LanguageRadio" group, built with
                ' the same setters-then-ApplyChanges sequence.
                With flc
                    .Parent = CType(MainPanel, Control)
                    .Name = Lang
                    .SetControlType(FlexControl.ControlTypeEnum.Radio)
                    .SetRadioGroup("LanguageRadio")
                    .SetFrameWidth(10)
                    .SetCheckedShift(0)
                    .SetDownedShift(0)
                    .SetFrameChromeEffect(False)
                    .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 196, 196, 196), Color.FromArgb(255, 196, 196, 196))
                    .SetFaceGradient(FlexControl.ControlStateEnum.Normal, Color.FromArgb(255, 102, 153, 255), Color.FromArgb(255, 102, 153, 255))
                    .SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    .SetFaceGradient(FlexControl.ControlStateEnum.Down, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))

                    .SetFaceGradient(FlexControl.ControlStateEnum.Hover_Normal, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetFaceGradient(FlexControl.ControlStateEnum.Hover_Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    .SetFaceGradient(FlexControl.ControlStateEnum.Hover_Down, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))

                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))

                    ' Row is Int(ilang/8) and column is ilang Mod 8. With 20 members, ilang 9
                    ' gives row 1, column 1: x = 25 + 1 x 477 = 502 and y = 1785 + 125 = 1910.
                    .SetFlexBounds(New Rectangle(iRowWidths(Int(ilang / iColumnCount)) + (ilang Mod iColumnCount) * (iButtonWidth + iLeftMargin),
                                                 ilen + Int(ilang / iColumnCount) * (iButtonHeight + iBottomMargin),
                                                 iButtonWidth, iButtonHeight))
                    ' A radius of half the 100-unit height makes both ends fully round.
                    .SetRadius(New RadiusClass(iButtonHeight / 2, iButtonHeight / 2, iButtonHeight / 2, iButtonHeight / 2))
                    ' The icon member name is the upper-cased language name plus "_Icon". UCase
                    ' follows the current culture, and under Turkish casing "i" becomes "İ", so it
                    ' is mapped back to "I". Enum.Parse throws if no matching member exists.
                    .SetIconImage(FlexControl.ControlStateEnum.All, CType([Enum].Parse(GetType(BitmapProvider.IconEnum), UCase(Lang).Replace("İ", "I") & "_Icon"), BitmapProvider.IconEnum))
                    .SetIconBounds(New Rectangle(25, 25, 50, 50))
                    .SetTextOrientation(New Padding(85, 20, 20, 20), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
                    ' NativeLanguageNames must list entries in the same order as the three-letter
                    ' enum names, because it is indexed by the button counter, not by enum
                    ' position.
                    .SetText(SettingsProvider.NativeLanguageNames(ilang))
                    ' The language label shows fixed native text, so it stays the same when the UI
                    ' language changes.
                    .SetMultiLanguage(False)

                    ' Pre-selects the current language before the handler is attached, so this
                    ' initial check cannot call LanguageWasChanged.
                    If .Name = SettingsProvider.UiLanguage Then
                        .SetChecked(True)
                    End If
                    .ApplyChanges()
                    ' Language radios report to their own handler instead of ButtonClicked.
                    AddHandler .CheckedChanged, AddressOf LanguageWasChanged
                End With
                ilang = ilang + 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Handles CheckedChanged from any language radio, with the radio itself as sender.
    ''' </summary>
    Private Sub LanguageWasChanged(sender As Object, e As EventArgs)
        ' Mid is 1-based, so start Len-2 with length 3 takes the last three characters; for a
        ' three-letter name that is the whole name. The comparison skips the redraw when the
        ' sender's code is already the active language. sender.name is resolved late-bound.
        If Not (SettingsProvider.UiLanguage = Mid(sender.name, Len(sender.name) - 2, 3)) Then
            SettingsProvider.UiLanguage = Mid(sender.name, Len(sender.name) - 2, 3)
            ' Stores the new code first, because the redraw that follows re-renders every
            ' multi-language control for it.
            RedrawAllForLanguage(MainForm)
        End If
    End Sub

End Module
