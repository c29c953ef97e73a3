Partial Module TheCode
    ''' <summary>
    ''' Builds the briefing, exercise and result panels on the first call only. All three are docked
    ''' to fill MainForm and start hidden. Unless CreateOnly is True, it then writes the current
    ''' stage, section and ExcControl values into both screens and switches to the briefing panel.
    ''' With CreateOnly True, a caller can build the panels ahead of time without touching
    ''' ExcControl.
    ''' </summary>
    Private Sub StartAhobExercise(Optional CreateOnly As Boolean = False)
        ' LineArr is used by both halves of the method. The build block fills it from text 145 to
        ' give the five optional rows their first text, and the run block refills it from text
        ' 179. When the panels already exist and CreateOnly is True, neither assignment runs and
        ' the array is never read.
        Dim LineArr() As String
        ' Only ExcInfoPanel is tested, but ExcPanel, ExcControl and ExcResultPanel are all created
        ' in this same block. Either all of them exist or none do. Creating any of them elsewhere
        ' would skip the build or leave the others Nothing.
        If ExcInfoPanel Is Nothing Then
            ' With Dock Fill the briefing panel covers the whole client area of MainForm. Because
            ' Visible is False it stays out of sight until the run block switches to it. Setting
            ' Parent in the initializer adds it to the form immediately.
            ExcInfoPanel = New FlexPanel With {.Parent = MainForm, .BackColor = Color.Transparent, .Dock = DockStyle.Fill, .Visible = False, .BackgroundImageLayout = ImageLayout.Stretch}
            ' Every visible part of the briefing is a child of this one framed box rather than of
            ' the panel itself. Like every control built in this method, it is a label: ActAsLabel
            ' is True, it is disabled, and no click or key handler is attached here. These panels
            ' therefore only display values.
            Dim InfoPanel As New FlexControl With {.Parent = ExcInfoPanel, .Name = "info panel", .ActAsLabel = True}
            ' The 40-wide frame is the briefing's gold border. Here, as with every gradient in
            ' this method, the gradient runs from one colour to the same colour, so each surface
            ' is filled flat rather than shaded.
            InfoPanel.SetFrameWidth(40)
            InfoPanel.SetFrameBedWidth(0)
            InfoPanel.SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 246, 188, 1), Color.FromArgb(255, 246, 188, 1))
            ' The face bed is 5 wide and black, and the face is white. The coloured content boxes
            ' below are laid over that white face.
            InfoPanel.SetFaceBedWidth(5)
            InfoPanel.SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
            InfoPanel.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            InfoPanel.SetRadius(New RadiusClass(100, 100, 100, 100))
            ' The header and the two content columns are measured inside this box. The tips box
            ' spans 145 to 2045. With a 100 gap, the objective boxes span 2145 to 3495, which is
            ' 145 + 3350, the header's right edge. Vertically, the tips box runs 495 to 1465, the
            ' same as the mandatory box (495 to 735) plus a 100 gap plus the optional box (835 to
            ' 1465).
            InfoPanel.SetFlexBounds(New Rectangle(100, 100, 3640, 1960))
            InfoPanel.SetEnabled(False)
            ' Chrome and lens effects are switched off here and on every framed badge and holder
            ' below. All framed controls therefore share one finish.
            InfoPanel.SetFrameChromeEffect(False)
            InfoPanel.SetLensEffect(False)

            ' The header keeps a 145 margin on all four sides of the 3640 by 1960 info box. Left
            ' and top start at 145. The right edge 145 + 3350 = 3495 leaves 145. The "lets rock"
            ' box ends at 1565 + 250 = 1815, leaving 145 at the bottom. pcc is reused later for
            ' the tips box, but only after all header children are attached.
            Dim pcc As FlexControl = New FlexControl With {.Parent = InfoPanel, .Name = "header info panel", .ActAsLabel = True}
            With pcc
                ' The header runs from y 145 to 395. The content boxes start at 495, which gives
                ' the same 100 gap that separates the two columns.
                .SetFlexBounds(New Rectangle(145, 145, 3350, 250))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                ' This grey (214, 212, 210) is also the face of the stage and episode badges.
                ' Those circles match the header, and only their white frames set them apart.
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 214, 212, 210), Color.FromArgb(255, 214, 212, 210))
                .SetEnabled(False)
                .SetRadius(New RadiusClass(0, 0, 0, 0))
                .SetLensEffect(False)

                ' The two ellipses share the centre (1815, -5): 1315 + 500 and -505 + 500. The
                ' second is 20 smaller on every side, leaving a 20-unit rim of the first around
                ' it. Moving one without the other breaks that ring.
                .BgVectors.Add(New VectorClass With {.Brush = New SolidBrush(Color.FromArgb(255, 80, 74, 58)), .VectorType = VectorClass.VectorTypeEnum.Ellipse, .Points = {New Point(1315, -505), New Point(1000, 1000)}})
                ' The inner ellipse uses the same gold (246, 188, 1) as the info box frame and the
                ' caption strip. The outer ring uses the dark (80, 74, 58) that every header label
                ' and value is drawn in.
                .BgVectors.Add(New VectorClass With {.Brush = New SolidBrush(Color.FromArgb(255, 246, 188, 1)), .VectorType = VectorClass.VectorTypeEnum.Ellipse, .Points = {New Point(1335, -485), New Point(960, 960)}})
                ' This filled strip has the same bounds as the caption at 42, 2000 by 250, and
                ' sits behind it.
                .BgVectors.Add(New VectorClass With {.Brush = New SolidBrush(Color.FromArgb(255, 246, 188, 1)), .VectorType = VectorClass.VectorTypeEnum.Rectangle, .Points = {New Point(0, 0), New Point(2000, 250)}})
                ' This is a 5-wide white bar from y 20 to 230, placed just left of the icon column
                ' that starts at 2885.
                .BgVectors.Add(New VectorClass With {.Brush = New SolidBrush(Color.White), .VectorType = VectorClass.VectorTypeEnum.Rectangle, .Points = {New Point(2865, 20), New Point(5, 210)}})
            End With
            ' The caption is a child of the header, so its bounds are measured inside it. They
            ' equal the gold strip drawn by the header's background vectors. Its face is
            ' transparent, so that strip shows behind the text instead of a fill of its own.
            Dim ptr As New FlexControl With {.Parent = pcc, .Name = "excercise caption", .ActAsLabel = True}
            With ptr
                .SetFlexBounds(New Rectangle(0, 0, 2000, 250))
                .SetFrameWidth(0)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                ' The caption is left-aligned with a 50 left padding, so its text starts just
                ' inside the strip. It is scaled to fit on one line.
                .SetTextOrientation(New Padding(50, 20, 20, 20), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                .SetLensEffect(False)

                ' Every control in this method that is given a TextID is also given
                ' SetMultiLanguage(True). The controls filled by SetText, such as the number
                ' badges and "db bpm", get a literal string without that call.
                .TextID = 172
                .SetMultiLanguage(True)
                .SetEnabled(False)
            End With
            ' The stage label ends at 2000 + 220 = 2220, which is 10 short of the stage badge at
            ' 2230. It is right-aligned, so its text ends next to the badge. Its 140 height and
            ' the episode label's 110 together fill the header's 250.
            Dim tt5 As New FlexControl With {.Parent = pcc, .Name = "stage label", .ActAsLabel = True}
            With tt5
                .SetFlexBounds(New Rectangle(2000, 0, 220, 140))
                .SetFaceOnly()
                .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .TextID = 136
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetMultiLanguage(True)
                .SetEnabled(False)
            End With
            ' The episode label follows the same rule one row down: 2000 + 205 = 2205 ends 10
            ' before the smaller episode badge at 2215.
            Dim tt6 As New FlexControl With {.Parent = pcc, .Name = "episode label", .ActAsLabel = True}
            With tt6
                .SetFlexBounds(New Rectangle(2000, 140, 205, 110))
                .SetFaceOnly()
                .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .TextID = 137
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetMultiLanguage(True)
                .SetEnabled(False)
            End With
            ' The stage badge spans y 15 to 125, and the episode badge below it spans 150 to 240.
            ' Both fit inside the 250 header. The run block finds this control through
            ' ExcInfoPanel by the exact name "db stage no".
            Dim pbb As New FlexControl With {.Parent = pcc, .Name = "db stage no", .ActAsLabel = True}
            With pbb
                .SetFlexBounds(New Rectangle(2230, 15, 110, 110))
                ' The radius is half of the 110 side, which makes the badge a circle. The episode
                ' badge (90 and 45) and the three icons (70 and 35) follow the same rule.
                .SetRadius(New RadiusClass(55, 55, 55, 55))
                .SetFrameWidth(5)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 214, 212, 210), Color.FromArgb(255, 214, 212, 210))
                ' Each run overwrites "28", writing "-" when CurrentStage is 0 and CurrentStage
                ' otherwise.
                .SetText("28")
                .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 42, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                .SetEnabled(False)
                .SetFrameBedWidth(0)
            End With
            ' The "1" set below is overwritten on each run with CurrentSection, or with "-" when
            ' CurrentStage is 0.
            Dim tt7 As New FlexControl With {.Parent = pcc, .Name = "db episode no", .ActAsLabel = True}
            With tt7
                .SetFlexBounds(New Rectangle(2215, 150, 90, 90))
                .SetRadius(New RadiusClass(45, 45, 45, 45))
                .SetFrameWidth(5)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 214, 212, 210), Color.FromArgb(255, 214, 212, 210))
                .SetText("1")
                .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                .SetEnabled(False)
                .SetFrameBedWidth(0)
            End With
            ' The type box fills x 2350 to 2840 and the full header height. It is the only header
            ' text set to ScaleToFit rather than ScaleToFitSingleLine. Each run overwrites its
            ' TextID 173 with ExcControl.TextID.
            Dim pbb1 As New FlexControl With {.Parent = pcc, .Name = "db excercise type", .ActAsLabel = True}
            With pbb1
                .SetFlexBounds(New Rectangle(2350, 0, 490, 250))
                .SetFaceOnly()
                .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit, 0)
                .TextID = 173
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetMultiLanguage(True)
                .SetEnabled(False)
            End With
            ' The three icon badges sit in one column at x 2885, at y 10, 90 and 170, in steps of
            ' 80; the last ends at 240. Each icon's centre (y 45, 125, 205) matches the centre of
            ' its value row at x 2965 (5 to 85, 85 to 165, 165 to 245), so every icon lines up
            ' with its value.
            Dim tt4 As New FlexControl With {.Parent = pcc, .Name = "bpm icon", .ActAsLabel = True}
            With tt4
                .SetFlexBounds(New Rectangle(2885, 10, 70, 70))
                .SetRadius(New RadiusClass(35, 35, 35, 35))
                .SetFrameWidth(5)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                ' The grey number badges have light faces, but the icon badges take the dark
                ' header colour as their face. They show as dark circles with a white frame on the
                ' grey header.
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                ' The 40 icon at offset 15 leaves 15 on each side of the 70 badge (15 + 40 + 15 =
                ' 70). The timing and variation icons use the same layout.
                .SetIconBounds(New Rectangle(15, 15, 40, 40))
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Metronome_Icon)
                .SetEnabled(False)
                .SetFrameBedWidth(0)
            End With
            Dim tt3 As New FlexControl With {.Parent = pcc, .Name = "timing icon", .ActAsLabel = True}
            With tt3
                .SetFlexBounds(New Rectangle(2885, 90, 70, 70))
                .SetRadius(New RadiusClass(35, 35, 35, 35))
                .SetFrameWidth(5)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                .SetIconBounds(New Rectangle(15, 15, 40, 40))
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.StopWatch_Icon)
                .SetEnabled(False)
                .SetFrameBedWidth(0)
            End With
            Dim tt2 As New FlexControl With {.Parent = pcc, .Name = "object variations icon", .ActAsLabel = True}
            With tt2
                .SetFlexBounds(New Rectangle(2885, 170, 70, 70))
                .SetRadius(New RadiusClass(35, 35, 35, 35))
                .SetFrameWidth(5)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                .SetIconBounds(New Rectangle(15, 15, 40, 40))
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Object_Variations_Icon)
                .SetEnabled(False)
                .SetFrameBedWidth(0)
            End With
            ' The values start at 2965, which is the icon column's 2885, plus its 70 width, plus a
            ' 10 gap. "db bpm" is filled with SetText, not a TextID, so the run block rebuilds its
            ' whole string each time.
            Dim tt As New FlexControl With {.Parent = pcc, .Name = "db bpm", .ActAsLabel = True}
            With tt
                .SetFlexBounds(New Rectangle(2965, 5, 375, 80))
                .SetFaceOnly()
                .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 32, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                ' "144 bpm" is a fixed string set without SetMultiLanguage. Each run overwrites it
                ' with ExcControl.BPM, a space and text 187.
                .SetText("144 bpm")
                .SetEnabled(False)
            End With
            ' "db timing" keeps TextID 175, and only its parameter changes. The "90" here is
            ' overwritten on each run by TotalExcerciseTime formatted with "#,##0".
            Dim tt1 As New FlexControl With {.Parent = pcc, .Name = "db timing", .ActAsLabel = True}
            With tt1
                .SetFlexBounds(New Rectangle(2965, 85, 375, 80))
                .SetFaceOnly()
                .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .TextID = 175
                .TextParameters = New String() {"90"}
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 32, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetMultiLanguage(True)
                .SetEnabled(False)
            End With
            ' "db object variations" works the same way with text 176. Each run overwrites its "5"
            ' with ExcControl.ObjectCount, which is passed unformatted.
            Dim tt9 As New FlexControl With {.Parent = pcc, .Name = "db object variations", .ActAsLabel = True}
            With tt9
                .SetFlexBounds(New Rectangle(2965, 165, 375, 80))
                .SetFaceOnly()
                .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .TextID = 176
                .TextParameters = New String() {"5"}
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 32, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetMultiLanguage(True)
                .SetEnabled(False)
            End With
            ' pcc now refers to the tips box, and the header built above stays attached to
            ' InfoPanel through its Parent. The tips box spans x 145 to 2045 and y 495 to 1465,
            ' which is the whole left column.
            pcc = New FlexControl With {.Parent = InfoPanel, .Name = "tips", .ActAsLabel = True}
            With pcc
                .SetFaceOnly()
                ' The light blue face pairs with the stronger blue of its caption bar (102, 153,
                ' 255). The mandatory and optional boxes repeat this pairing in pink (255, 167,
                ' 201 under 255, 0, 102) and yellow (255, 233, 146 under 255, 204, 0).
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 195, 215, 255), Color.FromArgb(255, 195, 215, 255))
                .SetEnabled(False)
                .SetFlexBounds(New Rectangle(145, 495, 1900, 970))
                ' The 120 top padding keeps the text clear of the 100-high "tips caption" child
                ' placed at the top of this box. The objective boxes use 110 and 120 for their own
                ' 100-high captions.
                .SetTextOrientation(New Padding(20, 120, 20, 20), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit, 1)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 0, 0, 64), Color.FromArgb(255, 0, 0, 64))

                ' Text 177 is set only here. The run block never touches "tips", so this box shows
                ' the same text for every exercise.
                .TextID = 177
                .SetMultiLanguage(True)
            End With
            ' The caption is a child of the tips box and spans its full 1900 width along the top.
            Dim pbn1 As New FlexControl With {.Parent = pcc, .Name = "tips caption", .ActAsLabel = True}
            With pbn1
                .SetEnabled(False)
                .SetFaceOnly()
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 102, 153, 255), Color.FromArgb(255, 102, 153, 255))
                .SetFlexBounds(New Rectangle(0, 0, 1900, 100))
                ' The 70 icon at a 15 offset is centred in the 100-high bar: 15 + 70 + 15 = 100.
                ' The mandatory and optional caption bars use the same icon bounds.
                .SetIconBounds(New Rectangle(15, 15, 70, 70))
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Reading_Tips)
                ' The 100 left padding starts the caption text after the icon, which ends at 15 +
                ' 70 = 85.
                .SetTextOrientation(New Padding(100, 10, 10, 10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)


                .TextID = 141
                .SetMultiLanguage(True)
            End With
            ' The mandatory box is the top of the right column, spanning x 2145 to 3495 and y 495
            ' to 735. Each run overwrites its "1" parameter with ObjectCount / 4.
            Dim pbn As New FlexControl With {.Parent = InfoPanel, .Name = "db mandatory objective", .ActAsLabel = True}
            With pbn
                .SetFaceOnly()
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 167, 201), Color.FromArgb(255, 255, 167, 201))
                .SetEnabled(False)
                .SetFlexBounds(New Rectangle(2145, 495, 1350, 240))
                ' The 110 top padding clears the 100-high caption child, and the text is scaled
                ' onto one line at a 50 left indent.
                .SetTextOrientation(New Padding(50, 110, 10, 10), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 10, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                .TextID = 178
                .TextParameters = {"1"}
                .SetMultiLanguage(True)
            End With
            ' This caption spans the mandatory box's full 1350 width, just as the optional caption
            ' spans its own box.
            Dim pbn2 As New FlexControl With {.Parent = pbn, .Name = "mandatory objective caption", .ActAsLabel = True}
            With pbn2
                .SetEnabled(False)
                .SetFaceOnly()
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                .SetFlexBounds(New Rectangle(0, 0, 1350, 100))
                .SetIconBounds(New Rectangle(15, 15, 70, 70))
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Reading_MandatoryObjective)
                .SetTextOrientation(New Padding(100, 10, 10, 10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)


                .TextID = 144
                .SetMultiLanguage(True)
            End With

            ' The optional box fills the rest of the right column, from y 835 to 1465, and ends
            ' level with the tips box. Its text uses ScaleToFit rather than the mandatory box's
            ' ScaleToFitSingleLine.
            Dim pbn10 As New FlexControl With {.Parent = InfoPanel, .Name = "db optional objectives", .ActAsLabel = True}
            With pbn10
                .SetFaceOnly()
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 233, 146), Color.FromArgb(255, 255, 233, 146))
                .SetEnabled(False)
                .SetFlexBounds(New Rectangle(2145, 835, 1350, 630))
                .SetTextOrientation(New Padding(20, 120, 20, 20), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit, 0.5F)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 10, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 64, 64, 0), Color.FromArgb(255, 64, 64, 0))

                .TextID = 179
                ' These three parameters have the same shape the run block writes: two counts,
                ' then a goal passed through GoalText with "q". The first run overwrites all
                ' three, including the 600000 goal.
                .TextParameters = {"1", "2", TextProvider.GoalText(600000, "q")}
                .SetMultiLanguage(True)
            End With
            Dim pbn3 As New FlexControl With {.Parent = pbn10, .Name = "optional objective caption", .ActAsLabel = True}
            With pbn3
                .SetEnabled(False)
                .SetFaceOnly()
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0))
                .SetFlexBounds(New Rectangle(0, 0, 1350, 100))
                .SetIconBounds(New Rectangle(15, 15, 70, 70))
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Star_Icon)
                .SetTextOrientation(New Padding(100, 10, 10, 10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)


                .TextID = 146
                .SetMultiLanguage(True)
            End With
            ' "lets rock" runs across both columns below them, from y 1565 to 1815. That is 100
            ' under the 1465 bottom of the tips and optional boxes. The run block never changes
            ' its text 180 or its child's text 154.
            Dim pbn4 As New FlexControl With {.Parent = InfoPanel, .Name = "lets rock", .ActAsLabel = True}
            With pbn4
                .SetEnabled(False)
                .SetFaceOnly()
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0))
                .SetFlexBounds(New Rectangle(145, 1565, 3350, 250))
                ' The 80 bottom padding keeps this text off the band from y 170 to 250. The "hit
                ' escape to go back" child fills that band (170 + 80 = 250).
                .SetTextOrientation(New Padding(0, 50, 0, 80), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)


                .TextID = 180
                .SetMultiLanguage(True)
            End With
            ' The child fills the bottom 80 of its parent, from y 170 to 250. Its face is
            ' transparent, so the parent's yellow shows behind it.
            Dim pbn11 As New FlexControl With {.Parent = pbn4, .Name = "hit escape to go back", .ActAsLabel = True}
            With pbn11
                .SetEnabled(False)
                .SetFaceOnly()
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetFlexBounds(New Rectangle(0, 170, 3350, 80))
                .SetTextOrientation(New Padding(5), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)


                .TextID = 154
                .SetMultiLanguage(True)
            End With
            ' ExcControl fills ExcPanel and is built with the other panels, so the run section can
            ' call it without checking for Nothing.
            ExcPanel = New FlexPanel With {.Parent = MainForm, .BackColor = Color.Transparent, .Dock = DockStyle.Fill, .Visible = False, .BackgroundImageLayout = ImageLayout.Stretch}
            ' ExcControl is placed by docking, not by SetFlexBounds like the labels, so it always
            ' takes the whole of ExcPanel. ExcPanel gets no other child in this method.
            ExcControl = New FlexExerciseControl With {.Parent = ExcPanel, .Dock = DockStyle.Fill}

            ' Only the result panel gets a background image during the build. The other two panels
            ' start transparent.
            ExcResultPanel = New FlexPanel With {.Parent = MainForm, .BackColor = Color.Transparent, .Dock = DockStyle.Fill, .Visible = False, .BackgroundImageLayout = ImageLayout.Stretch, .BackgroundImage = My.Resources.Resources.review_success_bg}
            ' db1 is reused for every control on the result panel. Each New only moves the local
            ' reference, and the earlier controls stay on the panel through their Parent. The top
            ' message keeps text 161, which the run block leaves unchanged.
            Dim db1 As New FlexControl With {.Parent = ExcResultPanel, .Name = "db episode message", .ActAsLabel = True}
            With db1
                ' The top message spans 170 to 3670. The eight holders below run left to right
                ' with 60 gaps and end on the same right edge. For example: 170 + 300 + 60 = 530,
                ' 530 + 300 + 60 = 890, and so on, up to 3090 + 580 = 3670.
                .SetFlexBounds(New Rectangle(170, 200, 3500, 170))
                ' Every holder on the result panel repeats this styling: radius 20, a black frame
                ' 2 wide and a white face.
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                .SetEnabled(False)
                .SetFrameWidth(2)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)

                ' This orange (255, 102, 51) is the accent of the whole result panel. The holder
                ' headers use it as their face, and the values, motivation and continue messages
                ' use it as their text colour.
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .TextID = 161
                .SetMultiLanguage(True)

            End With
            ' The eight holders share y 430 to 630. Stage and episode are 300 wide. Exercise time,
            ' quiz time, total objects and tempo are 400 wide. Found objects is 300 wide, and the
            ' objects holder is 580 wide so it reaches 3670.
            db1 = New FlexControl With {.Parent = ExcResultPanel, .Name = "stage holder", .ActAsLabel = True}
            With db1
                .SetFlexBounds(New Rectangle(170, 430, 300, 200))
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                .SetEnabled(False)
                .SetFrameWidth(2)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                ' Each holder header sits inside the 2 frame. For a 300 holder, 2 + 296 + 2 = 300;
                ' for a 400 holder the header is 396 wide. The header is 73 high, so it ends at
                ' 75, where the value below starts.
                Dim db11 = New FlexControl With {.Parent = db1, .Name = "stage label", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    .SetEnabled(False)
                    .SetFlexBounds(New Rectangle(2, 2, 296, 73))
                    ' The 18 corner radius is the holder's 20 radius minus its 2 frame. This lets
                    ' the coloured header follow the inner curve of the frame. Every holder header
                    ' below uses the same pair.
                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                    ' The result header reuses text 136, the same text as the briefing's stage
                    ' label. The episode header likewise reuses 137.
                    .TextID = 136
                    .SetMultiLanguage(True)
                End With

                db11 = New FlexControl With {.Parent = db1, .Name = "db stage no", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    .SetEnabled(False)
                    ' This starts at 75, just below the 2 + 73 header. Its height is 123, so it
                    ' ends at 198, which leaves the 2 frame at the bottom of the 200-high holder.
                    .SetFlexBounds(New Rectangle(2, 75, 296, 123))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 60, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    ' Each run overwrites "28" with CurrentStage as it stands, including 0.
                    .SetText("28")
                End With

            End With
            ' The episode holder starts at 530, which is the stage holder's 170, plus its 300
            ' width, plus a 60 gap.
            db1 = New FlexControl With {.Parent = ExcResultPanel, .Name = "episode holder", .ActAsLabel = True}
            With db1
                .SetFlexBounds(New Rectangle(530, 430, 300, 200))
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                .SetEnabled(False)
                .SetFrameWidth(2)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                Dim db11 = New FlexControl With {.Parent = db1, .Name = "episode label", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    .SetEnabled(False)
                    .SetFlexBounds(New Rectangle(2, 2, 296, 73))
                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                    .TextID = 137
                    .SetMultiLanguage(True)
                End With

                db11 = New FlexControl With {.Parent = db1, .Name = "db episode no", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    .SetEnabled(False)
                    .SetFlexBounds(New Rectangle(2, 75, 296, 123))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 60, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    ' Each run overwrites "9" with CurrentSection.
                    .SetText("9")
                End With

            End With

            ' The two time holders are 400 wide, starting at 890 and at 890 + 400 + 60 = 1350.
            ' This fits values in the "00:00.00" shape written below.
            db1 = New FlexControl With {.Parent = ExcResultPanel, .Name = "exercise time holder", .ActAsLabel = True}
            With db1
                .SetFlexBounds(New Rectangle(890, 430, 400, 200))
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                .SetEnabled(False)
                .SetFrameWidth(2)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                Dim db11 = New FlexControl With {.Parent = db1, .Name = "exercise time label", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    .SetEnabled(False)
                    .SetFlexBounds(New Rectangle(2, 2, 396, 73))
                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                    .TextID = 244
                    .SetMultiLanguage(True)
                End With

                db11 = New FlexControl With {.Parent = db1, .Name = "db exercise time", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    .SetEnabled(False)
                    .SetFlexBounds(New Rectangle(2, 75, 396, 123))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 60, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    ' Each run overwrites this with TotalExcerciseTime * 1000 passed through
                    ' GoalText with "t".
                    .SetText("00:00.00")
                End With

            End With

            ' The quiz time holder starts at 890 + 400 + 60 = 1350.
            db1 = New FlexControl With {.Parent = ExcResultPanel, .Name = "quiz time holder", .ActAsLabel = True}
            With db1
                .SetFlexBounds(New Rectangle(1350, 430, 400, 200))
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                .SetEnabled(False)
                .SetFrameWidth(2)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                Dim db11 = New FlexControl With {.Parent = db1, .Name = "quiz time label", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    .SetEnabled(False)
                    .SetFlexBounds(New Rectangle(2, 2, 396, 73))
                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                    .TextID = 164
                    .SetMultiLanguage(True)
                End With

                db11 = New FlexControl With {.Parent = db1, .Name = "db quiz time", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    .SetEnabled(False)
                    .SetFlexBounds(New Rectangle(2, 75, 396, 123))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 60, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    ' Each run overwrites this with the quiz timer's elapsed milliseconds passed
                    ' through GoalText with "t".
                    .SetText("00:33.00")
                End With

            End With

            ' Found objects starts at 1350 + 400 + 60 = 1810 and returns to the 300 width.
            db1 = New FlexControl With {.Parent = ExcResultPanel, .Name = "found objects holder", .ActAsLabel = True}
            With db1
                .SetFlexBounds(New Rectangle(1810, 430, 300, 200))
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                .SetEnabled(False)
                .SetFrameWidth(2)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                Dim db11 = New FlexControl With {.Parent = db1, .Name = "found objects label", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    .SetEnabled(False)
                    .SetFlexBounds(New Rectangle(2, 2, 296, 73))
                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                    .TextID = 184
                    .SetMultiLanguage(True)
                End With

                db11 = New FlexControl With {.Parent = db1, .Name = "db found objects", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    .SetFlexBounds(New Rectangle(2, 75, 296, 123))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                    .SetEnabled(False)
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 60, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetText("10")
                End With

            End With

            ' Total objects starts at 1810 + 300 + 60 = 2170. Its header is named "total objects",
            ' without the " label" ending the other headers use. The run block looks up only "db
            ' total objects", so that header name is never read.
            db1 = New FlexControl With {.Parent = ExcResultPanel, .Name = "total objects holder", .ActAsLabel = True}
            With db1
                .SetFlexBounds(New Rectangle(2170, 430, 400, 200))
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                .SetEnabled(False)
                .SetFrameWidth(2)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                Dim db11 = New FlexControl With {.Parent = db1, .Name = "total objects", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    .SetEnabled(False)
                    .SetFlexBounds(New Rectangle(2, 2, 396, 73))
                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                    .TextID = 185
                    .SetMultiLanguage(True)
                End With

                db11 = New FlexControl With {.Parent = db1, .Name = "db total objects", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    .SetEnabled(False)
                    .SetFlexBounds(New Rectangle(2, 75, 396, 123))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    ' The values in the total, tempo and objects holders use font 50. The stage,
                    ' episode, time and found values use 60.
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 50, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    ' Each run overwrites "315" with TotalObjectCount grouped by "#,##0".
                    .SetText("315")
                End With

            End With

            ' Tempo starts at 2170 + 400 + 60 = 2630.
            db1 = New FlexControl With {.Parent = ExcResultPanel, .Name = "tempo holder", .ActAsLabel = True}
            With db1
                .SetFlexBounds(New Rectangle(2630, 430, 400, 200))
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                .SetEnabled(False)
                .SetFrameWidth(2)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                Dim db11 = New FlexControl With {.Parent = db1, .Name = "tempo label", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    .SetFlexBounds(New Rectangle(2, 2, 396, 73))
                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetEnabled(False)
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                    .TextID = 186
                    .SetMultiLanguage(True)
                End With

                db11 = New FlexControl With {.Parent = db1, .Name = "db tempo", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    ' The tempo value is 73 high here instead of 123. That frees the band from 148
                    ' to 198 for the unit label at 645.
                    .SetFlexBounds(New Rectangle(2, 75, 396, 73))
                    .SetEnabled(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                    ' Padding here is 0, against 10 in the other values. This gives the number the
                    ' full 396 by 73 area it has left after sharing the holder with its unit
                    ' label.
                    .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 50, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetText("100")
                End With
                ' The unit label takes text 187, the same text the briefing appends after the BPM
                ' value. It is aligned right and to the bottom, so the unit sits in the holder's
                ' lower right under the number.
                db11 = New FlexControl With {.Parent = db1, .Name = "tempo unit label", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    .SetFlexBounds(New Rectangle(2, 148, 396, 50))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                    .SetEnabled(False)
                    .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Bottom, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))

                    .TextID = 187
                    .SetMultiLanguage(True)
                End With
            End With

            ' The objects holder starts at 2630 + 400 + 60 = 3090 and is 580 wide, so it ends at
            ' 3670, the top message's right edge. Its header and value are 576 wide inside the 2
            ' frame.
            db1 = New FlexControl With {.Parent = ExcResultPanel, .Name = "objects holder", .ActAsLabel = True}
            With db1
                .SetFlexBounds(New Rectangle(3090, 430, 580, 200))
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                .SetEnabled(False)
                .SetFrameWidth(2)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                Dim db11 = New FlexControl With {.Parent = db1, .Name = "objects label", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    .SetEnabled(False)
                    .SetFlexBounds(New Rectangle(2, 2, 576, 73))
                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                    .TextID = 188
                    .SetMultiLanguage(True)
                End With

                db11 = New FlexControl With {.Parent = db1, .Name = "db objects", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    .SetEnabled(False)
                    .SetFlexBounds(New Rectangle(2, 75, 576, 123))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 50, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))

                    .TextID = 189
                    ' Text 189 takes two parameters. Each run overwrites these zeros with
                    ' ObjectCount and ColourCount.
                    .TextParameters = {"0", "0"}
                    .SetMultiLanguage(True)
                End With
            End With

            ' The stars are named oo1 to oo5, but that is not their left-to-right order. oo5 is at
            ' 1505, oo1 to oo3 sit side by side at 1825, 1915 and 2005, and oo4 is at 2325. That
            ' puts the outer two 320 from the middle group on each side.
            db1 = New FlexControl With {.Parent = ExcResultPanel, .Name = "db star oo1", .ActAsLabel = True}
            With db1
                .SetEnabled(False)
                .SetFaceOnly()
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                ' Each star is 90 square, and its icon fills all of it. The stars sit at y 630 to
                ' 720, directly under the holders' bottom edge at 630 and above the mandatory
                ' holder at 798.
                .SetFlexBounds(New Rectangle(1825, 630, 90, 90))
                .SetIconBounds(New Rectangle(0, 0, 90, 90))
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_Off_Icon)
            End With
            db1 = New FlexControl With {.Parent = ExcResultPanel, .Name = "db star oo2", .ActAsLabel = True}
            With db1
                .SetEnabled(False)
                .SetFaceOnly()
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetFlexBounds(New Rectangle(1915, 630, 90, 90))
                .SetIconBounds(New Rectangle(0, 0, 90, 90))
                ' Only oo2 and oo3 are built with the "on" star icon. oo1, oo4 and oo5 are built
                ' with the "off" icon.
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_On_Icon)
            End With
            db1 = New FlexControl With {.Parent = ExcResultPanel, .Name = "db star oo3", .ActAsLabel = True}
            With db1
                .SetFaceOnly()
                .SetEnabled(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetFlexBounds(New Rectangle(2005, 630, 90, 90))
                .SetIconBounds(New Rectangle(0, 0, 90, 90))
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_On_Icon)
            End With
            db1 = New FlexControl With {.Parent = ExcResultPanel, .Name = "db star oo4", .ActAsLabel = True}
            With db1
                .SetEnabled(False)
                .SetFaceOnly()
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetFlexBounds(New Rectangle(2325, 630, 90, 90))
                .SetIconBounds(New Rectangle(0, 0, 90, 90))
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_Off_Icon)
            End With
            db1 = New FlexControl With {.Parent = ExcResultPanel, .Name = "db star oo5", .ActAsLabel = True}
            With db1
                .SetEnabled(False)
                .SetFaceOnly()
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                ' oo5 at 1505 ends at 1595, which is 230 before oo1 at 1825. oo4 at 2325 starts
                ' 230 after oo3 ends at 2095, so the two outer stars stand at equal gaps from the
                ' middle group.
                .SetFlexBounds(New Rectangle(1505, 630, 90, 90))
                .SetIconBounds(New Rectangle(0, 0, 90, 90))
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_Off_Icon)
            End With

            ' The 210 height holds two 103 rows inside the 2 frame: 2 + 103 + 103 + 2 = 210.
            db1 = New FlexControl With {.Parent = ExcResultPanel, .Name = "mandatory holder", .ActAsLabel = True}
            With db1
                ' This box spans 968 to 2872, so its centre is 1920. That is also the centre of
                ' the 170 to 3670 message above. The optional box at 797 uses the same x and
                ' width.
                .SetFlexBounds(New Rectangle(968, 798, 1904, 210))
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                .SetEnabled(False)
                .SetFrameWidth(2)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                Dim db11 = New FlexControl With {.Parent = db1, .Name = "mandatory label", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    .SetEnabled(False)
                    ' The header is 1904 - 4 = 1900 wide inside the frame, with the same 18-radius
                    ' top corners as the smaller headers.
                    .SetFlexBounds(New Rectangle(2, 2, 1900, 103))
                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))

                    ' The 83 icon at offset 10 fills the 103 header with 10 on each side: 10 + 83
                    ' + 10 = 103. The 100 left padding starts the text just after the icon ends at
                    ' 93.
                    .SetIconBounds(New Rectangle(10, 10, 83, 83))
                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Reading_MandatoryObjective)
                    .SetTextOrientation(New Padding(100, 10, 10, 10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                    .TextID = 144
                    .SetMultiLanguage(True)
                End With
                db11 = New FlexControl With {.Parent = db1, .Name = "mandatory objective", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    ' The mandatory and optional rows put their 83 and 84 icons near the right end
                    ' of the 1900 width (1797 and 1796). That keeps them clear of text that starts
                    ' at the 20 left padding.
                    .SetFlexBounds(New Rectangle(2, 103, 1900, 103))
                    .SetEnabled(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                    .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    ' This row reuses text 178, the same text as the briefing's mandatory box. The
                    ' run block gives both the same ObjectCount / 4 parameter.
                    .TextID = 178
                    .SetMultiLanguage(True)
                    ' The check icon ends at 1797 + 83 = 1880, which is 20 before the row's 1900
                    ' width. That matches the 20 text padding on the left.
                    .SetIconBounds(New Rectangle(1797, 10, 83, 83))
                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Check_Icon)
                End With
            End With

            db1 = New FlexControl With {.Parent = ExcResultPanel, .Name = "optional holder", .ActAsLabel = True}
            With db1
                ' The optional holder runs from y 1138 to 1772. It starts 130 below the mandatory
                ' holder's bottom at 1008 and uses the same x and width.
                .SetFlexBounds(New Rectangle(968, 1138, 1904, 634))
                .SetRadius(New RadiusClass(20, 20, 20, 20))
                .SetEnabled(False)
                .SetFrameWidth(2)
                .SetFrameChromeEffect(False)
                .SetLensEffect(False)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)

                Dim db11 = New FlexControl With {.Parent = db1, .Name = "optional label", .ActAsLabel = True}
                With db11
                    .SetFaceOnly()
                    .SetFlexBounds(New Rectangle(2, 2, 1900, 103))
                    .SetEnabled(False)
                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))

                    .SetIconBounds(New Rectangle(10, 10, 83, 83))
                    ' Star_Icon here matches the briefing's optional caption, and
                    ' Reading_MandatoryObjective above matches the briefing's mandatory caption.
                    ' Each heading keeps the same icon on both screens.
                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Star_Icon)
                    .SetTextOrientation(New Padding(100, 10, 10, 10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                    .TextID = 146
                    .SetMultiLanguage(True)
                End With
                ' This only gives the rows text while the panel is being built. Each run replaces
                ' it with lines from text 179 at 923.
                LineArr = TextProvider.GetParameteredText(145, New String() {TextProvider.GoalText(60000, "r"), TextProvider.GoalText(70000, "q")}).Split({vbCrLf}, StringSplitOptions.None)
                ' There are exactly five rows, named "db optional objective 1" to "db optional
                ' objective 5". The fill loop at 924 looks them up by those names. Row k starts at
                ' y = 106 + k * 106 and is 104 high. For k = 4 that gives y 530 and a bottom edge
                ' of 634, which is exactly the holder height, so a sixth row would fall outside
                ' the holder.
                For k = 0 To 4
                    ' In VB, "+" binds tighter than "&", so k + 1 is added before the text is
                    ' joined; k = 0 gives "db optional objective 1". The run block builds the
                    ' lookup names the same way.
                    db11 = New FlexControl With {.Parent = db1, .Name = "db optional objective " & k + 1, .ActAsLabel = True}
                    With db11
                        .SetEnabled(False)
                        .SetFaceOnly()
                        .SetFlexBounds(New Rectangle(2, 106 + k * 106, 1900, 104))
                        .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                        .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                        .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
                        .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                        ' LineArr comes from text 145 with two GoalText values, split on CRLF with
                        ' empty entries kept. Text 145 must yield at least five lines, or
                        ' LineArr(k) fails at the first missing row.
                        .SetText(LineArr(k))
                        ' The 84 cross icon ends at 1796 + 84 = 1880, the same right edge as the
                        ' mandatory row's check icon.
                        .SetIconBounds(New Rectangle(1796, 10, 84, 84))
                        .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Cross_Icon)
                    End With
                Next
            End With

            db1 = New FlexControl With {.Parent = ExcResultPanel, .Name = "db motivation message", .ActAsLabel = True}
            With db1
                ' The motivation and continue messages span x 80 to 3760, centred on 1920 like the
                ' top message. They stack from y 1770 to 2080, and 1770 + 220 = 1990 is where the
                ' continue message starts.
                .SetFlexBounds(New Rectangle(80, 1770, 3680, 220))
                .SetFaceOnly()
                .SetEnabled(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                ' Only the first CRLF-separated line of text 170 is used. Any later lines are
                ' dropped.
                .SetText(TextProvider.GetParameteredText(170, Nothing).Split(vbCrLf)(0))
            End With
            db1 = New FlexControl With {.Parent = ExcResultPanel, .Name = "continue message", .ActAsLabel = True}
            With db1
                ' The continue message uses text 171, the same text shown by the certificate
                ' panel's lower caption bar. The run block does not change it.
                .SetFlexBounds(New Rectangle(80, 1990, 3680, 90))
                .SetFaceOnly()
                .SetEnabled(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                .TextID = 171

                .SetMultiLanguage(True)
            End With
        End If
        ' Everything below runs on every call, so values from an earlier exercise are overwritten
        ' here. The text and parameters set during the build only show until the first run.
        If CreateOnly = False Then
            ' This runs before any ExcControl value below is read, so counts, times and goals are
            ' taken after it.
            ExcControl.InitializeObjects()
            ' db is reused for every lookup below. Each control is fetched, changed and sent
            ' ApplyChanges before db is pointed at the next one, so that call must stay ahead of
            ' the reassignment.
            Dim db As FlexControl
            ' Controls are fetched by their Name strings, even those nested below the panel.
            ' Renaming any control created above, or giving two controls on one panel the same
            ' name, breaks these lookups. "db stage no" and "db episode no" exist on both panels;
            ' which one is meant depends on the panel they are fetched from.
            db = ExcInfoPanel("db stage no")
            ' Stage 0 shows "-" on the briefing badges. The result panel at 902 writes
            ' CurrentStage as it is, without this check.
            If CurrentStage = 0 Then
                ' This "-" replaces the "28" written during the build whenever CurrentStage is 0.
                db.SetText("-")
            Else
                ' CurrentStage is handed to SetText as it is, with no format applied.
                db.SetText(CurrentStage)
            End If
            db.ApplyChanges()
            db = ExcInfoPanel("db episode no")
            ' This tests CurrentStage, not CurrentSection. So when the stage is 0, the episode
            ' badge shows "-" too, whatever CurrentSection holds.
            If CurrentStage = 0 Then
                db.SetText("-")
            Else
                db.SetText(CurrentSection)
            End If
            db.ApplyChanges()
            ' The lookup uses the spelling "db excercise type" from the build, and the two strings
            ' must stay identical.
            db = ExcInfoPanel("db excercise type")
            ' The briefing's type label takes its text id from the exercise control instead of the
            ' 173 set during the build.
            db.TextID = ExcControl.TextID
            db.ApplyChanges()
            db = ExcInfoPanel("db bpm")
            ' The BPM value and text 187 are joined with one space, so with BPM 120 the label
            ' reads "120 " followed by text 187. The result panel shows BPM and text 187 in
            ' separate controls instead.
            db.SetText(ExcControl.BPM & " " & TextProvider.GetParameteredText(187, Nothing))
            db.ApplyChanges()
            db = ExcInfoPanel("db timing")
            ' The "#,##0" format adds group separators and drops decimals. For example, 90 gives
            ' "90" and 1234 gives "1,234". The separator character follows the current culture.
            db.TextParameters = {ExcControl.TotalExcerciseTime.ToString("#,##0")}
            db.ApplyChanges()
            db = ExcInfoPanel("db object variations")
            ' ObjectCount goes in with no "#,##0" format, unlike the timing value above.
            db.TextParameters = {ExcControl.ObjectCount}
            db.ApplyChanges()
            db = ExcInfoPanel("db mandatory objective")
            ' One quarter of ObjectCount, worked out with floating "/". For example, 20 objects
            ' give 5. The same expression fills the result screen's "mandatory objective" at 921,
            ' so the two screens state the same number.
            db.TextParameters = {ExcControl.ObjectCount / 4}
            db.ApplyChanges()
            db = ExcInfoPanel("db optional objectives")
            ' The three values fill text 179. The "/" here is floating division, so with
            ' ObjectCount 20 the first two are 20 / 4 * 2 = 10 and 20 / 4 * 3 = 15. The mandatory
            ' count at 896 gives 20 / 4 = 5, so the goals grow as a quarter, a half and three
            ' quarters of the objects. The third value is the quiz goal passed through GoalText
            ' with the "q" format.
            db.TextParameters = {ExcControl.ObjectCount / 4 * 2, ExcControl.ObjectCount / 4 * 3, TextProvider.GoalText(ExcControl.QuizGoal, "q")}
            db.ApplyChanges()
            db = ExcResultPanel("db stage no")
            db.SetText(CurrentStage)
            db.ApplyChanges()
            db = ExcResultPanel("db episode no")
            db.SetText(CurrentSection)
            db.ApplyChanges()
            db = ExcResultPanel("db exercise time")
            ' TotalExcerciseTime is scaled by 1000 so GoalText gets the same unit as the quiz time
            ' at 911, which passes a TimeSpan's TotalMilliseconds. For example, 90 becomes 90000
            ' before it is formatted with "t".
            db.SetText(TextProvider.GoalText(ExcControl.TotalExcerciseTime * 1000, "t"))
            db.ApplyChanges()
            db = ExcResultPanel("db quiz time")
            ' The elapsed time is read once, when this line runs after InitializeObjects. The
            ' label keeps that value until StartAhobExercise runs again.
            db.SetText(TextProvider.GoalText(ExcControl.QuizTimer.TimeElapsed.TotalMilliseconds, "t"))
            db.ApplyChanges()
            db = ExcResultPanel("db total objects")
            ' This uses the same "#,##0" grouping, so for example 1315 objects show as "1,315".
            db.SetText(ExcControl.TotalObjectCount.ToString("#,##0"))
            db.ApplyChanges()
            db = ExcResultPanel("db tempo")
            ' Tempo shows the bare BPM, and the separate tempo unit label supplies the unit.
            db.SetText(ExcControl.BPM)
            db.ApplyChanges()
            db = ExcResultPanel("db objects")
            ' ObjectCount and ColourCount fill the two slots of text 189, in that order.
            db.TextParameters = {ExcControl.ObjectCount, ExcControl.ColourCount}
            db.ApplyChanges()
            db = ExcResultPanel("mandatory objective")
            db.TextParameters = {ExcControl.ObjectCount / 4}
            db.ApplyChanges()
            ' LineArr is rebuilt from text 179 with the three values the briefing's optional box
            ' receives. GoalText is called again here with the same QuizGoal and "q" format,
            ' rather than reusing the earlier result.
            LineArr = TextProvider.GetParameteredText(179, New String() {ExcControl.ObjectCount / 4 * 2, ExcControl.ObjectCount / 4 * 3, TextProvider.GoalText(ExcControl.QuizGoal, "q")}).Split({vbCrLf}, StringSplitOptions.None)
            ' Each of the five result rows takes one line of the multi-line text 179, split on
            ' CRLF. The text must hold at least five lines, or LineArr(k) fails for the missing
            ' ones. It is the same text and the same three values as the briefing's optional box,
            ' so both screens list the optional objectives line for line.
            For k = 0 To 4
                ' The name is built with the same k + 1 rule as the build loop, so k from 0 to 4
                ' reaches rows 1 to 5.
                db = ExcResultPanel("db optional objective " & k + 1)
                ' Only LineArr(0) to LineArr(4) are shown, so any lines of text 179 past the fifth
                ' are ignored.
                db.SetText(LineArr(k))
                db.ApplyChanges()
            Next
            ' This is the only place that makes a panel visible. All three were created with
            ' Visible False.
            SwitchTo(ExcInfoPanel)
        End If
    End Sub


End Module
