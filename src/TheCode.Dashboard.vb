Partial Module TheCode

    ''' <summary>
    ''' Builds the dashboard once, on the first call. On every call it then fills it from UserInfo's
    ''' first row and from the stats for Running and ContentLanguage, and shows it. Controls are
    ''' found later by Name, so the names below are lookup keys and must stay unique across the
    ''' panel.
    ''' </summary>
    Private Sub StartAhob()
        ' ThisControl is one working reference reused for every control the method builds or looks
        ' up. Each use assigns it first, and nothing read through it in one block is meant to
        ' carry into the next. In the refresh section it is set from the panel's default indexer,
        ' which takes a control's Name as a string. A misspelt name there therefore compiles, and
        ' is only noticed when that line runs.
        Dim ThisControl As FlexControl
        ' Everything inside this If runs only once, because AhobMainPanel stays set afterward.
        ' Everything after End If runs on every call.
        If AhobMainPanel Is Nothing Then
            ' AhobMainPanel is held outside this method, and it alone tells a first call from a
            ' later one. It is assigned before any child is built. The frame children below reach
            ' their parents through AhobMainPanel.Controls, so the panel must exist first. If
            ' AhobMainPanel were set back to Nothing, the next call would build a second complete
            ' set of controls.
            AhobMainPanel = New FlexPanel
            With AhobMainPanel
                ' With MainForm as parent and Dock set to Fill, the panel takes the form's client
                ' area and follows it when the form is resized.
                .Parent = MainForm
                ' A transparent back colour lets the form's background show in the gaps between
                ' the child controls.
                .BackColor = Color.Transparent
                .Dock = DockStyle.Fill
                ' Kept hidden until SwitchTo at the end, so it is not shown half filled.
                .Visible = False
                ' Stretch scales any background image assigned to the panel to the panel's full
                ' size. This method does not assign one itself.
                .BackgroundImageLayout = ImageLayout.Stretch
            End With

            ' The logo is the only top-level control here that has a child of its own. The slogan
            ' label below uses it as Parent, so the slogan's bounds are measured from the logo's
            ' corner, not from the panel's.
            Dim LogoWithSlogan = New FlexControl
            With LogoWithSlogan
                .Parent = AhobMainPanel
                .Name = "Logo with slogan"
                ' All bounds here use one layout space 3840 wide, as the content line shows, with
                ' its bottom edge at 2160, where the language rows end.
                .SetFlexBounds(New Rectangle(65, 65, 420, 320))
                ' The logo image is given by name. The progress chart later gets a drawn bitmap
                ' through the same SetLabelImage call.
                .SetLabelImage("login_logo")
                .SetControlType(FlexControl.ControlTypeEnum.Label)
                .SetMultiLanguage(False)
                ' ApplyChanges comes after the Set calls for a control. The refresh section keeps
                ' the same order: it changes a property, then calls ApplyChanges.
                .ApplyChanges()

                ' The slogan is built inside the logo's With block. FlexLabel goes out of scope
                ' when that block ends, so from then on the slogan is held only through its parent
                ' logo.
                Dim FlexLabel = New FlexControl
                With FlexLabel
                    .Parent = LogoWithSlogan
                    .Name = "login logo makes you smile"
                    .SetFaceOnly()
                    ' Every state gets a transparent face at both ends of the gradient, so only
                    ' the text is drawn and the logo image stays visible around it.
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Italic)
                    ' Gradient pairs with two equal ends, used here and throughout the panel, give
                    ' a flat colour. This orange is the same one used for the frame borders and
                    ' the name bar.
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    ' Bounds are inside the logo: 35 + 350 + 35 = 420 centres it in the logo's
                    ' width.
                    .SetFlexBounds(New Rectangle(35, 240, 350, 50))
                    .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    ' TextID 264 picks the slogan's text. SetMultiLanguage(True) comes next, so
                    ' the text follows the text table, unlike the logo itself, which has no text.
                    .TextID = 264
                    ' The slogan is disabled and gets no handler, so it only shows text over the
                    ' logo.
                    .SetEnabled(False)
                    .SetMultiLanguage(True)
                    .ApplyChanges()

                End With
            End With

            ' QuitButton keeps its own variable because five later blocks (volume up, meter,
            ' volume down, sfx and music) call QuitButton.ApplyTemplateTo. Everything set between
            ' here and the first of those calls is what they start from.
            Dim QuitButton = New FlexControl
            With QuitButton
                .Parent = AhobMainPanel
                .Name = "quit"

                .TextID = -1
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                .SetFrameWidth(2)
                .SetDownedShift(1.0)
                ' The Normal face runs from light grey to a darker grey. Hover, down and
                ' hover-down share one pink-to-red gradient, so a pressed button has the same
                ' colours as a hovered one and differs only by the 1.0 downed shift.
                .SetFaceGradient(FlexControl.ControlStateEnum.Normal, Color.FromArgb(255, 230, 230, 230), Color.FromArgb(255, 200, 200, 200))
                .SetFaceGradient(FlexControl.ControlStateEnum.Hover_Normal, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 33, 16))
                .SetFaceGradient(FlexControl.ControlStateEnum.Down, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 33, 16))
                .SetFaceGradient(FlexControl.ControlStateEnum.Hover_Down, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 33, 16))
                .SetMultiLanguage(False)
                ' QuitButton is the style template for the sound buttons below. Any change made to
                ' it before they copy it is inherited by all of them.
                .SetFlexBounds(New Rectangle(3640, 65, 100, 100))
                ' The template has all four corners at 20. The volume pair overrides this with
                ' one-sided corners, and the meter overrides it with square corners.
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                ' The Close icon is given for all states. Each control that copies this template
                ' sets its own icon afterwards, so the Close image stays only on this button.
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Close)
                ' The icon box lies inside the button, and 20 + 60 + 20 = 100 on both axes, so the
                ' 60-square icon sits in the middle of the 100-square button. The copies keep this
                ' box, except the meter, which widens it.
                .SetIconBounds(New Rectangle(20, 20, 60, 60))
                .ApplyChanges()
                ' ButtonClicked also gets the Clicked events of both volume buttons and the
                ' CheckedChanged events of the two sound toggles. One handler therefore serves
                ' five controls, and it has to tell them apart by the sender. The distinct Name
                ' values set in these blocks are what separates them.
                AddHandler .Clicked, AddressOf ButtonClicked
            End With

            ThisControl = New FlexControl
            With ThisControl
                .Parent = AhobMainPanel
                .Name = "volume up"

                ' The template is applied first, so the lines after it override the copied icon,
                ' bounds and corners.
                QuitButton.ApplyTemplateTo(ThisControl)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_Up)
                ' Each group of sound controls is 50 away from the next. Volume up ends at 3490 +
                ' 100 = 3590, 50 before quit at 3640. The sfx toggle ends at 3090, 50 before
                ' volume down at 3140. Music ends at 2940, 50 before sfx at 2990.
                .SetFlexBounds(New Rectangle(3490, 65, 100, 100))
                ' The volume down, meter and up buttons abut at 3140, 3240, 3490 and end at 3590.
                ' With outer corners rounded and the meter square, they read as one bar.
                .SetRadius(New RadiusClass(0, 20, 20, 0))
                .ApplyChanges()
                AddHandler .Clicked, AddressOf ButtonClicked
            End With

            ThisControl = New FlexControl
            With ThisControl
                .Parent = AhobMainPanel
                .Name = "volume meter"

                ' The meter copies the template and then resets its icon, icon box, bounds,
                ' corners, type and face. Anything it does not reset, such as the 2 frame width,
                ' still comes from QuitButton.
                QuitButton.ApplyTemplateTo(ThisControl)
                ' Cases are tried in order, so each level rounds up to the next tenth: 35 shows
                ' Volume_040. A negative value falls into "< 11" and shows Volume_010, and 91 or
                ' more shows Volume_100.
                Select Case SettingsProvider.VolumeLevel
                    ' Only exactly 0 shows the muted icon. A level of 1 already falls into the "<
                    ' 11" case and shows Volume_010.
                    Case 0
                        .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_000)
                    Case < 11
                        .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_010)
                    Case < 21
                        .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_020)
                    Case < 31
                        .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_030)
                    Case < 41
                        .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_040)
                    Case < 51
                        .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_050)
                    Case < 61
                        .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_060)
                    Case < 71
                        .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_070)
                    Case < 81
                        .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_080)
                    Case < 91
                        .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_090)
                    Case Else
                        .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_100)
                End Select
                ' The icon is 210 wide inside the 250-wide meter, leaving 20 on each side.
                .SetIconBounds(New Rectangle(20, 20, 210, 60))
                .SetFlexBounds(New Rectangle(3240, 65, 250, 100))
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                ' Every state gets the template's Normal grey, which replaces the pink hover and
                ' down faces, so the disabled meter never changes colour under the pointer.
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 230, 230, 230), Color.FromArgb(255, 200, 200, 200))
                ' The meter only displays the level and has no click handler. Its icon is set only
                ' at build; later calls of this method do not update it.
                .SetEnabled(False)
                .ApplyChanges()
            End With

            ThisControl = New FlexControl
            With ThisControl
                .Parent = AhobMainPanel
                .Name = "volume down"

                QuitButton.ApplyTemplateTo(ThisControl)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_Down)
                .SetFlexBounds(New Rectangle(3140, 65, 100, 100))
                ' Volume up uses (0, 20, 20, 0), so here the first and last values are the
                ' left-hand corners. They round the left end of the three-part bar.
                .SetRadius(New RadiusClass(20, 0, 0, 20))
                .ApplyChanges()
                AddHandler .Clicked, AddressOf ButtonClicked
            End With

            ThisControl = New FlexControl
            With ThisControl
                .Parent = AhobMainPanel
                .Name = "sfx on/off"

                QuitButton.ApplyTemplateTo(ThisControl)
                ' No shift on check or press, unlike the volume buttons copied from the template.
                .SetCheckedShift(0.0)
                .SetDownedShift(0.0)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Sfx_Off)
                ' Set after the All icon, so the checked state keeps its own image.
                .SetIconImage(FlexControl.ControlStateEnum.Checked, BitmapProvider.IconEnum.Sfx_On)
                .SetControlType(FlexControl.ControlTypeEnum.Check)
                .SetFlexBounds(New Rectangle(2990, 65, 100, 100))
                ' The template's 20 corners are set again here, so this toggle stays fully rounded
                ' whatever corners the template has when it is copied.
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                ' Set from SettingsProvider only at build, and before the handler is attached at
                ' the end of this block.
                .SetChecked(SettingsProvider.SoundOn)
                ' These override the template's colours for the checked states, so a checked
                ' button looks like an unchecked one except for the icon.
                .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_Checked, Color.FromArgb(255, 230, 230, 230), Color.FromArgb(255, 200, 200, 200))
                .SetFaceGradient(FlexControl.ControlStateEnum.Hover_Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 33, 16))
                .ApplyChanges()
                ' The handler is tied to CheckedChanged, not Clicked, so ButtonClicked hears about
                ' this toggle through the change of its checked state.
                AddHandler .CheckedChanged, AddressOf ButtonClicked
            End With

            ThisControl = New FlexControl
            With ThisControl
                .Parent = AhobMainPanel
                ' The music toggle repeats the sfx block with the Music icons, sits 150 further
                ' left, and takes its start state from SettingsProvider.MusicOn.
                .Name = "music on/off"

                QuitButton.ApplyTemplateTo(ThisControl)
                .SetCheckedShift(0.0)
                .SetDownedShift(0.0)
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Music_Off)
                .SetIconImage(FlexControl.ControlStateEnum.Checked, BitmapProvider.IconEnum.Music_On)
                .SetControlType(FlexControl.ControlTypeEnum.Check)
                .SetFlexBounds(New Rectangle(2840, 65, 100, 100))
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                ' As with the sfx toggle, MusicOn is read only here at build. A later call of this
                ' method does not move the toggle to match the setting.
                .SetChecked(SettingsProvider.MusicOn)
                .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_Checked, Color.FromArgb(255, 230, 230, 230), Color.FromArgb(255, 200, 200, 200))
                .SetFaceGradient(FlexControl.ControlStateEnum.Hover_Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 33, 16))
                .ApplyChanges()
                AddHandler .CheckedChanged, AddressOf ButtonClicked
            End With

            ' This control is built with With New and has no variable. Afterwards it can be
            ' reached only through the panel by its Name, which is why the refresh section looks
            ' it up as "trialmode indicator". The controls built this way below follow the same
            ' rule.
            With New FlexControl
                .Parent = AhobMainPanel
                .Name = "trialmode indicator"
                .ActAsLabel = False
                .SetFrameWidth(5)
                .SetFrameBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFaceBedWidth(0)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 0, 98, 122), Color.FromArgb(255, 0, 98, 122))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 0, 204, 255), Color.FromArgb(255, 0, 204, 255))
                ' The indicator sits right of the logo, which ends at 65 + 420 = 485. It also sits
                ' above the purchase button: 70 + 150 = 220, leaving a 10 gap before the purchase
                ' button's top at 230.
                .SetFlexBounds(New Rectangle(542, 70, 400, 150))
                ' Its 120, 120, 30, 30 corners mirror the purchase button's 30, 30, 120, 120. The
                ' two stacked controls read as one rounded shape split across the middle.
                .SetRadius(New RadiusClass(120, 120, 30, 30))
                ' Padding of 60, 25, 60, 25 leaves a 280 by 100 text area inside the 400 by 150
                ' control: 400 - 120 = 280 and 150 - 50 = 100.
                .SetTextOrientation(New Padding(60, 25, 60, 25), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                ' The trial indicator and purchase button are shown or hidden and relabelled on
                ' every call in the refresh section.
                .TextID = 74
                .SetMultiLanguage(True)
            End With

            ' The purchase button sends Clicked to AhobMainPanelButtonHandler. It shares that
            ' handler with the exercises, stages and change user buttons at the bottom, so the
            ' handler has to tell the four apart by the sender's Name.
            With New FlexControl
                .Parent = AhobMainPanel
                .Name = "purchase/activate"

                .SetEnabled(True)
                .SetDownedShift(1.0)
                .SetFrameWidth(5)
                .SetFrameBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFaceBedWidth(0)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 122, 0, 50), Color.FromArgb(255, 122, 0, 50))
                .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                ' The non-hover and hover faces each use equal ends, so hovering switches between
                ' two flat colours rather than fading along a gradient.
                .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 102, 102), Color.FromArgb(255, 255, 102, 102))
                ' 230 + 150 = 380, so the bottom of this button lines up with the bottom of the
                ' address bar at 310 + 70 = 380.
                .SetFlexBounds(New Rectangle(542, 230, 400, 150))
                .SetRadius(New RadiusClass(30, 30, 120, 120))
                .SetTextOrientation(New Padding(60, 25, 60, 25), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 20, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                ' Replaced by 75 or 76 in the refresh section, depending on the purchase state.
                .TextID = 76
                .SetMultiLanguage(True)
                AddHandler .Clicked, AddressOf AhobMainPanelButtonHandler
            End With

            ' The caption and the name and address bars form the centre of the top area. On the
            ' left are the trial controls, which end at 542 + 400 = 942. On the right are the
            ' sound controls, which start at 2840. The caption spans 1000 to 2800 inside that gap.
            With New FlexControl
                .Parent = AhobMainPanel
                .Name = "ahob caption"
                .ActAsLabel = False
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFaceBedWidth(0)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetFlexBounds(New Rectangle(1000, 70, 1800, 120))
                .SetRadius(New RadiusClass(100, 100, 20, 20))
                .SetTextOrientation(New Padding(120, 20, 120, 20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                ' This text is replaced according to Running on every call.
                .TextID = 4 '6-9 classes
                ' The two parameters go with TextID 4. The refresh section writes the same ID with
                ' 10 and 13, or with 14 and 17, for other values of Running, and TextID 5 with no
                ' parameters.
                .TextParameters = {"6", "9"}
                .SetMultiLanguage(True)
            End With

            With New FlexControl
                .Parent = AhobMainPanel
                .Name = "name of user"
                .ActAsLabel = False
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFaceBedWidth(0)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                ' The name bar starts at 200, 10 below the caption's bottom at 70 + 120 = 190. It
                ' keeps the caption's left edge of 1000 and width of 1800.
                .SetFlexBounds(New Rectangle(1000, 200, 1800, 100))
                .SetRadius(New RadiusClass(20, 20, 80, 80))
                .SetTextOrientation(New Padding(80, 10, 80, 10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                ' Name and address come from user data, not from the text table, so multi-language
                ' text is off.
                .SetMultiLanguage(False)
            End With

            With New FlexControl
                .Parent = AhobMainPanel
                .Name = "address of user"
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFaceBedWidth(0)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 230, 230, 230), Color.FromArgb(255, 230, 230, 230))
                ' The address bar is inset 80 on each side of the name bar: 1000 + 80 = 1080, and
                ' 1080 + 1640 = 2720 = 2800 - 80. Its top at 310 is 10 below the name bar's bottom
                ' at 200 + 100 = 300.
                .SetFlexBounds(New Rectangle(1080, 310, 1640, 70))
                .SetRadius(New RadiusClass(10, 10, 60, 60))
                .SetTextOrientation(New Padding(56, 10, 56, 10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 18, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                .SetMultiLanguage(False)
            End With

            With New FlexControl
                .Parent = AhobMainPanel
                .Name = "general listings frame"
                .ActAsLabel = True
                ' The four side frames are 900 by 525 and sit in columns at 100 and 2840, with
                ' rows at 450 and 1025. The chart frame fills the 1050–2790 gap between them.
                .SetFlexBounds(New Rectangle(100, 450, 900, 525))
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                ' The frame and all its children are disabled labels. No listing control gets a
                ' handler.
                .SetEnabled(False)
                .SetFrameWidth(10)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                With New FlexControl
                    ' The frame is looked up by the Name set just above. If the names differ,
                    ' Controls returns Nothing and this control gets no parent.
                    .Parent = AhobMainPanel.Controls("general listings frame")
                    .Name = "general listings header"
                    .ActAsLabel = True
                    ' Child bounds are inside the frame. The 10 inset matches the frame width, so
                    ' the header spans the inner 880.
                    .SetFlexBounds(New Rectangle(10, 10, 880, 80))
                    .SetRadius(New RadiusClass(20, 20, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    ' The icon box, 10 + 60 + 10 = 80, fills the header's height, so the icon is
                    ' centred vertically in the 80-high header.
                    .SetIconBounds(New Rectangle(10, 10, 60, 60))
                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Globe_Icon)
                    ' A left padding of 80 starts the text just past the icon, which ends at 10 +
                    ' 60 = 70. The right padding is only 10, so the text can run almost to the end
                    ' of the header.
                    .SetTextOrientation(New Padding(80, 10, 10, 10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .TextID = 78
                    .SetMultiLanguage(True)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("general listings frame")
                    .Name = "general listings worldwide caption"
                    .ActAsLabel = True
                    ' Rows sit at 103, 206, 309 and 412, a 103 step for a 90-high row. The columns
                    ' 400, 220 and 234 wide run from 23 to 877.
                    .SetFlexBounds(New Rectangle(23, 103, 400, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .TextID = 83
                    .SetMultiLanguage(True)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("general listings frame")
                    .Name = "general listings worldwide ranking"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(423, 103, 220, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    ' Ranking cells have zero padding and right alignment, so each rank ends flush
                    ' against the count cell that starts at 423 + 220 = 643.
                    .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    ' This text and the count beside it are replaced on every call from the stats.
                    .SetText("# 36,547,885")
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 28, FontStyle.Regular)
                    ' Ranks are dark red at size 28 and counts are black at size 20, so the rank
                    ' is the larger figure in each row.
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.DarkRed, Color.DarkRed)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("general listings frame")
                    .Name = "general listings worldwide usercount"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(643, 103, 234, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    ' TextID 84 shows the count through TextParameters. On each call, the refresh
                    ' section switches this cell to TextID 117 with no parameters when too few
                    ' users exist, and back to 84 with the count otherwise.
                    .TextID = 84
                    .TextParameters = {"34,568,376"}
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 20, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                    .SetMultiLanguage(True)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("general listings frame")
                    .Name = "general listings countrywide caption"
                    .ActAsLabel = True
                    ' The second row is at 206 = 103 + 103. The refresh replaces its caption with
                    ' column 5 of the user row.
                    .SetFlexBounds(New Rectangle(23, 206, 400, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    ' Country, state and city captions take their text from UserInfo on every
                    ' call, so multi-language text is off.
                    .SetText("Türkiye")
                    .SetMultiLanguage(False)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("general listings frame")
                    .Name = "general listings countrywide ranking"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(423, 206, 220, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetText("# 36,547,885")
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 28, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.DarkRed, Color.DarkRed)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("general listings frame")
                    .Name = "general listings countrywide usercount"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(643, 206, 234, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .TextID = 84
                    .TextParameters = {"34,568,376"}
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 20, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                    .SetMultiLanguage(True)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("general listings frame")
                    .Name = "general listings statewide caption"
                    .ActAsLabel = True
                    ' The third row is at 309 = 206 + 103. The refresh replaces its caption with
                    ' column 6 of the user row.
                    .SetFlexBounds(New Rectangle(23, 309, 400, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetText("Samsun")
                    .SetMultiLanguage(False)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("general listings frame")
                    .Name = "general listings statewide ranking"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(423, 309, 220, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetText("# 36,547,885")
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 28, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.DarkRed, Color.DarkRed)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("general listings frame")
                    .Name = "general listings statewide usercount"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(643, 309, 234, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .TextID = 84
                    .TextParameters = {"34,568,376"}
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 20, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                    .SetMultiLanguage(True)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("general listings frame")
                    .Name = "general listings citywide caption"
                    .ActAsLabel = True
                    ' The fourth row is at 412. It ends at 412 + 90 = 502, 13 short of the frame's
                    ' inner edge at 515. The first row keeps the same 13 below the header: 103 -
                    ' 90 = 13. The rows also start 13 past the inner left edge at 10, and end 13
                    ' before the inner right edge at 890.
                    .SetFlexBounds(New Rectangle(23, 412, 400, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetText("Atakum")
                    .SetMultiLanguage(False)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("general listings frame")
                    .Name = "general listings citywide ranking"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(423, 412, 220, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetText("# 36,547,885")
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 28, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.DarkRed, Color.DarkRed)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("general listings frame")
                    .Name = "general listings citywide usercount"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(643, 412, 234, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .TextID = 84
                    .TextParameters = {"34,568,376"}
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 20, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                    .SetMultiLanguage(True)
                End With
            End With

            With New FlexControl
                .Parent = AhobMainPanel
                .Name = "school listings frame"
                .ActAsLabel = True
                ' The school frame fills the second row of the left column. Its top at 1025 is 50
                ' below the general frame's bottom at 450 + 525 = 975. It is built for every user,
                ' and shown or hidden on every call according to the user type.
                .SetFlexBounds(New Rectangle(100, 1025, 900, 525))
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                .SetEnabled(False)
                .SetFrameWidth(10)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("school listings frame")
                    .Name = "school listings header"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(10, 10, 880, 80))
                    .SetRadius(New RadiusClass(20, 20, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetLensEffect(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetIconBounds(New Rectangle(10, 10, 60, 60))
                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.School_Icon)
                    .SetTextOrientation(New Padding(80, 10, 10, 10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .TextID = 79
                    .SetMultiLanguage(True)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("school listings frame")
                    .Name = "school listings classwide caption"
                    .ActAsLabel = True
                    ' The first school row is filled from stats column 4 for the count and column
                    ' 11 for the rank.
                    .SetFlexBounds(New Rectangle(23, 103, 400, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    ' The school rows take their captions from the text table with TextIDs 87, 86
                    ' and 85. Only their counts and ranks change per user, unlike the general
                    ' rows, whose captions come from the user row.
                    .TextID = 87
                    .SetMultiLanguage(True)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("school listings frame")
                    .Name = "school listings classwide ranking"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(423, 103, 220, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetText("# 36,547,885")
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 28, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.DarkRed, Color.DarkRed)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("school listings frame")
                    .Name = "school listings classwide usercount"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(643, 103, 234, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .TextID = 84
                    .TextParameters = {"34,568,376"}
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 20, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                    .SetMultiLanguage(True)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("school listings frame")
                    .Name = "school listings age group caption"
                    .ActAsLabel = True
                    ' The second school row takes its count from stats column 5 and its rank from
                    ' column 12.
                    .SetFlexBounds(New Rectangle(23, 206, 400, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .TextID = 86
                    .SetMultiLanguage(True)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("school listings frame")
                    .Name = "school listings age group ranking"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(423, 206, 220, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetText("# 36,547,885")
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 28, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.DarkRed, Color.DarkRed)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("school listings frame")
                    .Name = "school listings age group usercount"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(643, 206, 234, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .TextID = 84
                    .TextParameters = {"34,568,376"}
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 20, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                    .SetMultiLanguage(True)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("school listings frame")
                    .Name = "school listings schoolwide caption"
                    .ActAsLabel = True
                    ' The third school row takes its count from stats column 6 and its rank from
                    ' column 13. The school name cell below takes the place of a fourth row.
                    .SetFlexBounds(New Rectangle(23, 309, 400, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .TextID = 85
                    .SetMultiLanguage(True)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("school listings frame")
                    .Name = "school listings schoolwide ranking"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(423, 309, 220, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetText("# 36,547,885")
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 28, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.DarkRed, Color.DarkRed)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("school listings frame")
                    .Name = "school listings schoolwide usercount"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(643, 309, 234, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .TextID = 84
                    .TextParameters = {"34,568,376"}
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 20, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                    .SetMultiLanguage(True)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("school listings frame")
                    .Name = "school listings school name"
                    .ActAsLabel = True
                    ' The bottom cell runs from 412 to 515, leaving the 10 frame width below it
                    ' inside the 525 height.
                    .SetFlexBounds(New Rectangle(10, 412, 880, 103))
                    .SetRadius(New RadiusClass(0, 0, 20, 20))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetLensEffect(False)
                    .SetFrameChromeEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 230, 230, 230), Color.FromArgb(255, 230, 230, 230))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    ' The refresh replaces this with column 12 of the user row on each k12 call.
                    ' For other user types the frame is hidden and this text is not updated.
                    .SetText("Sample Primary School")
                    .SetMultiLanguage(False)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 64, 64, 64), Color.FromArgb(255, 64, 64, 64))
                End With
            End With

            With New FlexControl
                .Parent = AhobMainPanel
                .Name = "skill development frame"
                .ActAsLabel = True
                ' The skill frame is the top row of the right column, level with the general frame
                ' at 450 and the same 900 by 525 size.
                .SetFlexBounds(New Rectangle(2840, 450, 900, 525))
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                .SetEnabled(False)
                .SetFrameWidth(10)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("skill development frame")
                    .Name = "skill development header"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(10, 10, 880, 80))
                    .SetRadius(New RadiusClass(20, 20, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetLensEffect(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetIconBounds(New Rectangle(10, 10, 60, 60))
                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Gauge_Icon)
                    .SetTextOrientation(New Padding(80, 10, 10, 10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .TextID = 80
                    .SetMultiLanguage(True)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("skill development frame")
                    .Name = "skill development reading speed"
                    .ActAsLabel = True
                    ' Skill labels are 350 wide, from 23 to 373. Each pair of bars starts 4
                    ' further on, at 377. A full 500 bar ends at 877, the same right edge as the
                    ' listing rows in the left frames.
                    .SetFlexBounds(New Rectangle(23, 103, 350, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit, 0)
                    .TextID = 88
                    .SetMultiLanguage(True)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 20, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("skill development frame")
                    .Name = "skill development reading speed then bar"
                    .ActAsLabel = True
                    ' 500 is the full bar width used for scaling in the refresh section. Each
                    ' "then" bar sits on the upper half of its row and each "now" bar on the lower
                    ' half, 47 below.
                    .SetFlexBounds(New Rectangle(377, 103, 250, 43))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
                    .TextID = 89
                    ' TextID 89 with one parameter is the then-bar text. The refresh section
                    ' writes 89 with the then value, or 117 with none when either value is 0.
                    .TextParameters = {"150"}
                    .SetMultiLanguage(True)
                    .SetTextOrientation(New Padding(4), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 20, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("skill development frame")
                    .Name = "skill development reading speed now bar"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(377, 150, 500, 43))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    ' TextID 90 is the now-bar text, paired with 89 on the then bar. The refresh
                    ' section swaps both to 117 together.
                    .TextID = 90
                    .TextParameters = {"300"}
                    .SetMultiLanguage(True)
                    .SetTextOrientation(New Padding(4), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("skill development frame")
                    .Name = "skill development reading with comprehension"
                    .ActAsLabel = True
                    ' The second skill row is at 206, with bars at 206 and 253. The refresh
                    ' section repeats these exact Y values when it resizes the bars.
                    .SetFlexBounds(New Rectangle(23, 206, 350, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit, 0)
                    .TextID = 91
                    .SetMultiLanguage(True)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 20, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("skill development frame")
                    .Name = "skill development reading with comprehension then bar"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(377, 206, 250, 43))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
                    .TextID = 89
                    .TextParameters = {"150"}
                    .SetMultiLanguage(True)
                    .SetTextOrientation(New Padding(4), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 20, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("skill development frame")
                    .Name = "skill development reading with comprehension now bar"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(377, 253, 500, 43))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    .TextID = 90
                    .TextParameters = {"300"}
                    .SetMultiLanguage(True)
                    .SetTextOrientation(New Padding(4), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("skill development frame")
                    .Name = "skill development attention"
                    .ActAsLabel = True
                    ' The third skill row is at 309, with bars at 309 and 356.
                    .SetFlexBounds(New Rectangle(23, 309, 350, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit, 0)
                    .TextID = 92
                    .SetMultiLanguage(True)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 20, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("skill development frame")
                    .Name = "skill development attention then bar"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(377, 309, 250, 43))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
                    .TextID = 89
                    .TextParameters = {"150"}
                    .SetMultiLanguage(True)
                    .SetTextOrientation(New Padding(4), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 20, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("skill development frame")
                    .Name = "skill development attention now bar"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(377, 356, 500, 43))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    .TextID = 90
                    .TextParameters = {"300"}
                    .SetMultiLanguage(True)
                    .SetTextOrientation(New Padding(4), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("skill development frame")
                    .Name = "skill development focus"
                    .ActAsLabel = True
                    ' The fourth skill row is at 412, with bars at 412 and 459. 459 + 43 = 502
                    ' ends level with the fourth listing rows in the left column.
                    .SetFlexBounds(New Rectangle(23, 412, 350, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit, 0)
                    .TextID = 93
                    .SetMultiLanguage(True)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 20, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("skill development frame")
                    .Name = "skill development focus then bar"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(377, 412, 250, 43))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
                    .TextID = 89
                    .TextParameters = {"150"}
                    .SetMultiLanguage(True)
                    .SetTextOrientation(New Padding(4), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 20, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("skill development frame")
                    .Name = "skill development focus now bar"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(377, 459, 500, 43))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    .TextID = 90
                    .TextParameters = {"300"}
                    .SetMultiLanguage(True)
                    .SetTextOrientation(New Padding(4), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

            End With

            With New FlexControl
                .Parent = AhobMainPanel
                .Name = "progress frame"
                .ActAsLabel = True
                ' The progress frame is the second row of the right column, level with the school
                ' frame at 1025.
                .SetFlexBounds(New Rectangle(2840, 1025, 900, 525))
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                .SetEnabled(False)
                .SetFrameWidth(10)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("progress frame")
                    .Name = "progress header"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(10, 10, 880, 80))
                    .SetRadius(New RadiusClass(20, 20, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetLensEffect(False)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetIconBounds(New Rectangle(10, 10, 60, 60))
                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Progress_Icon)
                    .SetTextOrientation(New Padding(80, 10, 10, 10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .TextID = 81
                    .SetMultiLanguage(True)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("progress frame")
                    .Name = "progress completion"
                    .ActAsLabel = True
                    ' The three progress lines span 23 to 877 like the listing rows, at Y 103, 206
                    ' and 309. The score cell takes the fourth row's place below them.
                    .SetFlexBounds(New Rectangle(23, 103, 854, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    ' NoScale keeps these three lines at the same font size whatever their text
                    ' length.
                    .SetTextOrientation(New Padding(10, 25, 10, 25), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.NoScale, 0)
                    .TextID = 94
                    ' The refresh section writes these three parameters from stats columns 22, 23
                    ' and 24. Column 22 is also the figure that gates the ranks.
                    .TextParameters = {"104", "208", "50.00"}
                    .SetMultiLanguage(True)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("progress frame")
                    .Name = "progress achievements"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(23, 206, 854, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(10, 25, 10, 25), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.NoScale, 0)
                    .TextID = 95
                    ' The achievements line takes its three parameters from stats columns 25, 26
                    ' and 27, in the same pattern as completion.
                    .TextParameters = {"200", "880", "32.54"}
                    .SetMultiLanguage(True)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("progress frame")
                    .Name = "progress badge earnings"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(23, 309, 854, 90))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                    .SetTextOrientation(New Padding(10, 25, 10, 25), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.NoScale, 0)
                    .TextID = 96
                    ' The badge line takes two parameters, from stats columns 28 and 29.
                    .TextParameters = {"0", "4"}
                    .SetMultiLanguage(True)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("progress frame")
                    .Name = "progress score"
                    .ActAsLabel = True
                    ' The score cell fills the bottom of the frame, from 10 to 890 across and 412
                    ' to 515 down, like the school name cell in the left column.
                    .SetFlexBounds(New Rectangle(10, 412, 880, 103))
                    .SetRadius(New RadiusClass(0, 0, 20, 20))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetLensEffect(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetTextOrientation(New Padding(10, 25, 10, 25), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.NoScale, 0)
                    .TextID = 97
                    ' The refresh section replaces this count with stats column 30 on every call.
                    .TextParameters = {"3,587,665"}
                    .SetMultiLanguage(True)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
                End With

            End With

            With New FlexControl
                .Parent = AhobMainPanel
                .Name = "progress chart frame"
                .ActAsLabel = True
                ' The chart frame fills the centre column: X runs from 1050 to 1050 + 1740 = 2790.
                ' Y runs from 450 to 1550, the same top and bottom as the side frames, since 1025
                ' + 525 = 1550.
                .SetFlexBounds(New Rectangle(1050, 450, 1740, 1100))
                .SetRadius(New RadiusClass(30, 30, 30, 30))
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                .SetEnabled(False)
                .SetFrameWidth(10)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 102, 153, 255), Color.FromArgb(255, 102, 153, 255))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("progress chart frame")
                    .Name = "progress chart header"
                    .ActAsLabel = True
                    ' 1720 = 1740 - 2 * 10, the frame's inner width after its 10 frame on each
                    ' side.
                    .SetFlexBounds(New Rectangle(10, 10, 1720, 80))
                    .SetRadius(New RadiusClass(20, 20, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetLensEffect(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 102, 153, 255), Color.FromArgb(255, 102, 153, 255))
                    .SetIconBounds(New Rectangle(10, 10, 60, 60))
                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Chart_Icon)
                    .SetTextOrientation(New Padding(80, 10, 10, 10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .TextID = 82
                    .SetMultiLanguage(True)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("progress chart frame")
                    ' The legend row starts at 1010 = 90 + 920, where the chart area ends. It ends
                    ' at 1010 + 80 = 1090, leaving the 10 frame width inside the 1100 height.
                    .Name = "progress chart legend reading"
                    .ActAsLabel = True
                    ' The three legend cells, 560 + 600 + 560, span the inner 1720 width from 10
                    ' to 1730.
                    .SetFlexBounds(New Rectangle(10, 1010, 560, 80))
                    ' Of the three legend cells, the left one rounds only its fourth corner and
                    ' the right one only its third, following the frame's bottom corners. The
                    ' middle cell is square.
                    .SetRadius(New RadiusClass(0, 0, 0, 20))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 102, 153, 255), Color.FromArgb(255, 102, 153, 255))
                    .SetIconBounds(New Rectangle(10, 10, 60, 60))
                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Chart_Line_Red)
                    .SetTextOrientation(New Padding(80, 25, 25, 25), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.NoScale, 0)
                    .TextID = 98
                    .SetMultiLanguage(True)
                    .SetLensEffect(False)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("progress chart frame")
                    .Name = "progress chart legend attention"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(570, 1010, 600, 80))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 102, 153, 255), Color.FromArgb(255, 102, 153, 255))
                    .SetIconBounds(New Rectangle(10, 10, 60, 60))
                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Chart_Line_Yellow)
                    .SetTextOrientation(New Padding(80, 25, 25, 25), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.NoScale, 0)
                    .TextID = 99
                    .SetMultiLanguage(True)
                    .SetLensEffect(False)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("progress chart frame")
                    .Name = "progress chart legend focus"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(1170, 1010, 560, 80))
                    .SetRadius(New RadiusClass(0, 0, 20, 0))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 102, 153, 255), Color.FromArgb(255, 102, 153, 255))
                    .SetIconBounds(New Rectangle(10, 10, 60, 60))
                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Chart_Line_Green)
                    .SetTextOrientation(New Padding(80, 25, 25, 25), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.NoScale, 0)
                    .TextID = 100
                    .SetMultiLanguage(True)
                    .SetLensEffect(False)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                End With

                With New FlexControl
                    .Parent = AhobMainPanel.Controls("progress chart frame")
                    .Name = "progress chart"
                    ' This label's image is drawn at this exact size in the refresh section.
                    .SetFlexBounds(New Rectangle(10, 90, 1720, 920))
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    ' The chart is a Label with no text, colours or frame of its own. Its content
                    ' is only the image set in the refresh section.
                    .SetControlType(FlexControl.ControlTypeEnum.Label)
                End With
            End With

            With New FlexControl
                .Parent = AhobMainPanel
                .Name = "excercises"
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                ' The frames end at 1550, and the three large buttons sit below them. Exercises
                ' and change user start at 1650 and are 150 high. Stages starts at 1625 and is 200
                ' high. All three are centred on 1725, since 1650 + 75 = 1625 + 100.
                .SetFlexBounds(New Rectangle(100, 1650, 900, 150))
                .SetFrameWidth(20)
                .SetFrameChromeEffect(True)
                .SetCheckedShift(0.0)
                .SetDownedShift(1.0)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 222, 222, 222))
                .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 64, 64, 64), Color.FromArgb(255, 64, 64, 64))
                .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetFrameBedWidth(2)
                .SetFaceBedWidth(2)
                ' Corners of 75, half the 150 height, in the first and last positions round this
                ' button's outer left end fully. Change user mirrors this with 20, 75, 75, 20 on
                ' its right end.
                .SetRadius(New RadiusClass(75, 20, 20, 75))
                .TextID = 101
                .SetMultiLanguage(True)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 28, FontStyle.Bold)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
                .SetTextOrientation(New Padding(25), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                AddHandler .Clicked, AddressOf AhobMainPanelButtonHandler
            End With

            With New FlexControl
                .Parent = AhobMainPanel
                .Name = "stages"
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                ' Stages uses the chart frame's column, 1050 with a width of 1740, so it lines up
                ' directly under the chart.
                .SetFlexBounds(New Rectangle(1050, 1625, 1740, 200))
                .SetFrameWidth(30)
                .SetFrameChromeEffect(True)
                .SetCheckedShift(0.0)
                .SetDownedShift(1.0)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 222, 222, 222))
                .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetFrameBedWidth(2)
                .SetFaceBedWidth(2)
                .SetRadius(New RadiusClass(45, 45, 45, 45))
                .TextID = 102
                .SetMultiLanguage(True)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36, FontStyle.Bold)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
                .SetTextOrientation(New Padding(25), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                AddHandler .Clicked, AddressOf AhobMainPanelButtonHandler
            End With

            With New FlexControl
                .Parent = AhobMainPanel
                .Name = "change user"
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                .SetFlexBounds(New Rectangle(2840, 1650, 900, 150))
                .SetFrameWidth(20)
                .SetFrameChromeEffect(True)
                .SetCheckedShift(0.0)
                .SetDownedShift(1.0)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 222, 222, 222))
                .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 64, 64, 64), Color.FromArgb(255, 64, 64, 64))
                .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetFrameBedWidth(2)
                .SetFaceBedWidth(2)
                .SetRadius(New RadiusClass(20, 75, 75, 20))
                .TextID = 103
                .SetMultiLanguage(True)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 28, FontStyle.Bold)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
                .SetTextOrientation(New Padding(25), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                AddHandler .Clicked, AddressOf AhobMainPanelButtonHandler
            End With

            With New FlexControl
                .Parent = AhobMainPanel
                .Name = "content line"
                .ActAsLabel = True
                ' Spans the full 3840 width, just above the content header.
                .SetFlexBounds(New Rectangle(0, 1850, 3840, 10))
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                .SetEnabled(False)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetLensEffect(False)
                ' An alpha of 196 makes the black line partly transparent over whatever is behind
                ' the panel.
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
                .SetMultiLanguage(False)
            End With

            With New FlexControl
                .Parent = AhobMainPanel
                .Name = "content header"
                .ActAsLabel = True
                ' 1860 = 1850 + 10, directly under the content line. The header ends at 1950. With
                ' two language rows, the buttons start at 1980, leaving a 30 gap.
                .SetFlexBounds(New Rectangle(0, 1860, 3840, 90))
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetLensEffect(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetMultiLanguage(False)
                .TextID = 116
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetTextOrientation(New Padding(5), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetMultiLanguage(True)
                .SetEnabled(False)
            End With

            'LANGUAGE SELECTION
            '------------------
            Dim LanguageCount As Integer = System.Enum.GetNames(GetType(SettingsProvider.LanguagesEnum)).Length - 1
            ' LanguageCount counts every LanguagesEnum name but the last. The grid below is sized
            ' for that many buttons, while the loop makes a button only for names of exactly three
            ' letters, so the two counts must agree for the rows to line up.
            Dim CONST_LANGUAGE_COLUMNS_LIMIT As Integer = 10
            ' This value is used only in the vertical pitch: each row starts 80 + 10 = 90 below
            ' the one above. The horizontal gap between columns comes from START_X instead.
            Dim CONST_LANGUAGE_COLUMNS_SEPARATION As Integer = 10
            Dim CONST_LANGUAGE_COLUMN_START_X As Integer = 10
            ' START_X is both the left margin and the gap between columns, so ten columns fill the
            ' width exactly: (3840 - 11 * 10) / 10 = 373, and 10 * 373 + 11 * 10 = 3840. The "/"
            ' gives a Double that is rounded, not truncated, when stored in an Integer.
            Dim CONST_LANGUAGE_COLUMN_WIDTH As Integer = (3840 - ((CONST_LANGUAGE_COLUMNS_LIMIT + 1) * CONST_LANGUAGE_COLUMN_START_X)) / CONST_LANGUAGE_COLUMNS_LIMIT
            ' 80 is the button height. Together with the 10 gap it gives the 90 row pitch, used
            ' both for the first row's Y and to step to each later row.
            Dim CONST_LANGUAGE_ROWS_HEIGHT As Integer = 80
            ' VB sizes the array by its upper bound, so this holds Int(LanguageCount / 10) + 1 row
            ' start positions. With LanguageCount = 14 that is 2 rows.
            Dim XVALUES(Int(LanguageCount / CONST_LANGUAGE_COLUMNS_LIMIT)) As Integer
            ' Every row but the last is full and starts at the left margin. With fewer than 10
            ' languages this loop does not run, and the single row is centred below.
            For A = 0 To XVALUES.Length - 2
                XVALUES(A) = CONST_LANGUAGE_COLUMN_START_X
            Next
            ' The last row is centred. For r = LanguageCount Mod 10 buttons it takes 3840 minus r
            ' columns plus r + 1 gaps, halves the rest, and adds the 10 start. With LanguageCount
            ' = 14, r = 4, 4 * 383 + 10 = 1542, (3840 - 1542) / 2 = 1149, so X = 1159 and the row
            ' ends 1159 from the right edge too.
            XVALUES(XVALUES.Length - 1) = CONST_LANGUAGE_COLUMN_START_X + ((3840 - ((LanguageCount Mod CONST_LANGUAGE_COLUMNS_LIMIT) * (CONST_LANGUAGE_COLUMN_WIDTH + CONST_LANGUAGE_COLUMN_START_X) + CONST_LANGUAGE_COLUMN_START_X)) / 2)
            ' The rows stack upward from the bottom edge at 2160, with 90 per row (80 high + 10
            ' gap). With LanguageCount = 14: Int(1.4) + 1 = 2 rows, so Y starts at 2160 - 180 =
            ' 1980 and the last row ends at 2150.
            Dim CONST_LANGUAGE_START_Y As Integer = 2160 - (CONST_LANGUAGE_ROWS_HEIGHT + CONST_LANGUAGE_COLUMNS_SEPARATION) * ((Int(LanguageCount / CONST_LANGUAGE_COLUMNS_LIMIT)) + 1)
            ' Counter counts only the buttons actually created. It sets each button's grid cell
            ' and indexes NativeLanguageNames, so that list must be in the same order as the
            ' three-letter enum names.
            Dim Counter As Integer = 0
            ' Enum.GetNames returns the names ordered by their underlying values, not by
            ' declaration or by alphabet. That order decides each button's grid cell and which
            ' NativeLanguageNames entry it takes. The refresh section calls GetNames again, so
            ' both loops see the same order.
            For Each Language In System.Enum.GetNames(GetType(SettingsProvider.LanguagesEnum))
                ' Only three-letter names become buttons. The button name ends in that code, and
                ' both the check below and the lookup after the refresh rely on it.
                If Len(Language) = 3 Then
                    ' A control is made only for a three-letter name. ThisControl is reused, so
                    ' after this block the button is reachable only by its Name.
                    ThisControl = New FlexControl
                    With ThisControl
                        .Parent = AhobMainPanel
                        ' The refresh section rebuilds this exact string, "content " plus the enum
                        ' name, both to check the current language's button and to colour each
                        ' button. The prefix must be the same in all three places.
                        .Name = "content " & Language
                        .SetControlType(FlexControl.ControlTypeEnum.Radio)
                        ' Every language button is a Radio in this one group, "content language",
                        ' which no other control in the panel uses.
                        .SetRadioGroup("content language")
                        .SetFrameWidth(0)
                        .SetCheckedShift(0)
                        .SetDownedShift(0)
                        .SetFrameChromeEffect(False)
                        .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 196, 196, 196), Color.FromArgb(255, 196, 196, 196))
                        ' The blue Normal face is seen only until the refresh section replaces
                        ' Normal with green or grey.
                        .SetFaceGradient(FlexControl.ControlStateEnum.Normal, Color.FromArgb(255, 102, 153, 255), Color.FromArgb(255, 102, 153, 255))
                        ' Checked, down, hover-checked and hover-down all use the same pink, so
                        ' the selected language keeps its colour when hovered or pressed. Only an
                        ' unselected button turns orange under the pointer.
                        .SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                        .SetFaceGradient(FlexControl.ControlStateEnum.Down, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                        .SetFaceGradient(FlexControl.ControlStateEnum.Hover_Normal, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                        .SetFaceGradient(FlexControl.ControlStateEnum.Hover_Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                        .SetFaceGradient(FlexControl.ControlStateEnum.Hover_Down, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                        .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
                        ' Column is Counter Mod 10 and row is Int(Counter / 10), each cell 383
                        ' wide (373 + 10 gap) and 90 high (80 + 10). With LanguageCount = 14 and
                        ' Counter = 12: row 1, column 2, X = 1159 + 2 * 383 = 1925, Y = 1980 + 90
                        ' = 2070.
                        .SetFlexBounds(New Rectangle(XVALUES(Int(Counter / CONST_LANGUAGE_COLUMNS_LIMIT)) + ((Counter Mod CONST_LANGUAGE_COLUMNS_LIMIT) * (CONST_LANGUAGE_COLUMN_WIDTH + CONST_LANGUAGE_COLUMN_START_X)),
                                                     CONST_LANGUAGE_START_Y + (Int(Counter / CONST_LANGUAGE_COLUMNS_LIMIT) * (CONST_LANGUAGE_ROWS_HEIGHT + CONST_LANGUAGE_COLUMNS_SEPARATION)),
                                                     CONST_LANGUAGE_COLUMN_WIDTH, CONST_LANGUAGE_ROWS_HEIGHT))
                        ' A radius of half the 80 row height gives fully rounded ends.
                        .SetRadius(New RadiusClass((CONST_LANGUAGE_ROWS_HEIGHT / 2), (CONST_LANGUAGE_ROWS_HEIGHT / 2), (CONST_LANGUAGE_ROWS_HEIGHT / 2), (CONST_LANGUAGE_ROWS_HEIGHT / 2)))
                        ' UCase follows the current culture, and under Turkish culture "i" becomes
                        ' the dotted capital "İ", so it is mapped back to "I" to build the same
                        ' member name on every culture. Enum.Parse throws ArgumentException when
                        ' no member matches, so each three-letter language name needs an IconEnum
                        ' member named <CODE>_Icon.
                        .SetIconImage(FlexControl.ControlStateEnum.All, System.Enum.Parse(GetType(BitmapProvider.IconEnum), UCase(Language).Replace("İ", "I") & "_Icon"))
                        ' 10 + 60 + 10 = 80 centres the icon in the row height. The left text
                        ' padding of 75 starts the text 5 past the icon's right edge at 70.
                        .SetIconBounds(New Rectangle(10, 10, 60, 60))
                        .SetTextOrientation(New Padding(75, 20, 20, 20), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                        .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
                        ' The label is the language's own name, so multi-language translation is
                        ' turned off for it.
                        .SetText(SettingsProvider.NativeLanguageNames(Counter))
                        .SetMultiLanguage(False)
                        ' Mid takes the last three characters of the name, which is the language
                        ' code itself.
                        If SettingsProvider.ContentLanguage = Mid(.Name, Len(.Name) - 2, 3) Then .SetChecked(True)
                        .ApplyChanges()
                        ' The handler is attached after the initial check, so any change event
                        ' raised while setting the start-up state does not reach
                        ' SetContentLanguage.
                        AddHandler .CheckedChanged, AddressOf SetContentLanguage
                    End With
                    Counter += 1
                End If
            Next 'language selection

        End If
        ' UserInfo must hold at least one row; its first row is taken as the current user. Columns
        ' 5, 6 and 7 feed the country, state and city captions, and columns 3 and 4 are passed on
        ' to the stats query.
        With UserInfo.Rows(0)

            ' Item(15) = 0 shows the trial indicator with purchase text 75. Otherwise the
            ' indicator shows with text 76 only when the content language is missing from the
            ' user's list in Item(16), and both are hidden when it is present.
            If .Item(15) = 0 Then
                ' Every branch of this If sets Visible on both trial controls, so their visibility
                ' never carries over from an earlier call, even when the user row has changed.
                ThisControl = AhobMainPanel("trialmode indicator")
                ThisControl.Visible = True
                ThisControl = AhobMainPanel("purchase/activate")
                ' TextID 75 replaces the build value of 76. ApplyChanges runs before Visible is
                ' set, so the new text is in place before the button is shown.
                ThisControl.TextID = 75
                ThisControl.ApplyChanges()
                ThisControl.Visible = True
            Else
                ' InStr returns 0 when "(code)" is not found.
                If InStr(.Item(16), "(" & SettingsProvider.ContentLanguage & ")") = 0 Then
                    ThisControl = AhobMainPanel("trialmode indicator")
                    ThisControl.Visible = True
                    ThisControl = AhobMainPanel("purchase/activate")
                    ' It is set back to 76 here because an earlier call may have left 75 on the
                    ' button.
                    ThisControl.TextID = 76
                    ThisControl.ApplyChanges()
                    ThisControl.Visible = True
                Else
                    ThisControl = AhobMainPanel("trialmode indicator")
                    ThisControl.Visible = False
                    ThisControl = AhobMainPanel("purchase/activate")
                    ThisControl.Visible = False
                End If
            End If


            ThisControl = AhobMainPanel("ahob caption")
            ' Any other value of Running leaves the caption as the previous call left it, or as
            ' the 6–9 text set at build.
            Select Case Running
                Case "ahob k1"
                    ThisControl.TextID = 4 '6-9 classes
                    ThisControl.TextParameters = {"6", "9"}
                    ThisControl.ApplyChanges()
                Case "ahob k2"
                    ThisControl.TextID = 4 '10-13 classes
                    ThisControl.TextParameters = {"10", "13"}
                    ThisControl.ApplyChanges()
                Case "ahob k3"
                    ThisControl.TextID = 4 '14-17 classes
                    ThisControl.TextParameters = {"14", "17"}
                    ThisControl.ApplyChanges()
                Case "ahob k4"
                    ' TextID 5 is the only caption text set without parameters.
                    ThisControl.TextID = 5
                    ' The parameters are cleared so none are left over from an earlier k1 to k3
                    ' visit.
                    ThisControl.TextParameters = Nothing
                    ThisControl.ApplyChanges()
            End Select

            ThisControl = AhobMainPanel("name of user")
            ' Column 9 of the user row is shown as it is. Nothing here formats it or checks it for
            ' DBNull first.
            ThisControl.SetText(.Item(9))
            ThisControl.ApplyChanges()

            ThisControl = AhobMainPanel("address of user")
            ' Column 11 picks the address format. The same column later decides whether the school
            ' frame is shown, and only "k12" leads to both the bracketed address and a visible
            ' school frame.
            Select Case .Item(11)
                Case "k12"
                    ' The text is laid out as Item(12) (Item(13) - Item(14)) @ Item(7) - Item(6) /
                    ' Item(5), with the last three being city, state and country as the captions
                    ' below use them.
                    ThisControl.SetText(.Item(12) & " (" & .Item(13) & " - " & .Item(14) & ") @ " & .Item(7) & " - " & .Item(6) & " / " & .Item(5))
                    ' DataRow.AcceptChanges marks the row unchanged, so a later data adapter
                    ' update does not write it back. The university and default branches do not
                    ' call it.
                    .AcceptChanges()
                Case "teacher"
                    ' Teachers get column 12 and the location, without the two bracketed parts
                    ' that the k12 form adds from columns 13 and 14.
                    ThisControl.SetText(.Item(12) & " @ " & .Item(7) & " - " & .Item(6) & " / " & .Item(5))
                    .AcceptChanges()
                Case "university"
                    ThisControl.SetText(.Item(12) & " @ " & .Item(7) & " - " & .Item(6) & " / " & .Item(5))
                Case Else
                    ' Any other user type, including an empty value, shows only city, state and
                    ' country.
                    ThisControl.SetText(.Item(7) & " - " & .Item(6) & " / " & .Item(5))
            End Select
            ' One ApplyChanges after the Select serves every branch, since each branch only calls
            ' SetText on the same control.
            ThisControl.ApplyChanges()

            ' Using disposes the stats table when the refresh ends. The table must hold at least
            ' one row. The stats depend on Running and ContentLanguage, so changing either needs
            ' this method to run again.
            Using UserStats = DataProvider.DB_RetrieveUserStats(.Item(3), .Item(4), Running, SettingsProvider.ContentLanguage)
                ' Inside this With, a leading dot means the stats row, not the user row of the
                ' outer With. That is why the country, state, city and school values below are
                ' read explicitly through UserInfo.Rows(0).
                With UserStats.Rows(0)
                    ' Too few users at a level hides both the rank and the count. The limits
                    ' differ per level: world 1000, country 100, state 10, city 10, and class, age
                    ' group and school 2.
                    If .Item(0) <= 1000 Then
                        ' The rank is cleared to "-" and the count is switched to TextID 117 with
                        ' no parameters, so neither keeps a figure from an earlier call. The same
                        ' pair of resets appears at each level below.
                        ThisControl = AhobMainPanel("general listings worldwide ranking")
                        ThisControl.SetText("-")
                        ThisControl.ApplyChanges()
                        ThisControl = AhobMainPanel("general listings worldwide usercount")
                        ThisControl.TextID = 117
                        ThisControl.TextParameters = Nothing
                        ThisControl.ApplyChanges()
                    Else
                        ThisControl = AhobMainPanel("general listings worldwide usercount")
                        ' TextID is set back to 84 on every call, because an earlier call may have
                        ' left it at 117.
                        ThisControl.TextID = 84
                        ' The "#,##0" format groups digits with the current culture's separator.
                        ' 34568376 becomes "34,568,376" with comma grouping.
                        ThisControl.TextParameters = {CLng(.Item(0)).ToString("#,##0")}
                        ThisControl.ApplyChanges()
                        ' Stats column 22, the first figure on the completion line, gates every
                        ' rank. Below 5 the rank shows "-" even when enough users exist. The same
                        ' rule is repeated for each level below.
                        If .Item(22) < 5 Then
                            ThisControl = AhobMainPanel("general listings worldwide ranking")
                            ThisControl.SetText("-")
                            ThisControl.ApplyChanges()
                        Else
                            ThisControl = AhobMainPanel("general listings worldwide ranking")
                            ' Ranks come from stats columns 7 to 13, in the same level order as
                            ' the user counts in columns 0 to 6.
                            ThisControl.SetText("# " & CLng(.Item(7)).ToString("#,##0"))
                            ThisControl.ApplyChanges()
                        End If
                    End If

                    ThisControl = AhobMainPanel("general listings countrywide caption")
                    ' Column 5 of the user row is the same country value that ends the address
                    ' text built above.
                    ThisControl.SetText(UserInfo.Rows(0).Item(5))
                    ThisControl.ApplyChanges()

                    ' The limit is inclusive: a country count of exactly 100 still hides the rank
                    ' and count, while 101 shows them.
                    If .Item(1) <= 100 Then
                        ThisControl = AhobMainPanel("general listings countrywide ranking")
                        ThisControl.SetText("-")
                        ThisControl.ApplyChanges()
                        ThisControl = AhobMainPanel("general listings countrywide usercount")
                        ThisControl.TextID = 117
                        ThisControl.TextParameters = Nothing
                        ThisControl.ApplyChanges()
                    Else
                        ThisControl = AhobMainPanel("general listings countrywide usercount")
                        ThisControl.TextID = 84
                        ThisControl.TextParameters = {CLng(.Item(1)).ToString("#,##0")}
                        ThisControl.ApplyChanges()
                        If .Item(22) < 5 Then
                            ThisControl = AhobMainPanel("general listings countrywide ranking")
                            ThisControl.SetText("-")
                            ThisControl.ApplyChanges()
                        Else
                            ThisControl = AhobMainPanel("general listings countrywide ranking")
                            ' The country rank comes from column 8, one after the worldwide rank
                            ' in column 7.
                            ThisControl.SetText("# " & CLng(.Item(8)).ToString("#,##0"))
                            ThisControl.ApplyChanges()
                        End If
                    End If

                    ThisControl = AhobMainPanel("general listings statewide caption")
                    ' Column 6 of the user row is the state, as it appears in the address text.
                    ThisControl.SetText(UserInfo.Rows(0).Item(6))
                    ThisControl.ApplyChanges()

                    ' The limit is 10 and inclusive, as above: 10 users hide the figures and 11
                    ' show them.
                    If .Item(2) <= 10 Then
                        ThisControl = AhobMainPanel("general listings statewide ranking")
                        ThisControl.SetText("-")
                        ThisControl.ApplyChanges()
                        ThisControl = AhobMainPanel("general listings statewide usercount")
                        ThisControl.TextID = 117
                        ThisControl.TextParameters = Nothing
                        ThisControl.ApplyChanges()
                    Else
                        ThisControl = AhobMainPanel("general listings statewide usercount")
                        ThisControl.TextID = 84
                        ThisControl.TextParameters = {CLng(.Item(2)).ToString("#,##0")}
                        ThisControl.ApplyChanges()
                        If .Item(22) < 5 Then
                            ThisControl = AhobMainPanel("general listings statewide ranking")
                            ThisControl.SetText("-")
                            ThisControl.ApplyChanges()
                        Else
                            ThisControl = AhobMainPanel("general listings statewide ranking")
                            ' The state rank comes from stats column 9.
                            ThisControl.SetText("# " & CLng(.Item(9)).ToString("#,##0"))
                            ThisControl.ApplyChanges()
                        End If
                    End If

                    ThisControl = AhobMainPanel("general listings citywide caption")
                    ' Column 7 of the user row is the city, the first location part of the address
                    ' text.
                    ThisControl.SetText(UserInfo.Rows(0).Item(7))
                    ThisControl.ApplyChanges()

                    ' The city uses the same limit of 10 as the state, with the count in stats
                    ' column 3.
                    If .Item(3) <= 10 Then
                        ThisControl = AhobMainPanel("general listings citywide ranking")
                        ThisControl.SetText("-")
                        ThisControl.ApplyChanges()
                        ThisControl = AhobMainPanel("general listings citywide usercount")
                        ThisControl.TextID = 117
                        ThisControl.TextParameters = Nothing
                        ThisControl.ApplyChanges()
                    Else
                        ThisControl = AhobMainPanel("general listings citywide usercount")
                        ThisControl.TextID = 84
                        ThisControl.TextParameters = {CLng(.Item(3)).ToString("#,##0")}
                        ThisControl.ApplyChanges()
                        If .Item(22) < 5 Then
                            ThisControl = AhobMainPanel("general listings citywide ranking")
                            ThisControl.SetText("-")
                            ThisControl.ApplyChanges()
                        Else
                            ThisControl = AhobMainPanel("general listings citywide ranking")
                            ' The city rank comes from stats column 10, the last of the four
                            ' general ranks.
                            ThisControl.SetText("# " & CLng(.Item(10)).ToString("#,##0"))
                            ThisControl.ApplyChanges()
                        End If
                    End If

                    ' The school frame is shown only for users of type "k12". Its figures come
                    ' from stats columns 4 to 6 and ranks 11 to 13.
                    If UserInfo.Rows(0).Item(11) = "k12" Then

                        ' Both branches set Visible on every call, so the frame follows the
                        ' current user's type.
                        ThisControl = AhobMainPanel("school listings frame")
                        ThisControl.Visible = True
                        ' The limit is 2: a class with 2 users hides its figures and one with 3
                        ' shows them. The age group and school rows use the same limit.
                        If .Item(4) <= 2 Then
                            ThisControl = AhobMainPanel("school listings classwide ranking")
                            ThisControl.SetText("-")
                            ThisControl.ApplyChanges()
                            ThisControl = AhobMainPanel("school listings classwide usercount")
                            ThisControl.TextID = 117
                            ThisControl.TextParameters = Nothing
                            ThisControl.ApplyChanges()
                        Else
                            ThisControl = AhobMainPanel("school listings classwide usercount")
                            ThisControl.TextID = 84
                            ThisControl.TextParameters = {CLng(.Item(4)).ToString("#,##0")}
                            ThisControl.ApplyChanges()
                            If .Item(22) < 5 Then
                                ThisControl = AhobMainPanel("school listings classwide ranking")
                                ThisControl.SetText("-")
                                ThisControl.ApplyChanges()
                            Else
                                ThisControl = AhobMainPanel("school listings classwide ranking")
                                ' The class rank comes from stats column 11.
                                ThisControl.SetText("# " & CLng(.Item(11)).ToString("#,##0"))
                                ThisControl.ApplyChanges()
                            End If
                        End If

                        If .Item(5) <= 2 Then
                            ThisControl = AhobMainPanel("school listings age group ranking")
                            ThisControl.SetText("-")
                            ThisControl.ApplyChanges()
                            ThisControl = AhobMainPanel("school listings age group usercount")
                            ThisControl.TextID = 117
                            ThisControl.TextParameters = Nothing
                            ThisControl.ApplyChanges()
                        Else
                            ThisControl = AhobMainPanel("school listings age group usercount")
                            ThisControl.TextID = 84
                            ThisControl.TextParameters = {CLng(.Item(5)).ToString("#,##0")}
                            ThisControl.ApplyChanges()
                            If .Item(22) < 5 Then
                                ThisControl = AhobMainPanel("school listings age group ranking")
                                ThisControl.SetText("-")
                                ThisControl.ApplyChanges()
                            Else
                                ThisControl = AhobMainPanel("school listings age group ranking")
                                ' The age group rank comes from stats column 12, and its count
                                ' from column 5 above.
                                ThisControl.SetText("# " & CLng(.Item(12)).ToString("#,##0"))
                                ThisControl.ApplyChanges()
                            End If
                        End If

                        If .Item(6) <= 2 Then
                            ThisControl = AhobMainPanel("school listings schoolwide ranking")
                            ThisControl.SetText("-")
                            ThisControl.ApplyChanges()
                            ThisControl = AhobMainPanel("school listings schoolwide usercount")
                            ThisControl.TextID = 117
                            ThisControl.TextParameters = Nothing
                            ThisControl.ApplyChanges()
                        Else
                            ThisControl = AhobMainPanel("school listings schoolwide usercount")
                            ThisControl.TextID = 84
                            ThisControl.TextParameters = {CLng(.Item(6)).ToString("#,##0")}
                            ThisControl.ApplyChanges()
                            If .Item(22) < 5 Then
                                ThisControl = AhobMainPanel("school listings schoolwide ranking")
                                ThisControl.SetText("-")
                                ThisControl.ApplyChanges()
                            Else
                                ThisControl = AhobMainPanel("school listings schoolwide ranking")
                                ' The school rank comes from stats column 13, and its count from
                                ' column 6 above.
                                ThisControl.SetText("# " & CLng(.Item(13)).ToString("#,##0"))
                                ThisControl.ApplyChanges()
                            End If
                        End If

                        ThisControl = AhobMainPanel("school listings school name")
                        ' Column 12 is the same value that opens the k12 address text.
                        ThisControl.SetText(UserInfo.Rows(0).Item(12))
                        ThisControl.ApplyChanges()

                    Else
                        ThisControl = AhobMainPanel("school listings frame")
                        ' For other user types the frame is hidden, and its values from any
                        ' earlier k12 call stay in it unseen.
                        ThisControl.Visible = False
                    End If


                    ' The implicit conversion to Long throws InvalidCastException if the column
                    ' holds DBNull. Columns 14 to 21 are the then/now pairs for reading speed,
                    ' reading with comprehension, attention and focus, in that order.
                    Dim Number1 As Long = .Item(14)
                    ' Number1 is the then value and Number2 the now value. They are shown with
                    ' TextIDs 89 and 90 on the then and now bars below.
                    Dim Number2 As Long = .Item(15)

                    ' Either value being 0 shows both bars at full width with TextID 117 and no
                    ' parameters. This also keeps the division below from using a zero divisor.
                    If Number1 = 0 Or Number2 = 0 Then
                        ThisControl = AhobMainPanel("skill development reading speed then bar")
                        ' The X and Y here must match the bounds given to this bar at build,
                        ' because SetFlexBounds replaces the whole rectangle.
                        ThisControl.SetFlexBounds(New Rectangle(377, 103, 500, 43))
                        ThisControl.TextID = 117
                        ThisControl.TextParameters = Nothing
                        ThisControl.ApplyChanges()
                        ThisControl = AhobMainPanel("skill development reading speed now bar")
                        ThisControl.SetFlexBounds(New Rectangle(377, 150, 500, 43))
                        ThisControl.TextID = 117
                        ThisControl.TextParameters = Nothing
                        ThisControl.ApplyChanges()
                    Else
                        ' The larger of the two values gets the full 500 width and the smaller is
                        ' scaled to match. Then 150 and now 300 give a then bar of 150 * 500 / 300
                        ' = 250 and a now bar of 500. When both values are equal, the Else branch
                        ' makes both 500.
                        If Number1 < Number2 Then
                            ThisControl = AhobMainPanel("skill development reading speed then bar")
                            ' The width is at most 500, so CInt cannot overflow here. It rounds,
                            ' so 1 * 500 / 3 = 166.67 gives 167.
                            ThisControl.SetFlexBounds(New Rectangle(377, 103, CInt((Number1 * 500) / Number2), 43))
                            ' TextID 89 goes back on the then bar each time, because a call that
                            ' had a zero value may have left 117.
                            ThisControl.TextID = 89
                            ThisControl.TextParameters = {Number1.ToString("#,##0")}
                            ThisControl.ApplyChanges()
                            ThisControl = AhobMainPanel("skill development reading speed now bar")
                            ThisControl.SetFlexBounds(New Rectangle(377, 150, 500, 43))
                            ThisControl.TextID = 90
                            ThisControl.TextParameters = {Number2.ToString("#,##0")}
                            ThisControl.ApplyChanges()
                        Else
                            ThisControl = AhobMainPanel("skill development reading speed then bar")
                            ThisControl.SetFlexBounds(New Rectangle(377, 103, 500, 43))
                            ThisControl.TextID = 89
                            ThisControl.TextParameters = {Number1.ToString("#,##0")}
                            ThisControl.ApplyChanges()
                            ThisControl = AhobMainPanel("skill development reading speed now bar")
                            ' Here the then value is greater than or equal to the now value. With
                            ' then 300 and now 150, the now bar gets 150 * 500 / 300 = 250 beside
                            ' a full 500 then bar.
                            ThisControl.SetFlexBounds(New Rectangle(377, 150, CInt((Number2 * 500) / Number1), 43))
                            ThisControl.TextID = 90
                            ThisControl.TextParameters = {Number2.ToString("#,##0")}
                            ThisControl.ApplyChanges()
                        End If
                    End If

                    ' Columns 16 and 17 are the then and now values for reading with
                    ' comprehension. This block repeats the reading-speed logic with this row's Y
                    ' values of 206 and 253.
                    Number1 = .Item(16)
                    Number2 = .Item(17)

                    If Number1 = 0 Or Number2 = 0 Then
                        ThisControl = AhobMainPanel("skill development reading with comprehension then bar")
                        ThisControl.SetFlexBounds(New Rectangle(377, 206, 500, 43))
                        ThisControl.TextID = 117
                        ThisControl.TextParameters = Nothing
                        ThisControl.ApplyChanges()
                        ThisControl = AhobMainPanel("skill development reading with comprehension now bar")
                        ThisControl.SetFlexBounds(New Rectangle(377, 253, 500, 43))
                        ThisControl.TextID = 117
                        ThisControl.TextParameters = Nothing
                        ThisControl.ApplyChanges()
                    Else
                        If Number1 < Number2 Then
                            ThisControl = AhobMainPanel("skill development reading with comprehension then bar")
                            ThisControl.SetFlexBounds(New Rectangle(377, 206, CInt((Number1 * 500) / Number2), 43))
                            ThisControl.TextID = 89
                            ThisControl.TextParameters = {Number1.ToString("#,##0")}
                            ThisControl.ApplyChanges()
                            ThisControl = AhobMainPanel("skill development reading with comprehension now bar")
                            ThisControl.SetFlexBounds(New Rectangle(377, 253, 500, 43))
                            ThisControl.TextID = 90
                            ThisControl.TextParameters = {Number2.ToString("#,##0")}
                            ThisControl.ApplyChanges()
                        Else
                            ThisControl = AhobMainPanel("skill development reading with comprehension then bar")
                            ThisControl.SetFlexBounds(New Rectangle(377, 206, 500, 43))
                            ThisControl.TextID = 89
                            ThisControl.TextParameters = {Number1.ToString("#,##0")}
                            ThisControl.ApplyChanges()
                            ThisControl = AhobMainPanel("skill development reading with comprehension now bar")
                            ThisControl.SetFlexBounds(New Rectangle(377, 253, CInt((Number2 * 500) / Number1), 43))
                            ThisControl.TextID = 90
                            ThisControl.TextParameters = {Number2.ToString("#,##0")}
                            ThisControl.ApplyChanges()
                        End If
                    End If

                    ' Columns 18 and 19 feed the attention row, with bars at 309 and 356, through
                    ' the same three cases.
                    Number1 = .Item(18)
                    Number2 = .Item(19)

                    If Number1 = 0 Or Number2 = 0 Then
                        ThisControl = AhobMainPanel("skill development attention then bar")
                        ThisControl.SetFlexBounds(New Rectangle(377, 309, 500, 43))
                        ThisControl.TextID = 117
                        ThisControl.TextParameters = Nothing
                        ThisControl.ApplyChanges()
                        ThisControl = AhobMainPanel("skill development attention now bar")
                        ThisControl.SetFlexBounds(New Rectangle(377, 356, 500, 43))
                        ThisControl.TextID = 117
                        ThisControl.TextParameters = Nothing
                        ThisControl.ApplyChanges()
                    Else
                        If Number1 < Number2 Then
                            ThisControl = AhobMainPanel("skill development attention then bar")
                            ThisControl.SetFlexBounds(New Rectangle(377, 309, CInt((Number1 * 500) / Number2), 43))
                            ThisControl.TextID = 89
                            ThisControl.TextParameters = {Number1.ToString("#,##0")}
                            ThisControl.ApplyChanges()
                            ThisControl = AhobMainPanel("skill development attention now bar")
                            ThisControl.SetFlexBounds(New Rectangle(377, 356, 500, 43))
                            ThisControl.TextID = 90
                            ThisControl.TextParameters = {Number2.ToString("#,##0")}
                            ThisControl.ApplyChanges()
                        Else
                            ThisControl = AhobMainPanel("skill development attention then bar")
                            ThisControl.SetFlexBounds(New Rectangle(377, 309, 500, 43))
                            ThisControl.TextID = 89
                            ThisControl.TextParameters = {Number1.ToString("#,##0")}
                            ThisControl.ApplyChanges()
                            ThisControl = AhobMainPanel("skill development attention now bar")
                            ThisControl.SetFlexBounds(New Rectangle(377, 356, CInt((Number2 * 500) / Number1), 43))
                            ThisControl.TextID = 90
                            ThisControl.TextParameters = {Number2.ToString("#,##0")}
                            ThisControl.ApplyChanges()
                        End If
                    End If

                    ' Columns 20 and 21 feed the focus row, with bars at 412 and 459, the last
                    ' pair of skill columns before the progress figures.
                    Number1 = .Item(20)
                    Number2 = .Item(21)

                    If Number1 = 0 Or Number2 = 0 Then
                        ThisControl = AhobMainPanel("skill development focus then bar")
                        ThisControl.SetFlexBounds(New Rectangle(377, 412, 500, 43))
                        ThisControl.TextID = 117
                        ThisControl.TextParameters = Nothing
                        ThisControl.ApplyChanges()
                        ThisControl = AhobMainPanel("skill development focus now bar")
                        ThisControl.SetFlexBounds(New Rectangle(377, 459, 500, 43))
                        ThisControl.TextID = 117
                        ThisControl.TextParameters = Nothing
                        ThisControl.ApplyChanges()
                    Else
                        If Number1 < Number2 Then
                            ThisControl = AhobMainPanel("skill development focus then bar")
                            ThisControl.SetFlexBounds(New Rectangle(377, 412, CInt((Number1 * 500) / Number2), 43))
                            ThisControl.TextID = 89
                            ThisControl.TextParameters = {Number1.ToString("#,##0")}
                            ThisControl.ApplyChanges()
                            ThisControl = AhobMainPanel("skill development focus now bar")
                            ThisControl.SetFlexBounds(New Rectangle(377, 459, 500, 43))
                            ThisControl.TextID = 90
                            ThisControl.TextParameters = {Number2.ToString("#,##0")}
                            ThisControl.ApplyChanges()
                        Else
                            ThisControl = AhobMainPanel("skill development focus then bar")
                            ThisControl.SetFlexBounds(New Rectangle(377, 412, 500, 43))
                            ThisControl.TextID = 89
                            ThisControl.TextParameters = {Number1.ToString("#,##0")}
                            ThisControl.ApplyChanges()
                            ThisControl = AhobMainPanel("skill development focus now bar")
                            ThisControl.SetFlexBounds(New Rectangle(377, 459, CInt((Number2 * 500) / Number1), 43))
                            ThisControl.TextID = 90
                            ThisControl.TextParameters = {Number2.ToString("#,##0")}
                            ThisControl.ApplyChanges()
                        End If
                    End If

                    ' The percentage is read ready-made from column 24, not computed from the two
                    ' counts. It is formatted to two decimals, e.g. 50.00.
                    ThisControl = AhobMainPanel("progress completion")
                    ' CSng with "#,##0.00" gives two decimals with the current culture's
                    ' separators, so 32.5 shows as 32.50. The two counts use CLng and show no
                    ' decimals.
                    ThisControl.TextParameters = {CLng(.Item(22)).ToString("#,##0"), CLng(.Item(23)).ToString("#,##0"), CSng(.Item(24)).ToString("#,##0.00")}
                    ThisControl.ApplyChanges()
                    ThisControl = AhobMainPanel("progress achievements")
                    ' Achievements use columns 25, 26 and 27 in the same pattern as completion:
                    ' two whole counts, then a two-decimal percentage.
                    ThisControl.TextParameters = {CLng(.Item(25)).ToString("#,##0"), CLng(.Item(26)).ToString("#,##0"), CSng(.Item(27)).ToString("#,##0.00")}
                    ThisControl.ApplyChanges()
                    ThisControl = AhobMainPanel("progress badge earnings")
                    ' Badge earnings take columns 28 and 29, both formatted as whole numbers.
                    ThisControl.TextParameters = {CLng(.Item(28)).ToString("#,##0"), CLng(.Item(29)).ToString("#,##0")}
                    ThisControl.ApplyChanges()
                    ThisControl = AhobMainPanel("progress score")
                    ' The score in column 30 is the last stats value shown as text. Columns 31 to
                    ' 33 go to the chart.
                    ThisControl.TextParameters = {CLng(.Item(30)).ToString("#,##0")}
                    ThisControl.ApplyChanges()
                    ThisControl = AhobMainPanel("progress chart")
                    ' 1720 by 920 is the size of the "progress chart" label's bounds. Change both
                    ' together.
                    ThisControl.SetLabelImage(DrawProgressChart(.Item(31), .Item(32), .Item(33), 1720, 920))
                    ThisControl.ApplyChanges()
                    ' Refresh repaints the chart now, not at the next idle paint.
                    ThisControl.Refresh()

                    ' This runs on every call, not only at build, so the checked radio follows
                    ' ContentLanguage after it changes elsewhere. A button exists only when
                    ' ContentLanguage is a three-letter name.
                    ThisControl = AhobMainPanel("content " & SettingsProvider.ContentLanguage)
                    ThisControl.SetChecked(True)
                    ' Invalidate queues a repaint of this radio button, unlike the chart's Refresh
                    ' above, which paints at once.
                    ThisControl.Invalidate()
                    ' Column 16 is read once into a String for the loop below. A DBNull in it
                    ' would throw InvalidCastException on this assignment.
                    Dim Languages As String = UserInfo.Rows(0).Item(16)
                    ' The enum names are read again in the same value order as in the build loop.
                    Dim LanguageNames = System.Enum.GetNames(GetType(SettingsProvider.LanguagesEnum))
                    ' This skips the last enum name, the same one LanguageCount leaves out. Each
                    ' name reached here is expected to have a button from the build loop, which
                    ' exists only for three-letter names.
                    For LangCounter = 0 To LanguageNames.Length - 2
                        ThisControl = AhobMainPanel("content " & LanguageNames(LangCounter))
                        With ThisControl
                            ' Item(16) holds the user's languages, each wrapped in parentheses,
                            ' e.g. "(abc)(xyz)". Searching for "(code)" matches a whole code only.
                            ' Owned languages turn green and the others grey.
                            If InStr(Languages, "(" & LanguageNames(LangCounter) & ")") > 0 Then
                                ' Only the Normal face is replaced, so the checked, down and hover
                                ' colours from the build stay as they were.
                                .SetFaceGradient(FlexControl.ControlStateEnum.Normal, Color.FromArgb(255, 51, 204, 102), Color.FromArgb(255, 51, 204, 102))
                                .ApplyChanges()
                            Else
                                ' Any language not found in column 16 turns grey, including one
                                ' that was green on an earlier call. The colours therefore follow
                                ' the current user row on every call.
                                .SetFaceGradient(FlexControl.ControlStateEnum.Normal, Color.FromArgb(255, 200, 200, 200), Color.FromArgb(255, 200, 200, 200))
                                .ApplyChanges()
                            End If
                        End With
                    Next

                End With
            End Using

        End With

        ' SwitchTo is called once per call of this method, after both the build and the refresh,
        ' with the filled panel as its target.
        SwitchTo(AhobMainPanel)
    End Sub

End Module
