' Builds and shows the exercise settings screen. On first use it creates a full-window panel
' holding a title, nine rows of radio-button groups, a difficulty readout, and Start and back
' buttons; later calls reuse those controls and only restore the selections. Row captions come
' from text IDs 248–256. Button labels come from ExerciseObjectVariations,
' ExerciseColorVariations, ExerciseDurations and ExerciseTempos. Every radio change and both
' bottom buttons are wired to ExerciseDifficultyCalculator. Saved values from SettingsProvider
' choose the checked button of each group while the shared SkipExerciseCalculate flag is raised,
' then one explicit calculation runs and SwitchTo brings the panel forward.
Partial Module TheCode

#Region "Initializing the Pages"

#Region "Exercise Settings"
    ''' <summary>
    ''' Entry point for the exercises screen and meant to be called repeatedly: the controls are
    ''' built inside the Nothing check, and each call re-reads the saved choices, recalculates and
    ''' switches to the panel.
    ''' </summary>
    Private Sub RunExercisesMenu()

        ' Reset first, so the stage counter reads 0 whenever this screen is entered, whether or
        ' not the panel already exists.
        CurrentStage = 0

        '####################################################################################################
        '#################################### Exercises menu interface ######################################
        '####################################################################################################

        If ExercisesMenuPanel Is Nothing Then

            ' Created only while ExercisesMenuPanel is still Nothing, so every control below
            ' exists once per run and is reused afterwards. The panel fills MainForm but starts
            ' hidden and is brought forward by SwitchTo at the end of this method.
            ExercisesMenuPanel = New FlexPanel With {
                .Parent = MainForm,
                .BackColor = Color.Transparent,
                .Dock = DockStyle.Fill,
                .Visible = False,
                .BackgroundImageLayout = ImageLayout.Zoom
            }

            ' Title strip across the top of the panel, configured as a disabled Button-type
            ' control that acts as a label.
            Dim titleLabel As New FlexControl With {
                .Parent = ExercisesMenuPanel,
                .Name = "exercises label",
                .ActAsLabel = True
            }

            ' Covers x 0–3840 and y 0–176. The first row holder starts at y 240, leaving 64 units
            ' under the title.
            titleLabel.SetFlexBounds(New Rectangle(0, 0, 3840, 176))
            ' Only two of the four radii are 50; the other two corners stay square.
            titleLabel.SetRadius(New RadiusClass(0, 0, 50, 50))
            ' Frame and both bed widths are 0, so the title has no border, unlike the row holders
            ' with their 10-wide frame.
            titleLabel.SetFrameWidth(0)
            titleLabel.SetFrameBedWidth(0)
            titleLabel.SetFaceBedWidth(0)
            ' Disabled even though it gets the Button control type next. The same pairing of
            ' ActAsLabel and SetEnabled(False) is used for the row holders and the difficulty
            ' readout.
            titleLabel.SetEnabled(False)
            titleLabel.SetControlType(FlexControl.ControlTypeEnum.Button)
            ' Both gradient stops are the same colour, so the face is solid. This pink returns
            ' below as the hover and checked colour of the buttons and as the readout's face.
            titleLabel.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            ' Caption is given as text ID 101 with multi-language switched on, unlike the option
            ' buttons, which set literal labels and switch it off.
            titleLabel.TextID = 101
            titleLabel.SetMultiLanguage(True)
            ' Size 40, larger than the 16 used by every other control on this screen. The
            ' single-line scaling set next can still shrink it to fit.
            titleLabel.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40, FontStyle.Regular)
            ' Padding of 40 on every side leaves a 96-high band (176 − 80) in which the text is
            ' centred and scaled to one line.
            titleLabel.SetTextOrientation(New Padding(40), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            titleLabel.SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))

            ' One variable serves all nine row holders in turn. Each earlier holder stays alive
            ' after the variable is reassigned because it has already been parented to
            ' ExercisesMenuPanel.
            Dim holder As FlexControl

            ' First row. Rows sit at y 240, 410, 580 … 1430, a step of 170 for a height of 140,
            ' which leaves 30 units between rows. All rows share x 250 and width 3340, so they end
            ' at x 3590.
            holder = New FlexControl With {
                .Parent = ExercisesMenuPanel,
                .Name = "object variation holder",
                .ActAsLabel = True
            }

            holder.SetFlexBounds(New Rectangle(250, 240, 3340, 140))
            ' Radius 70 is half the 140 height, which rounds each end into a full semicircle.
            holder.SetRadius(New RadiusClass(70, 70, 70, 70))
            holder.SetEnabled(False)
            ' A 10-wide grey frame with 2-wide beds on either side. The two bed gradients run in
            ' opposite directions, one black to white and the other white to black, both at alpha
            ' 196.
            holder.SetFrameWidth(10)
            holder.SetFrameBedWidth(2)
            holder.SetFaceBedWidth(2)
            ' Lens and frame-chrome effects are off for the rows. The difficulty readout and the
            ' two bottom buttons switch the lens effect on.
            holder.SetLensEffect(False)
            holder.SetFrameChromeEffect(False)
            holder.SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
            holder.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
            holder.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
            ' Solid light grey face (242), one shade lighter than the 222 idle face of the buttons
            ' placed on it.
            holder.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
            ' Left padding 70 puts the row caption at the left end of the row. Padding of 35 above
            ' and below leaves a 70-high text band. The buttons begin at x 1678, to the right of
            ' this caption area.
            holder.SetTextOrientation(New Padding(70, 35, 0, 35), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            holder.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            holder.SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
            ' Row captions use consecutive text IDs, 248 here through 256 for the tempo row.
            holder.TextID = 248
            holder.SetMultiLanguage(True)

            ' Eight buttons per row with indexes starting at 1, so the label array read below is
            ' used from element 1 to element 8.
            For index = 1 To 8

                ' The name is the group prefix, a space and the index. The restore block further
                ' down finds the saved choice by rebuilding exactly this string, so the prefix
                ' must stay equal to the settings key read there.
                Dim optionButton As New FlexControl With {
                    .Parent = holder,
                    .Name = "objects " & index
                }

                optionButton.SetControlType(FlexControl.ControlTypeEnum.Radio)
                ' Radio type plus the shared group string "objects" make this row's buttons one
                ' set of choices; each row uses its own group string.
                optionButton.SetRadioGroup("objects")
                ' Coordinates are relative to the holder. x = 1678 + (index − 1) × 206, so index 1
                ' sits at 1678 and index 8 at 3120, ending at 3320. That is 20 short of the
                ' holder's 3340 width, matching the top offset of 20; 100 high plus 20 above
                ' leaves 20 below in the 140-high holder.
                optionButton.SetFlexBounds(New Rectangle(1678 + (index - 1) * 206, 20, 200, 100))
                ' Radius 50 is half the 100 height, giving pill-shaped buttons.
                optionButton.SetRadius(New RadiusClass(50, 50, 50, 50))
                ' Zero shifts keep the face in place when checked or pressed; the Start and back
                ' buttons use a shift of 1 instead.
                optionButton.SetCheckedShift(0)
                optionButton.SetDownedShift(0)
                ' No frame, only 2-wide beds, so the buttons sit flatter than the framed holder
                ' around them.
                optionButton.SetFrameWidth(0)
                optionButton.SetFrameBedWidth(2)
                optionButton.SetFaceBedWidth(2)
                optionButton.SetLensEffect(False)
                optionButton.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
                optionButton.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
                ' The grey idle face is set for All first, so the hover and checked calls after it
                ' can override those states. Both use the title's pink, so a checked button and a
                ' hovered one look the same.
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 222, 222, 222), Color.FromArgb(255, 222, 222, 222))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                ' 10 above and below leave an 80-high band in the 100-high button, with no side
                ' padding and the text centred.
                optionButton.SetTextOrientation(New Padding(0, 10, 0, 10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                optionButton.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
                optionButton.SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                ' The label comes straight from ExerciseObjectVariations, and multi-language is
                ' switched off right after. The array must hold entries 1 through 8.
                optionButton.SetText(ExerciseObjectVariations(index))
                optionButton.SetMultiLanguage(False)

                ' Only buttons 1–4 are shown in this row. Buttons 5–8 are still built, named,
                ' grouped and wired like the others.
                If index > 4 Then
                    optionButton.Visible = False
                End If

                ' Every radio in every row reports changes to ExerciseDifficultyCalculator, which
                ' also receives the Start and back clicks.
                AddHandler optionButton.CheckedChanged, AddressOf ExerciseDifficultyCalculator

            Next

            ' Second row, one step of 170 lower at y 410. Unlike the first row, all eight of its
            ' buttons stay visible.
            holder = New FlexControl With {
                .Parent = ExercisesMenuPanel,
                .Name = "color variation holder",
                .ActAsLabel = True
            }

            ' Only the y position, TextID and names differ from the first holder. Each holder's
            ' styling calls are repeated in full, so a style change has to be made in every copy.
            holder.SetFlexBounds(New Rectangle(250, 410, 3340, 140))
            holder.SetRadius(New RadiusClass(70, 70, 70, 70))
            holder.SetEnabled(False)
            holder.SetFrameWidth(10)
            holder.SetFrameBedWidth(2)
            holder.SetFaceBedWidth(2)
            holder.SetLensEffect(False)
            holder.SetFrameChromeEffect(False)
            holder.SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
            holder.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
            holder.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
            holder.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
            holder.SetTextOrientation(New Padding(70, 35, 0, 35), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            holder.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            holder.SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
            holder.TextID = 249
            holder.SetMultiLanguage(True)

            For index = 1 To 8

                Dim optionButton As New FlexControl With {
                    .Parent = holder,
                    .Name = "colors " & index
                }

                optionButton.SetControlType(FlexControl.ControlTypeEnum.Radio)
                ' Group string "colors" matches the name prefix above and the settings key read
                ' during the restore.
                optionButton.SetRadioGroup("colors")
                optionButton.SetFlexBounds(New Rectangle(1678 + (index - 1) * 206, 20, 200, 100))
                optionButton.SetRadius(New RadiusClass(50, 50, 50, 50))
                optionButton.SetCheckedShift(0)
                optionButton.SetDownedShift(0)
                optionButton.SetFrameWidth(0)
                optionButton.SetFrameBedWidth(2)
                optionButton.SetFaceBedWidth(2)
                optionButton.SetLensEffect(False)
                optionButton.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
                optionButton.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 222, 222, 222), Color.FromArgb(255, 222, 222, 222))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                optionButton.SetTextOrientation(New Padding(0, 10, 0, 10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                optionButton.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
                optionButton.SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                ' Labels are taken from ExerciseColorVariations, elements 1–8.
                optionButton.SetText(ExerciseColorVariations(index))
                optionButton.SetMultiLanguage(False)
                AddHandler optionButton.CheckedChanged, AddressOf ExerciseDifficultyCalculator

            Next

            ' Third row at y 580. This row and the five after it all label their buttons from the
            ' one ExerciseDurations array, so changing that array changes all six rows together.
            holder = New FlexControl With {
                .Parent = ExercisesMenuPanel,
                .Name = "left right duration holder",
                .ActAsLabel = True
            }

            holder.SetFlexBounds(New Rectangle(250, 580, 3340, 140))
            holder.SetRadius(New RadiusClass(70, 70, 70, 70))
            holder.SetEnabled(False)
            holder.SetFrameWidth(10)
            holder.SetFrameBedWidth(2)
            holder.SetFaceBedWidth(2)
            holder.SetLensEffect(False)
            holder.SetFrameChromeEffect(False)
            holder.SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
            holder.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
            holder.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
            holder.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
            holder.SetTextOrientation(New Padding(70, 35, 0, 35), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            holder.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            holder.SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
            holder.TextID = 250
            holder.SetMultiLanguage(True)

            For index = 1 To 8

                Dim optionButton As New FlexControl With {
                    .Parent = holder,
                    .Name = "leftright " & index
                }

                optionButton.SetControlType(FlexControl.ControlTypeEnum.Radio)
                ' Group string, name prefix and settings key are all "leftright". The restore
                ' reads this key with 2 as its second argument.
                optionButton.SetRadioGroup("leftright")
                optionButton.SetFlexBounds(New Rectangle(1678 + (index - 1) * 206, 20, 200, 100))
                optionButton.SetRadius(New RadiusClass(50, 50, 50, 50))
                optionButton.SetCheckedShift(0)
                optionButton.SetDownedShift(0)
                optionButton.SetFrameWidth(0)
                optionButton.SetFrameBedWidth(2)
                optionButton.SetFaceBedWidth(2)
                optionButton.SetLensEffect(False)
                optionButton.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
                optionButton.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 222, 222, 222), Color.FromArgb(255, 222, 222, 222))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                optionButton.SetTextOrientation(New Padding(0, 10, 0, 10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                optionButton.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
                optionButton.SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                ' ExerciseDurations entries 1–8 label these buttons, as they do in the next five
                ' rows.
                optionButton.SetText(ExerciseDurations(index))
                optionButton.SetMultiLanguage(False)
                AddHandler optionButton.CheckedChanged, AddressOf ExerciseDifficultyCalculator

            Next

            ' Fourth row at y 750, group "updown".
            holder = New FlexControl With {
                .Parent = ExercisesMenuPanel,
                .Name = "up down duration holder",
                .ActAsLabel = True
            }

            holder.SetFlexBounds(New Rectangle(250, 750, 3340, 140))
            holder.SetRadius(New RadiusClass(70, 70, 70, 70))
            holder.SetEnabled(False)
            holder.SetFrameWidth(10)
            holder.SetFrameBedWidth(2)
            holder.SetFaceBedWidth(2)
            holder.SetLensEffect(False)
            holder.SetFrameChromeEffect(False)
            holder.SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
            holder.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
            holder.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
            holder.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
            holder.SetTextOrientation(New Padding(70, 35, 0, 35), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            holder.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            holder.SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
            holder.TextID = 251
            holder.SetMultiLanguage(True)

            For index = 1 To 8

                Dim optionButton As New FlexControl With {
                    .Parent = holder,
                    .Name = "updown " & index
                }

                optionButton.SetControlType(FlexControl.ControlTypeEnum.Radio)
                optionButton.SetRadioGroup("updown")
                optionButton.SetFlexBounds(New Rectangle(1678 + (index - 1) * 206, 20, 200, 100))
                optionButton.SetRadius(New RadiusClass(50, 50, 50, 50))
                optionButton.SetCheckedShift(0)
                optionButton.SetDownedShift(0)
                optionButton.SetFrameWidth(0)
                optionButton.SetFrameBedWidth(2)
                optionButton.SetFaceBedWidth(2)
                optionButton.SetLensEffect(False)
                optionButton.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
                optionButton.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 222, 222, 222), Color.FromArgb(255, 222, 222, 222))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                optionButton.SetTextOrientation(New Padding(0, 10, 0, 10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                optionButton.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
                optionButton.SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                optionButton.SetText(ExerciseDurations(index))
                optionButton.SetMultiLanguage(False)
                AddHandler optionButton.CheckedChanged, AddressOf ExerciseDifficultyCalculator

            Next

            ' Fifth row at y 920, group "corners".
            holder = New FlexControl With {
                .Parent = ExercisesMenuPanel,
                .Name = "corners duration holder",
                .ActAsLabel = True
            }

            holder.SetFlexBounds(New Rectangle(250, 920, 3340, 140))
            holder.SetRadius(New RadiusClass(70, 70, 70, 70))
            holder.SetEnabled(False)
            holder.SetFrameWidth(10)
            holder.SetFrameBedWidth(2)
            holder.SetFaceBedWidth(2)
            holder.SetLensEffect(False)
            holder.SetFrameChromeEffect(False)
            holder.SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
            holder.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
            holder.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
            holder.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
            holder.SetTextOrientation(New Padding(70, 35, 0, 35), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            holder.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            holder.SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
            holder.TextID = 252
            holder.SetMultiLanguage(True)

            For index = 1 To 8

                Dim optionButton As New FlexControl With {
                    .Parent = holder,
                    .Name = "corners " & index
                }

                optionButton.SetControlType(FlexControl.ControlTypeEnum.Radio)
                optionButton.SetRadioGroup("corners")
                optionButton.SetFlexBounds(New Rectangle(1678 + (index - 1) * 206, 20, 200, 100))
                optionButton.SetRadius(New RadiusClass(50, 50, 50, 50))
                optionButton.SetCheckedShift(0)
                optionButton.SetDownedShift(0)
                optionButton.SetFrameWidth(0)
                optionButton.SetFrameBedWidth(2)
                optionButton.SetFaceBedWidth(2)
                optionButton.SetLensEffect(False)
                optionButton.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
                optionButton.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 222, 222, 222), Color.FromArgb(255, 222, 222, 222))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                optionButton.SetTextOrientation(New Padding(0, 10, 0, 10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                optionButton.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
                optionButton.SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                optionButton.SetText(ExerciseDurations(index))
                optionButton.SetMultiLanguage(False)
                AddHandler optionButton.CheckedChanged, AddressOf ExerciseDifficultyCalculator

            Next

            ' Sixth row at y 1090, group "rotation".
            holder = New FlexControl With {
                .Parent = ExercisesMenuPanel,
                .Name = "rotation duration holder",
                .ActAsLabel = True
            }

            holder.SetFlexBounds(New Rectangle(250, 1090, 3340, 140))
            holder.SetRadius(New RadiusClass(70, 70, 70, 70))
            holder.SetEnabled(False)
            holder.SetFrameWidth(10)
            holder.SetFrameBedWidth(2)
            holder.SetFaceBedWidth(2)
            holder.SetLensEffect(False)
            holder.SetFrameChromeEffect(False)
            holder.SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
            holder.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
            holder.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
            holder.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
            holder.SetTextOrientation(New Padding(70, 35, 0, 35), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            holder.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            holder.SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
            holder.TextID = 253
            holder.SetMultiLanguage(True)

            For index = 1 To 8

                Dim optionButton As New FlexControl With {
                    .Parent = holder,
                    .Name = "rotation " & index
                }

                optionButton.SetControlType(FlexControl.ControlTypeEnum.Radio)
                optionButton.SetRadioGroup("rotation")
                optionButton.SetFlexBounds(New Rectangle(1678 + (index - 1) * 206, 20, 200, 100))
                optionButton.SetRadius(New RadiusClass(50, 50, 50, 50))
                optionButton.SetCheckedShift(0)
                optionButton.SetDownedShift(0)
                optionButton.SetFrameWidth(0)
                optionButton.SetFrameBedWidth(2)
                optionButton.SetFaceBedWidth(2)
                optionButton.SetLensEffect(False)
                optionButton.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
                optionButton.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 222, 222, 222), Color.FromArgb(255, 222, 222, 222))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                optionButton.SetTextOrientation(New Padding(0, 10, 0, 10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                optionButton.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
                optionButton.SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                optionButton.SetText(ExerciseDurations(index))
                optionButton.SetMultiLanguage(False)
                AddHandler optionButton.CheckedChanged, AddressOf ExerciseDifficultyCalculator

            Next

            ' Seventh row at y 1260, group "random".
            holder = New FlexControl With {
                .Parent = ExercisesMenuPanel,
                .Name = "random duration holder",
                .ActAsLabel = True
            }

            holder.SetFlexBounds(New Rectangle(250, 1260, 3340, 140))
            holder.SetRadius(New RadiusClass(70, 70, 70, 70))
            holder.SetEnabled(False)
            holder.SetFrameWidth(10)
            holder.SetFrameBedWidth(2)
            holder.SetFaceBedWidth(2)
            holder.SetLensEffect(False)
            holder.SetFrameChromeEffect(False)
            holder.SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
            holder.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
            holder.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
            holder.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
            holder.SetTextOrientation(New Padding(70, 35, 0, 35), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            holder.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            holder.SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
            holder.TextID = 254
            holder.SetMultiLanguage(True)

            For index = 1 To 8

                Dim optionButton As New FlexControl With {
                    .Parent = holder,
                    .Name = "random " & index
                }

                optionButton.SetControlType(FlexControl.ControlTypeEnum.Radio)
                optionButton.SetRadioGroup("random")
                optionButton.SetFlexBounds(New Rectangle(1678 + (index - 1) * 206, 20, 200, 100))
                optionButton.SetRadius(New RadiusClass(50, 50, 50, 50))
                optionButton.SetCheckedShift(0)
                optionButton.SetDownedShift(0)
                optionButton.SetFrameWidth(0)
                optionButton.SetFrameBedWidth(2)
                optionButton.SetFaceBedWidth(2)
                optionButton.SetLensEffect(False)
                optionButton.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
                optionButton.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 222, 222, 222), Color.FromArgb(255, 222, 222, 222))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                optionButton.SetTextOrientation(New Padding(0, 10, 0, 10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                optionButton.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
                optionButton.SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                optionButton.SetText(ExerciseDurations(index))
                optionButton.SetMultiLanguage(False)
                AddHandler optionButton.CheckedChanged, AddressOf ExerciseDifficultyCalculator

            Next

            ' Eighth row at y 1430, group "coordination"; this is the last of the single-line
            ' rows.
            holder = New FlexControl With {
                .Parent = ExercisesMenuPanel,
                .Name = "coordination duration holder",
                .ActAsLabel = True
            }

            holder.SetFlexBounds(New Rectangle(250, 1430, 3340, 140))
            holder.SetRadius(New RadiusClass(70, 70, 70, 70))
            holder.SetEnabled(False)
            holder.SetFrameWidth(10)
            holder.SetFrameBedWidth(2)
            holder.SetFaceBedWidth(2)
            holder.SetLensEffect(False)
            holder.SetFrameChromeEffect(False)
            holder.SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
            holder.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
            holder.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
            holder.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
            holder.SetTextOrientation(New Padding(70, 35, 0, 35), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            holder.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            holder.SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
            holder.TextID = 255
            holder.SetMultiLanguage(True)

            For index = 1 To 8

                Dim optionButton As New FlexControl With {
                    .Parent = holder,
                    .Name = "coordination " & index
                }

                optionButton.SetControlType(FlexControl.ControlTypeEnum.Radio)
                optionButton.SetRadioGroup("coordination")
                optionButton.SetFlexBounds(New Rectangle(1678 + (index - 1) * 206, 20, 200, 100))
                optionButton.SetRadius(New RadiusClass(50, 50, 50, 50))
                optionButton.SetCheckedShift(0)
                optionButton.SetDownedShift(0)
                optionButton.SetFrameWidth(0)
                optionButton.SetFrameBedWidth(2)
                optionButton.SetFaceBedWidth(2)
                optionButton.SetLensEffect(False)
                optionButton.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
                optionButton.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 222, 222, 222), Color.FromArgb(255, 222, 222, 222))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                optionButton.SetTextOrientation(New Padding(0, 10, 0, 10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                optionButton.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
                optionButton.SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                optionButton.SetText(ExerciseDurations(index))
                optionButton.SetMultiLanguage(False)
                AddHandler optionButton.CheckedChanged, AddressOf ExerciseDifficultyCalculator

            Next

            ' The tempo row at y 1600 is 246 high instead of 140 so it can hold two lines of eight
            ' buttons: 20 margin + 100 + 6 gap + 100 + 20 margin = 246, ending at y 1846.
            holder = New FlexControl With {
                .Parent = ExercisesMenuPanel,
                .Name = "tempo holder",
                .ActAsLabel = True
            }

            holder.SetFlexBounds(New Rectangle(250, 1600, 3340, 246))
            ' Radius stays 70, so with the taller height the ends are rounded but no longer
            ' semicircular.
            holder.SetRadius(New RadiusClass(70, 70, 70, 70))
            holder.SetEnabled(False)
            holder.SetFrameWidth(10)
            holder.SetFrameBedWidth(2)
            holder.SetFaceBedWidth(2)
            holder.SetLensEffect(False)
            holder.SetFrameChromeEffect(False)
            holder.SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
            holder.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
            holder.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
            holder.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
            ' Vertical padding of 88 keeps the caption band at 70 high, as in the other rows: 246
            ' − 2 × 88 = 70, centred in the taller row.
            holder.SetTextOrientation(New Padding(70, 88, 0, 88), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            holder.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            holder.SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
            holder.TextID = 256
            holder.SetMultiLanguage(True)

            ' Sixteen tempo buttons, labelled from ExerciseTempos elements 1 to 16.
            For index = 1 To 16

                Dim optionButton As New FlexControl With {
                    .Parent = holder,
                    .Name = "tempo " & index
                }

                optionButton.SetControlType(FlexControl.ControlTypeEnum.Radio)
                optionButton.SetRadioGroup("tempo")
                optionButton.SetFlexBounds(New Rectangle(1678 + ((index - 1) Mod 8) * 206, CInt(20 + Int((index - 1) / 8) * 106), 200, 100))
                optionButton.SetRadius(New RadiusClass(50, 50, 50, 50))
                optionButton.SetCheckedShift(0)
                optionButton.SetDownedShift(0)
                optionButton.SetFrameWidth(0)
                optionButton.SetFrameBedWidth(2)
                optionButton.SetFaceBedWidth(2)
                optionButton.SetLensEffect(False)
                optionButton.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
                optionButton.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 222, 222, 222), Color.FromArgb(255, 222, 222, 222))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                optionButton.SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                optionButton.SetTextOrientation(New Padding(0, 10, 0, 10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                optionButton.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
                optionButton.SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                ' ExerciseTempos must hold entries 1 to 16, twice as many as the other label
                ' arrays.
                optionButton.SetText(ExerciseTempos(index))
                optionButton.SetMultiLanguage(False)
                AddHandler optionButton.CheckedChanged, AddressOf ExerciseDifficultyCalculator

            Next

            ' Difficulty readout on the bottom line, spanning x 50 to 1890 and y 1910 to 2110,
            ' with the same pink face as checked buttons.
            Dim difficultyLabel As New FlexControl With {
                .Parent = ExercisesMenuPanel,
                .Name = "difficulty",
                .ActAsLabel = True
            }

            difficultyLabel.SetFlexBounds(New Rectangle(50, 1910, 1840, 200))
            difficultyLabel.SetRadius(New RadiusClass(100, 100, 100, 100))
            ' Disabled and flagged ActAsLabel, like the title and the row holders.
            difficultyLabel.SetEnabled(False)
            difficultyLabel.SetCheckedShift(0)
            difficultyLabel.SetDownedShift(0)
            difficultyLabel.SetFrameWidth(20)
            difficultyLabel.SetFrameBedWidth(2)
            difficultyLabel.SetFaceBedWidth(2)
            difficultyLabel.SetLensEffect(True)
            difficultyLabel.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
            difficultyLabel.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
            difficultyLabel.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            ' Left padding of 100 equals the corner radius, keeping the text clear of the rounded
            ' left end. Padding of 30 above and below leaves a 140-high band.
            difficultyLabel.SetTextOrientation(New Padding(100, 30, 0, 30), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            difficultyLabel.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            difficultyLabel.SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            difficultyLabel.TextID = 257
            ' Text ID 257 takes one parameter, which starts as "0". The explicit
            ' ExerciseDifficultyCalculator call at the end of this method runs after this value is
            ' set.
            difficultyLabel.TextParameters = {"0"}
            difficultyLabel.SetMultiLanguage(True)

            ' Start and back share one style and size, 900 × 200, at x 1940 and 2890. Together
            ' with the readout they leave 50-unit gaps between controls.
            Dim startButton As New FlexControl With {
                .Parent = ExercisesMenuPanel,
                .Name = "start"
            }

            startButton.SetFlexBounds(New Rectangle(1940, 1910, 900, 200))
            startButton.SetRadius(New RadiusClass(100, 100, 100, 100))
            ' Unlike the radios, these two buttons shift by 1 when pressed.
            startButton.SetDownedShift(1)
            startButton.SetFrameWidth(20)
            startButton.SetFrameBedWidth(2)
            startButton.SetFaceBedWidth(2)
            startButton.SetLensEffect(True)
            startButton.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
            startButton.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
            startButton.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 222, 222, 222), Color.FromArgb(255, 222, 222, 222))
            startButton.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            startButton.SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            ' Padding of 50 above and below leaves a 100-high text band, centred.
            startButton.SetTextOrientation(New Padding(0, 50, 0, 50), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            startButton.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            startButton.SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            startButton.TextID = 258
            startButton.SetMultiLanguage(True)
            ' Start's click goes to ExerciseDifficultyCalculator, the same handler the radios use,
            ' not to a separate routine.
            AddHandler startButton.Clicked, AddressOf ExerciseDifficultyCalculator

            Dim backButton As New FlexControl With {
                .Parent = ExercisesMenuPanel,
                .Name = "go back"
            }

            ' Rightmost control, ending at x 3790, a 50-unit margin before the 3840 width of the
            ' title.
            backButton.SetFlexBounds(New Rectangle(2890, 1910, 900, 200))
            backButton.SetRadius(New RadiusClass(100, 100, 100, 100))
            backButton.SetDownedShift(1)
            backButton.SetFrameWidth(20)
            backButton.SetFrameBedWidth(2)
            backButton.SetFaceBedWidth(2)
            backButton.SetLensEffect(True)
            backButton.SetFrameBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 255, 255, 255))
            backButton.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 255, 255, 255), Color.FromArgb(196, 0, 0, 0))
            backButton.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 222, 222, 222), Color.FromArgb(255, 222, 222, 222))
            backButton.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            backButton.SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            backButton.SetTextOrientation(New Padding(0, 50, 0, 50), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            backButton.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            backButton.SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            ' Back uses text ID 50, outside the 101 and 248–258 IDs used elsewhere on this screen.
            backButton.TextID = 50
            backButton.SetMultiLanguage(True)
            ' Back also routes to ExerciseDifficultyCalculator, so all input on this screen
            ' arrives through that one handler. Its sender and event arguments are what set the
            ' calls apart.
            AddHandler backButton.Clicked, AddressOf ExerciseDifficultyCalculator

        End If

        ' Raised before the saved choices are checked and lowered again once all nine groups are
        ' set. Each SetChecked below may raise CheckedChanged into ExerciseDifficultyCalculator,
        ' and this shared module flag lets code tell the restore apart from a user's change.
        SkipExerciseCalculate = True

        ' Reused for each of the nine groups in turn.
        Dim settingValue As Integer
        Dim selectedOption As FlexControl

        ' The number read is joined to the group prefix to name a button, so it has to match one
        ' that was built: 1–8 for the eight-button rows, 1–16 for tempo. The second argument is 1
        ' for objects, colors and tempo, and 2 for the six duration rows.
        settingValue = SettingsProvider.ExerciseSetting("objects", 1)

        ' The panel's indexer is given the button's name even though that button's parent is a row
        ' holder, not the panel itself. The result is cast to FlexControl so SetChecked can be
        ' called.
        selectedOption = DirectCast(ExercisesMenuPanel("objects " & settingValue), FlexControl)

        selectedOption.SetChecked(True)

        ' Repaints the button so its checked face shows; every group below is handled the same
        ' way.
        selectedOption.Invalidate()

        settingValue = SettingsProvider.ExerciseSetting("colors", 1)

        selectedOption = DirectCast(ExercisesMenuPanel("colors " & settingValue), FlexControl)

        selectedOption.SetChecked(True)

        selectedOption.Invalidate()

        ' The first of the six duration rows, read with 2 as the second argument.
        settingValue = SettingsProvider.ExerciseSetting("leftright", 2)

        selectedOption = DirectCast(ExercisesMenuPanel("leftright " & settingValue), FlexControl)

        selectedOption.SetChecked(True)

        selectedOption.Invalidate()

        settingValue = SettingsProvider.ExerciseSetting("updown", 2)

        selectedOption = DirectCast(ExercisesMenuPanel("updown " & settingValue), FlexControl)

        selectedOption.SetChecked(True)

        selectedOption.Invalidate()

        settingValue = SettingsProvider.ExerciseSetting("corners", 2)

        selectedOption = DirectCast(ExercisesMenuPanel("corners " & settingValue), FlexControl)

        selectedOption.SetChecked(True)

        selectedOption.Invalidate()

        settingValue = SettingsProvider.ExerciseSetting("rotation", 2)

        selectedOption = DirectCast(ExercisesMenuPanel("rotation " & settingValue), FlexControl)

        selectedOption.SetChecked(True)

        selectedOption.Invalidate()

        ' The random group is restored like the other duration rows.
        settingValue = SettingsProvider.ExerciseSetting("random", 2)

        selectedOption = DirectCast(ExercisesMenuPanel("random " & settingValue), FlexControl)

        selectedOption.SetChecked(True)

        selectedOption.Invalidate()

        settingValue = SettingsProvider.ExerciseSetting("coordination", 2)

        selectedOption = DirectCast(ExercisesMenuPanel("coordination " & settingValue), FlexControl)

        selectedOption.SetChecked(True)

        selectedOption.Invalidate()

        ' Tempo is the one group whose value may go up to 16, matching its two lines of eight
        ' buttons.
        settingValue = SettingsProvider.ExerciseSetting("tempo", 1)

        selectedOption = DirectCast(ExercisesMenuPanel("tempo " & settingValue), FlexControl)

        selectedOption.SetChecked(True)

        selectedOption.Invalidate()

        ' Cleared before the explicit call below, which then runs once on the complete set of
        ' restored choices.
        SkipExerciseCalculate = False

        ' Called directly with Nothing for both sender and event arguments, so the handler has to
        ' accept a null sender. It runs here whether the panel was just built or reused.
        ExerciseDifficultyCalculator(Nothing, Nothing)

        ' Shown last, after the restore and the calculation, so the screen appears with its
        ' selections and difficulty already in place.
        SwitchTo(ExercisesMenuPanel)

    End Sub
#End Region

#End Region


End Module
