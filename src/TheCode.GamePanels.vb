Partial Module TheCode

    ''' <summary>
    ''' Builds four full-window panels on MainForm: briefing, live score board, hall of fame and
    ''' end-of-episode results. Each is docked Fill and starts hidden. Bounds are laid out on a 3840
    ''' by 2160 area; the score board column spans x 2520 to 3840 and y 0 to 2160. Some control
    ''' names repeat across panels (db stage no, db episode no, mandatory objective), so any lookup
    ''' by Name has to start from the right panel.
    ''' </summary>
    Private Sub CreateGamePanels()
        ' C holds the current outer container and E its current child, and both are reassigned
        ' block by block. A control joins whatever C or E holds at the moment its Parent is set,
        ' so children must be created before the variable moves on. Reassigning drops only the
        ' local reference; the control stays in its parent's tree.
        Dim C As FlexControl
        Dim E As FlexControl
        ' O receives the pieces of dictionary message 195, split on vbNewLine, and is used only by
        ' the results panel's optional objective rows. That loop reads O(0) to O(4), so the
        ' message must split into at least five pieces in the language current at build time. A
        ' shorter text makes O(I) raise IndexOutOfRangeException, and the rows built before that
        ' point stay attached to the optional holder.
        Dim O As String()

        ' Each panel is created hidden, and its caller decides which one is shown.
        GameInfoPanel = New FlexPanel
        ' The four panel blocks share the same five settings. All four dock Fill on MainForm and
        ' so cover one client area, and Visible False keeps them from stacking on screen. Besides
        ' the panels, only ScoreControl, ComboControl, GameRankControl and the ten GameRanks
        ' buttons go into fields. Every other control here is reached only through its parent's
        ' tree by Name. The method adds controls and removes none, so each call builds a complete
        ' new set under MainForm.
        With GameInfoPanel
            .Parent = MainForm
            .BackColor = Color.Transparent
            .Dock = DockStyle.Fill
            .Visible = False
            .BackgroundImageLayout = ImageLayout.Stretch
        End With

        ' Outer card with a 100 margin on every side: 100 + 3640 + 100 = 3840 and 100 + 1960 + 100
        ' = 2160. Its children keep 145 from its edges and 100 between blocks. The header runs 145
        ' to 395, the tips and objectives start at 495, and the footer runs 1565 to 1815, where
        ' 1960 - 1815 = 145.
        C = New FlexControl With {.Parent = GameInfoPanel, .Name = "info panel", .ActAsLabel = True}
        ' The card's 40-wide frame uses the same yellow as the header's inner ellipse and caption
        ' rectangle. Its four 100 corner radii round all corners, unlike the square header inside
        ' it. Like most controls in this method it is a disabled label. The ten hall of fame radio
        ' buttons and the two custom controls, the combo timer and the ranking grid, are the only
        ' ones left without SetEnabled(False) and ActAsLabel.
        With C
            .SetFrameWidth(40)
            .SetFrameBedWidth(0)
            ' The start and end colours are equal, so the frame is flat. Almost every gradient
            ' call in this method passes an equal pair. The score content holder's frame and the
            ' db score face are the only two that pass different colours.
            .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 246, 188, 1), Color.FromArgb(255, 246, 188, 1))
            .SetFaceBedWidth(5)
            .SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .SetRadius(New RadiusClass(100, 100, 100, 100))
            ' Bounds are set after the frame and radius here, while many later blocks set bounds
            ' first. Nothing in this method depends on which comes first.
            .SetFlexBounds(New Rectangle(100, 100, 3640, 1960))
            .SetEnabled(False)
            .SetFrameChromeEffect(False)
            .SetLensEffect(False)
        End With

        E = New FlexControl With {.Parent = C, .Name = "header info panel", .ActAsLabel = True}
        With E
            ' The header spans the card's inner width: 145 + 3350 + 145 = 3640. The caption,
            ' labels, badges and game type below are placed in this header's own coordinates, from
            ' 0 to 3350 across and 0 to 250 down.
            .SetFlexBounds(New Rectangle(145, 145, 3350, 250))
            .SetFrameWidth(0)
            .SetFrameBedWidth(0)
            .SetFaceBedWidth(0)
            ' This grey face is the same colour as the stage and episode badge faces. Where the
            ' three background vectors leave it uncovered, past x 2315, the header shows plain
            ' grey behind the game type text.
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 214, 212, 210), Color.FromArgb(255, 214, 212, 210))
            .SetEnabled(False)
            ' All four radii are 0, so the header is square even though its card is rounded with
            ' radius 100.
            .SetRadius(New RadiusClass(0, 0, 0, 0))
            .SetLensEffect(False)
            ' The dark ellipse starts above the header (y from -505), so only its lower arc falls
            ' inside the 250-high strip. Its centre is at (1315 + 500, -505 + 500) = (1815, -5).
            .BgVectors.Add(New VectorClass With {
                           .Brush = New SolidBrush(Color.FromArgb(255, 80, 74, 58)),
                           .VectorType = VectorClass.VectorTypeEnum.Ellipse,
                           .Points = {New Point(1315, -505), New Point(1000, 1000)}
                           })
            ' This ellipse sits 20 in from the dark one on every side: 1335 = 1315 + 20 and 960 =
            ' 1000 - 40. It is added after the dark one, so a 20-wide dark ring is left around it.
            .BgVectors.Add(New VectorClass With {
                           .Brush = New SolidBrush(Color.FromArgb(255, 246, 188, 1)),
                           .VectorType = VectorClass.VectorTypeEnum.Ellipse,
                           .Points = {New Point(1335, -485), New Point(960, 960)}
                           })
            ' The yellow rectangle matches the 2000 by 250 caption area and covers the left part
            ' of both ellipses. The ring therefore shows only where the ellipses stretch past x
            ' 2000, up to 1315 + 1000 = 2315.
            .BgVectors.Add(New VectorClass With {
                           .Brush = New SolidBrush(Color.FromArgb(255, 246, 188, 1)),
                           .VectorType = VectorClass.VectorTypeEnum.Rectangle,
                           .Points = {New Point(0, 0), New Point(2000, 250)}
                           })
        End With

        ' "With New FlexControl" keeps no variable, so the caption exists only as a child of the
        ' header E holds at this moment. Anything that needs it later must search the header's
        ' children for the name "caption". Setting Parent first attaches it before the other
        ' settings are applied.
        With New FlexControl
            .Parent = E
            .Name = "caption"
            .ActAsLabel = True
            ' The caption's bounds match the header's yellow background rectangle exactly (0, 0,
            ' 2000, 250). With a transparent face, that rectangle shows through as the caption's
            ' background.
            .SetFlexBounds(New Rectangle(0, 0, 2000, 250))
            .SetFrameWidth(0)
            .SetFrameBedWidth(0)
            .SetFaceBedWidth(0)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            ' Padding 50 on every side leaves a 1900 by 150 text area inside the 2000 by 250
            ' caption. Single-line fit scaling is used by almost every text control in this
            ' method. Only the db game type, db tips and optional objectives boxes use ScaleToFit
            ' instead.
            .SetTextOrientation(New Padding(50), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
            .SetLensEffect(False)
            .SetEnabled(False)
            ' With SetMultiLanguage(True) the caption comes from the text table by TextID.
            ' Controls filled with SetText keep their literal string.
            .TextID = 192
            ' In every block of this method TextID is assigned before SetMultiLanguage(True). The
            ' caption then follows the text table entry chosen by that ID.
            .SetMultiLanguage(True)
        End With

        With New FlexControl
            .Parent = E
            .Name = "db stage label"
            .ActAsLabel = True
            ' The stage label (top 140) and the episode label (the 110 below it) stack in the
            ' 250-high header. They sit between the caption, which ends at 2000, and the badges at
            ' 2215 to 2340.
            .SetFlexBounds(New Rectangle(2000, 0, 220, 140))
            .SetFaceOnly()
            ' Right alignment pushes the label text toward the badges on its right. Padding 10
            ' keeps it 10 from the label's right edge at 2220.
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            ' Text 136 is also the label of the results panel's stage box, and 137 is the label of
            ' its episode box. Changing either entry changes the caption in both panels.
            .TextID = 136
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            .SetMultiLanguage(True)
            .SetEnabled(False)
        End With

        With New FlexControl
            .Parent = E
            .Name = "db episode label"
            .ActAsLabel = True
            ' The episode label is 205 wide and ends at 2205, 10 before its badge at 2215. The
            ' stage label ends at 2220, 10 before its badge at 2230, so each label keeps the same
            ' 10 gap to its badge.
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

        With New FlexControl
            .Parent = E
            .Name = "db stage no"
            .ActAsLabel = True
            ' The badge sits 15 from the top and is 110 high, so 15 + 110 + 15 = 140 centres it in
            ' the stage label's 140-high row.
            .SetFlexBounds(New Rectangle(2230, 15, 110, 110))
            ' Radius 55 is half the 110 size, which makes the badge a circle. The episode badge
            ' below uses 45 for its 90 size.
            .SetRadius(New RadiusClass(55, 55, 55, 55))
            .SetFrameWidth(5)
            .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .SetFrameChromeEffect(False)
            .SetLensEffect(False)
            .SetFrameBedWidth(0)
            .SetFaceBedWidth(0)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 214, 212, 210), Color.FromArgb(255, 214, 212, 210))
            ' "28" is a literal set through SetText without SetMultiLanguage, so it stays until
            ' SetText is called again. The results panel's stage box starts with the same literal.
            ' Its control carries the same name, db stage no.
            .SetText("28")
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 42, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
            .SetFrameBedWidth(0)
            .SetEnabled(False)
        End With

        With New FlexControl
            .Parent = E
            .Name = "db episode no"
            .ActAsLabel = True
            ' y 150 is 10 below the row boundary at 140, and 150 + 90 = 240 leaves 10 to the
            ' header's bottom at 250. That centres the 90 badge in the 110-high episode row. Its
            ' centre x is 2215 + 45 = 2260, left of the stage badge's 2230 + 55 = 2285.
            .SetFlexBounds(New Rectangle(2215, 150, 90, 90))
            .SetRadius(New RadiusClass(45, 45, 45, 45))
            .SetFrameWidth(5)
            .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .SetFrameChromeEffect(False)
            .SetLensEffect(False)
            .SetFrameBedWidth(0)
            .SetFaceBedWidth(0)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 214, 212, 210), Color.FromArgb(255, 214, 212, 210))
            ' "1" is a literal start value. The results panel's control of the same name, db
            ' episode no, starts with "9" instead.
            .SetText("1")
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
            .SetFrameBedWidth(0)
            .SetEnabled(False)
        End With

        With New FlexControl
            .Parent = E
            .Name = "db game type"
            .ActAsLabel = True
            ' Game type starts 10 after the stage badge (2230 + 110 = 2340) and ends exactly at
            ' the header's 3350 width.
            .SetFlexBounds(New Rectangle(2350, 0, 1000, 250))
            .SetFaceOnly()
            ' This is one of the three controls that use ScaleToFit rather than single-line fit.
            ' The 1000 by 250 area with padding 10 leaves 980 by 230 for the game type text.
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit, 0)
            .TextID = 129
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 32, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            .SetMultiLanguage(True)
            .SetEnabled(False)
        End With

        ' The tips box spans 145 to 2045 across and 495 to 1465 down. A 100 gap separates it from
        ' the objectives column at 2145. Its bottom at 1465 is shared with the optional objectives
        ' box, and the footer starts 100 below it.
        E = New FlexControl With {.Parent = C, .Name = "db tips", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            ' The light blue face pairs with the stronger blue of the tips caption laid over its
            ' top, and the dark blue text is drawn on this face.
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 195, 215, 255), Color.FromArgb(255, 195, 215, 255))
            .SetEnabled(False)
            .SetFlexBounds(New Rectangle(145, 495, 1900, 970))
            ' Top padding 120 keeps the text clear of the 100-high caption child laid over the top
            ' of this box.
            .SetTextOrientation(New Padding(20, 120, 20, 20), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit, 1)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 0, 0, 64), Color.FromArgb(255, 0, 0, 64))
            .TextID = 193
            .SetMultiLanguage(True)
        End With

        ' The caption has the same 1900 width as the tips box and covers its top 100. This is why
        ' the box's text is padded 120 from the top.
        With New FlexControl
            .Parent = E
            .Name = "tips caption"
            .ActAsLabel = True
            .SetEnabled(False)
            .SetFaceOnly()
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 102, 153, 255), Color.FromArgb(255, 102, 153, 255))
            .SetFlexBounds(New Rectangle(0, 0, 1900, 100))
            ' The icon at 15 to 85 fits the 100-high caption, and the 100 left text padding starts
            ' the caption text just after it.
            .SetIconBounds(New Rectangle(15, 15, 70, 70))
            ' Each caption in this panel pairs its own icon with a coloured strip: reading tips
            ' here, mandatory objective and star further on. The results panel reuses the
            ' mandatory objective and star icons for its own objective labels.
            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Reading_Tips)
            .SetTextOrientation(New Padding(100, 10, 10, 10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .TextID = 141
            .SetMultiLanguage(True)
        End With

        ' "mandatory objective" is also the name of a row in the results panel's mandatory holder,
        ' and both show text 194. A search by this name must start from GameInfoPanel or
        ' GameResultPanel to get the intended one.
        E = New FlexControl With {.Parent = C, .Name = "mandatory objective", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 167, 201), Color.FromArgb(255, 255, 167, 201))
            .SetEnabled(False)
            ' 2145 + 1350 = 3495, the header's right edge. 495 + 240 = 735, and a 100 gap leads to
            ' the optional objectives box at 835.
            .SetFlexBounds(New Rectangle(2145, 495, 1350, 240))
            ' Top padding 110 clears the 100-high caption child.
            .SetTextOrientation(New Padding(50, 110, 10, 10), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            ' The body font is 10 against 36 for its caption. The single-line fit scaling chosen
            ' above decides the drawn size inside the 1290 by 120 text area: 1350 - 50 - 10 wide
            ' and 240 - 110 - 10 high.
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 10, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .TextID = 194
            .SetMultiLanguage(True)
        End With

        With New FlexControl
            .Parent = E
            .Name = "mandatory objective caption"
            .ActAsLabel = True
            .SetEnabled(False)
            .SetFaceOnly()
            ' The caption uses a strong pink over the lighter pink of the box it heads, the same
            ' pairing of strong over light that the tips block uses in blue.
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

        'optional objectives
        E = New FlexControl With {.Parent = C, .Name = "optional objectives", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 233, 146), Color.FromArgb(255, 255, 233, 146))
            .SetEnabled(False)
            .SetFlexBounds(New Rectangle(2145, 835, 1350, 630))
            ' The last argument is 0.5 here, 1 for the tips box and 0 for every other call in this
            ' method.
            .SetTextOrientation(New Padding(20, 120, 20, 20), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit, 0.5)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 10, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 64, 64, 0), Color.FromArgb(255, 64, 64, 0))
            .TextID = 195
            .SetMultiLanguage(True)
        End With

        ' The caption is 1350 wide and 100 high, matching its box's width. The 120 top padding of
        ' the optional objectives text keeps the body clear of it.
        With New FlexControl
            .Parent = E
            .Name = "optional objective caption"
            .ActAsLabel = True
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

        ' The footer spans the header's width and starts 100 below the tips and objectives at
        ' 1465. 1565 + 250 = 1815, which leaves 145 to the card's inner bottom at 1960.
        E = New FlexControl With {.Parent = C, .Name = "enjoy reading", .ActAsLabel = True}
        ' SetEnabled is called before the With block here, unlike the other footer settings. The
        ' result is the same disabled label.
        E.SetEnabled(False)
        With E
            .SetFaceOnly()
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0))
            .SetFlexBounds(New Rectangle(145, 1565, 3350, 250))
            ' Bottom padding 80 keeps this text above the 80-high escape hint, which occupies y
            ' 170 to 250 of this 250-high strip.
            .SetTextOrientation(New Padding(0, 50, 0, 80), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .TextID = 196
            .SetMultiLanguage(True)
        End With

        ' The hint runs the full 3350 width of the footer along its bottom strip: 170 + 80 = 250.
        ' Its transparent face lets the footer's yellow show behind the white text.
        With New FlexControl
            .Parent = E
            .Name = "hit escape to go back"
            .ActAsLabel = True
            .SetEnabled(False)
            .SetFaceOnly()
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            ' This is the only child of the footer. The footer's 80 bottom padding is sized to
            ' exactly this strip.
            .SetFlexBounds(New Rectangle(0, 170, 3350, 80))
            .SetTextOrientation(New Padding(5), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .TextID = 154
            .SetMultiLanguage(True)
        End With

        '----------------------------------------------------------------------------------------GamePanel

        GamePanel = New FlexPanel
        ' GamePanel gets only the score board column. The area from x 0 to 2520 receives no
        ' controls in this method.
        With GamePanel
            .Parent = MainForm
            .BackColor = Color.Transparent
            .Dock = DockStyle.Fill
            .Visible = False
            .BackgroundImageLayout = ImageLayout.Stretch
        End With

        ' 2520 + 1320 = 3840, so the score board touches the right edge and fills the full 2160
        ' height. ScoreControl is a field, so its rows can be found under it by name.
        ScoreControl = New FlexControl With {.Parent = GamePanel, .Name = "score control", .ActAsLabel = True}
        With ScoreControl
            .SetFlexBounds(New Rectangle(2520, 0, 1320, 2160))
            .SetEnabled(False)
            ' The 30-wide frame uses the same yellow as every score board caption face. The white
            ' face shows between the rows.
            .SetFrameWidth(30)
            .SetFrameChromeEffect(False)
            .SetLensEffect(False)
            .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0))
            .SetFrameBedWidth(0)
            .SetFaceBedWidth(0)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
        End With

        ' Score board rows keep an 80 margin inside the 1320-wide column (80 + 1160 + 80). Split
        ' rows use 50 gaps: level runs 80 to 310 and lives 360 to 1240.
        C = New FlexControl With {.Parent = ScoreControl, .Name = "game stats caption", .ActAsLabel = True}
        ' Score board blocks set bounds right after creation, before the With. The caption spans
        ' 80 to 1240 across and 80 to 230 down.
        C.SetFlexBounds(New Rectangle(80, 80, 1160, 150))
        With C
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0))
            ' Padding 20 on the 150-high caption leaves a 110-high text area.
            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .TextID = 199
            .SetMultiLanguage(True)
        End With

        ' The level row starts at 280, 50 below the caption's bottom at 230, and ends at 480.
        C = New FlexControl With {.Parent = ScoreControl, .Name = "game level caption", .ActAsLabel = True}
        C.SetFlexBounds(New Rectangle(80, 280, 230, 200))
        With C
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0))
            ' Bottom padding 130 confines the caption text to the top 70, above the value child
            ' placed at y 70 (70 + 110 = 180 of 200). The other score board captions use the same
            ' split.
            .SetTextOrientation(New Padding(20, 10, 20, 130), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            ' Alpha 196 makes these caption texts translucent black. The value strips below use
            ' the same 196-alpha black for their faces.
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
            .TextID = 200
            .SetMultiLanguage(True)
        End With

        ' The value strip is 20 in from each side: 20 + 190 + 20 = 230. Its top at 70 matches the
        ' caption text's 130 bottom padding (200 - 130 = 70).
        E = New FlexControl With {.Parent = C, .Name = "db game level", .ActAsLabel = True}
        E.SetFlexBounds(New Rectangle(20, 70, 190, 110))
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            ' "10" is only a literal start value and is not tied to the multi-language table.
            .SetText("10")
        End With

        C = New FlexControl With {.Parent = ScoreControl, .Name = "game lives caption", .ActAsLabel = True}
        C.SetFlexBounds(New Rectangle(360, 280, 880, 200))
        With C
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0))
            .SetTextOrientation(New Padding(20, 10, 20, 130), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
            .TextID = 201
            .SetMultiLanguage(True)
        End With

        ' "game lives" has no text of its own. It is a dark backdrop for the ten life icons added
        ' in the loop below.
        E = New FlexControl With {.Parent = C, .Name = "game lives", .ActAsLabel = True}
        ' 20 + 860 = 880, so this strip reaches the lives caption's right edge with no right
        ' margin, unlike the level strip.
        E.SetFlexBounds(New Rectangle(20, 70, 860, 110))
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
        End With

        ' Ten life icons, 84 wide, at x = (I - 1) * 84. The first sits at 0 and the tenth at 756,
        ' ending at 840 inside the 860-wide strip. Names run db live1 to db live10, and all start
        ' with the off icon.
        For I As Integer = 1 To 10
            With New FlexControl
                .Parent = E
                .Name = "db live" & I
                .ActAsLabel = True
                ' y 13 centres the 84-high icon in the 110-high strip: 13 + 84 + 13 = 110. For I =
                ' 3, x = 2 * 84 = 168.
                .SetFlexBounds(New Rectangle((I - 1) * 84, 13, 84, 84))
                .SetFaceOnly()
                .SetEnabled(False)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetIconBounds(New Rectangle(0, 0, 84, 84))
                ' The icons get no field, so each one is found under "game lives" by its name, db
                ' live1 to db live10. The loop's fixed count of 10 is the only limit on how many
                ' exist.
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Game_Live_Off_Icon)
            End With
        Next

        ' The progress row starts at 530, 50 below the level and lives rows ending at 480, and
        ' ends at 730.
        C = New FlexControl With {.Parent = ScoreControl, .Name = "game progress caption", .ActAsLabel = True}
        C.SetFlexBounds(New Rectangle(80, 530, 1160, 200))
        With C
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0))
            .SetTextOrientation(New Padding(20, 10, 20, 130), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
            .TextID = 202
            .SetMultiLanguage(True)
        End With

        E = New FlexControl With {.Parent = C, .Name = "db game progress", .ActAsLabel = True}
        ' 1120 = 1160 - 2 * 20, the same 20 side margins as the other value strips. The bar below
        ' is a child of this strip and is positioned in its coordinates.
        E.SetFlexBounds(New Rectangle(20, 70, 1120, 110))
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            ' "200/395" is a literal start value. The bar width is set on its own control and is
            ' not computed from this text.
            .SetText("200/395")
        End With

        ' The bar is 560 wide, half of the 1120 track. Its width is set separately from its
        ' parent's text, so updating one does not move the other.
        With New FlexControl
            .Parent = E
            .Name = "db game progress bar"
            .ActAsLabel = True
            ' At (0, 0) the bar starts at the strip's left edge and covers 0 to 560 of the 1120
            ' track, the full 110 height.
            .SetFlexBounds(New Rectangle(0, 0, 560, 110))
            .SetFaceOnly()
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 204, 102, 51), Color.FromArgb(255, 204, 102, 51))
            .SetEmbed(True)
        End With

        ' The score row starts at 930, 200 below the progress row's end at 730 rather than the 50
        ' used elsewhere, and runs to 1230.
        C = New FlexControl With {.Parent = ScoreControl, .Name = "game score caption", .ActAsLabel = True}
        C.SetFlexBounds(New Rectangle(80, 930, 1160, 300))
        With C
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0))
            ' The score box is taller. Bottom padding 230 leaves the top 70 for the caption, and
            ' the value child fills 70 to 280 of 300.
            .SetTextOrientation(New Padding(20, 10, 20, 230), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
            .TextID = 203
            .SetMultiLanguage(True)
        End With

        E = New FlexControl With {.Parent = C, .Name = "db game score", .ActAsLabel = True}
        ' 70 + 210 = 280, which leaves 20 under the value inside the 300-high caption.
        E.SetFlexBounds(New Rectangle(20, 70, 1120, 210))
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
            ' Right alignment with padding 20 keeps the last digit 20 from the strip's right edge.
            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            ' A monospace face gives every digit the same width, so the right-aligned score keeps
            ' its digits in place as they change.
            .SetFont(FontFamily.GenericMonospace, 110, FontStyle.Bold)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            ' The literal "1,897,365" includes group separators. Whatever replaces it is shown as
            ' given, since SetText does no formatting here.
            .SetText("1,897,365")
        End With

        ' The combo row starts at 1430, again 200 below the score row's end at 1230, and runs to
        ' 1630.
        C = New FlexControl With {.Parent = ScoreControl, .Name = "game combo caption", .ActAsLabel = True}
        C.SetFlexBounds(New Rectangle(80, 1430, 1160, 200))
        With C
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0))
            .SetTextOrientation(New Padding(20, 10, 20, 130), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
            .TextID = 204
            .SetMultiLanguage(True)
        End With

        ' The combo background carries no text. It gives the timer a dark 1120 by 110 strip, the
        ' same size and offset as the progress strip.
        E = New FlexControl With {.Parent = C, .Name = "combo background", .ActAsLabel = True}
        E.SetFlexBounds(New Rectangle(20, 70, 1120, 110))
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
        End With

        ' The combo timer fills the 1120 by 110 background. It is sized through MyBounds rather
        ' than SetFlexBounds.
        ComboControl = New FlexComboTimer With {.Parent = E, .Name = "Game combo counter"}
        ' The bounds are relative to the combo background that is the timer's Parent, so (0, 0) is
        ' that strip's corner.
        ComboControl.MyBounds = New Rectangle(0, 0, 1120, 110)

        ' The three bottom boxes split 80 to 1240 with 50 gaps: 80 to 430, 480 to 840, and 890 to
        ' 1240.
        C = New FlexControl With {.Parent = ScoreControl, .Name = "game combo length caption", .ActAsLabel = True}
        ' The bottom boxes start at 1680, 50 below the combo row's end at 1630, and end at 1880.
        C.SetFlexBounds(New Rectangle(80, 1680, 350, 200))
        With C
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0))
            .SetTextOrientation(New Padding(20, 10, 20, 130), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
            .TextID = 205
            .SetMultiLanguage(True)
        End With

        E = New FlexControl With {.Parent = C, .Name = "db game combo length", .ActAsLabel = True}
        ' 310 = 350 - 2 * 20, keeping the standard 20 side margins inside the 350-wide combo
        ' length caption.
        E.SetFlexBounds(New Rectangle(20, 70, 310, 110))
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .SetText("10")
        End With

        C = New FlexControl With {.Parent = ScoreControl, .Name = "game score multiplier caption", .ActAsLabel = True}
        ' The middle box is 360 wide, 10 wider than its neighbours, so the three boxes and two 50
        ' gaps fill 80 to 1240 exactly.
        C.SetFlexBounds(New Rectangle(480, 1680, 360, 200))
        With C
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0))
            .SetTextOrientation(New Padding(20, 10, 20, 130), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
            .TextID = 206
            .SetMultiLanguage(True)
        End With

        E = New FlexControl With {.Parent = C, .Name = "db game score multiplier", .ActAsLabel = True}
        ' 320 = 360 - 2 * 20. "x 1.0" is a literal start value.
        E.SetFlexBounds(New Rectangle(20, 70, 320, 110))
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .SetText("x 1.0")
        End With

        C = New FlexControl With {.Parent = ScoreControl, .Name = "game longest combo caption", .ActAsLabel = True}
        ' 890 + 350 = 1240, the right edge of every full-width row on the score board.
        C.SetFlexBounds(New Rectangle(890, 1680, 350, 200))
        With C
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0))
            .SetTextOrientation(New Padding(20, 10, 20, 130), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
            .TextID = 207
            .SetMultiLanguage(True)
        End With

        E = New FlexControl With {.Parent = C, .Name = "db game longest combo", .ActAsLabel = True}
        E.SetFlexBounds(New Rectangle(20, 70, 310, 110))
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            ' "10" is the same literal start value used for the level and combo length.
            .SetText("10")
        End With

        C = New FlexControl With {.Parent = ScoreControl, .Name = "end game caption", .ActAsLabel = True}
        ' 1930 = 1880 + 50, and 1930 + 150 = 2080. That leaves 80 to the bottom at 2160, matching
        ' the 80 top margin of the first caption.
        C.SetFlexBounds(New Rectangle(80, 1930, 1160, 150))
        With C
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0))
            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            ' Text 208 is white on the yellow face, matching the top caption's white-on-yellow
            ' style rather than the black-on-yellow of the row captions.
            .TextID = 208
            .SetMultiLanguage(True)
        End With

        '----------------------------------------------------------------------------------------GameScorePanel

        GameScorePanel = New FlexPanel
        ' GameScorePanel carries the hall of fame: a score pill, the classification and timing
        ' radio rows, the ranking grid and a continue line, all inside one framed holder.
        With GameScorePanel
            .Parent = MainForm
            .BackColor = Color.Transparent
            .Dock = DockStyle.Fill
            .Visible = False
            .BackgroundImageLayout = ImageLayout.Stretch
        End With

        ' The holder leaves a 50 margin: 50 + 3740 + 50 = 3840 and 50 + 2060 + 50 = 2160.
        C = New FlexControl With {.Parent = GameScorePanel, .Name = "score content holder", .ActAsLabel = True}
        With C
            .SetFaceOnly()
            .SetFrameWidth(30)
            ' This frame passes two different colours, a dark brown and a pale cream, so it is one
            ' of the two non-flat gradients in this method.
            .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 156, 100, 0), Color.FromArgb(255, 254, 255, 229))
            ' Alpha 250 makes the holder face almost opaque white.
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(250, 255, 255, 255), Color.FromArgb(250, 255, 255, 255))
            .SetEnabled(False)
            .SetFlexBounds(New Rectangle(50, 50, 3740, 2060))
            ' Radius 50 matches the 50 margin around the holder.
            .SetRadius(New RadiusClass(50, 50, 50, 50))
        End With

        E = New FlexControl With {.Parent = C, .Name = "your score is holder", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .SetEnabled(False)
            ' Centred in the 3740 holder: (3740 - 1500) / 2 = 1120. Radius 100 is half the 200
            ' height, which gives rounded ends.
            .SetFlexBounds(New Rectangle(1120, 62, 1500, 200))
            ' y 62 is the same 62 margin used on the left and right of both button rows and under
            ' the continue line.
            .SetRadius(New RadiusClass(100, 100, 100, 100))
        End With

        With New FlexControl
            .Parent = E
            .Name = "your score is"
            .ActAsLabel = True
            .SetFaceOnly()
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 184, 0), Color.FromArgb(255, 255, 184, 0))
            .SetEnabled(False)
            ' The three pill pieces keep 20 from the holder's top and bottom: 20 + 160 + 20 = 200.
            .SetFlexBounds(New Rectangle(20, 20, 400, 160))
            ' Only the outer corners are rounded, with 80 being half the 160 height. The square
            ' middle piece and the points piece, rounded on the right, join with this one into a
            ' single pill from 20 to 1480.
            .SetRadius(New RadiusClass(80, 0, 0, 80))
            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
            ' Text 213 is the caption before the score. The points piece on the right shows text
            ' 214.
            .TextID = 213
            .SetMultiLanguage(True)
        End With

        With New FlexControl
            .Parent = E
            .Name = "db score"
            .ActAsLabel = True
            .SetFaceOnly()
            ' This face runs from a bright yellow to a darker one, the second non-flat gradient in
            ' the method. Its square corners let it join the rounded end pieces on either side.
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 204, 184, 0))
            .SetEnabled(False)
            ' 420 + 660 = 1080, where the points piece begins. 1080 + 400 = 1480 is 20 short of
            ' the 1500-wide holder.
            .SetFlexBounds(New Rectangle(420, 20, 660, 160))
            .SetRadius(New RadiusClass(0, 0, 0, 0))
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
            ' "1,687,315" is a literal start value, shown as given by SetText.
            .SetText("1,687,315")
        End With

        With New FlexControl
            .Parent = E
            .Name = "points"
            .ActAsLabel = True
            .SetFaceOnly()
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 184, 0), Color.FromArgb(255, 255, 184, 0))
            .SetEnabled(False)
            .SetFlexBounds(New Rectangle(1080, 20, 400, 160))
            ' Only the right corners are rounded, with radius 80, closing the pill on that side.
            .SetRadius(New RadiusClass(0, 80, 80, 0))
            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(196, 0, 0, 0), Color.FromArgb(196, 0, 0, 0))
            .TextID = 214
            .SetMultiLanguage(True)
        End With

        ' The hall of fame line spans 30 to 3710 inside the holder's 30-wide frame. It starts at
        ' 262 = 62 + 200, straight under the score pill.
        E = New FlexControl With {.Parent = C, .Name = "hall of fame", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            .SetEnabled(False)
            .SetFlexBounds(New Rectangle(30, 262, 3680, 200))
            .SetRadius(New RadiusClass(0, 0, 0, 0))
            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            .TextID = 215
            .SetMultiLanguage(True)
        End With

        ' Classification buttons are 576 wide on a 608 step from x 62: 62, 670, 1278, 1886, 2494,
        ' 3102. The last ends at 3678, which leaves the same 62 margin on the right of the
        ' 3740-wide holder.
        GameRanksWorld = New FlexControl With {.Parent = C, .Name = "world"}
        With GameRanksWorld
            ' The first row sits directly under the hall of fame line at 462 = 262 + 200 and ends
            ' at 582.
            .SetFlexBounds(New Rectangle(62, 462, 576, 120))
            .SetRadius(New RadiusClass(20, 20, 20, 20))
            .SetFrameWidth(0)
            .SetFrameBedWidth(0)
            .SetFaceBedWidth(0)

            ' Checked and pressed shifts are both 0 on every hall of fame button.
            .SetCheckedShift(0)
            .SetDownedShift(0)
            ' Unchecked buttons are grey when not hovered. Hover and Checked share the same pink,
            ' so a checked button and a hovered one look alike.
            .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
            .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            ' World, School and Class take text 83, 85 and 87.
            .TextID = 83
            .SetMultiLanguage(True)
            ' Radio membership comes only from the group name string. The six classification
            ' buttons exclude one another, and the four timing buttons form a separate group.
            .SetControlType(FlexControl.ControlTypeEnum.Radio)
            .SetRadioGroup("classification")
            ' One button per radio group starts checked: World here and Day in the timing group.
            ' SetChecked runs before AddHandler, so a CheckedChanged raised by this initial check
            ' reaches no handler attached here.
            .SetChecked(True)
            ' All ten hall of fame buttons share this handler, across both the classification and
            ' timing groups, so it fires for a change in either group.
            AddHandler .CheckedChanged, AddressOf ChangeHallOfFameClassification
        End With

        ' The classification buttons have no ActAsLabel and no SetEnabled(False), so they stay
        ' clickable, unlike the labels around them.
        GameRanksCountry = New FlexControl With {.Parent = C, .Name = "country"}
        With GameRanksCountry
            .SetFlexBounds(New Rectangle(670, 462, 576, 120))
            .SetRadius(New RadiusClass(20, 20, 20, 20))
            .SetFrameWidth(0)
            .SetFrameBedWidth(0)
            .SetFaceBedWidth(0)

            .SetCheckedShift(0)
            .SetDownedShift(0)
            .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
            .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            ' Country, state and city show plain text without SetMultiLanguage. World, School and
            ' Class take their captions from text IDs instead.
            .SetText("Turkiye")
            .SetControlType(FlexControl.ControlTypeEnum.Radio)
            .SetRadioGroup("classification")
            AddHandler .CheckedChanged, AddressOf ChangeHallOfFameClassification
        End With

        ' 1278 = 670 + 608, the third step of the classification row.
        GameRanksState = New FlexControl With {.Parent = C, .Name = "state"}
        With GameRanksState
            .SetFlexBounds(New Rectangle(1278, 462, 576, 120))
            .SetRadius(New RadiusClass(20, 20, 20, 20))
            .SetFrameWidth(0)
            .SetFrameBedWidth(0)
            .SetFaceBedWidth(0)

            .SetCheckedShift(0)
            .SetDownedShift(0)
            .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
            .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .SetText("Turkiye")
            .SetControlType(FlexControl.ControlTypeEnum.Radio)
            .SetRadioGroup("classification")
            AddHandler .CheckedChanged, AddressOf ChangeHallOfFameClassification
        End With

        ' City's x 1886 is also the month button's x, so these two buttons line up vertically
        ' between the rows.
        GameRanksCity = New FlexControl With {.Parent = C, .Name = "city"}
        With GameRanksCity
            .SetFlexBounds(New Rectangle(1886, 462, 576, 120))
            .SetRadius(New RadiusClass(20, 20, 20, 20))
            .SetFrameWidth(0)
            .SetFrameBedWidth(0)
            .SetFaceBedWidth(0)

            .SetCheckedShift(0)
            .SetDownedShift(0)
            .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
            .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .SetText("Turkiye")
            .SetControlType(FlexControl.ControlTypeEnum.Radio)
            .SetRadioGroup("classification")
            AddHandler .CheckedChanged, AddressOf ChangeHallOfFameClassification
        End With

        ' 2494 = 1886 + 608. School uses text 85.
        GameRanksSchool = New FlexControl With {.Parent = C, .Name = "school"}
        With GameRanksSchool
            .SetFlexBounds(New Rectangle(2494, 462, 576, 120))
            .SetRadius(New RadiusClass(20, 20, 20, 20))
            .SetFrameWidth(0)
            .SetFrameBedWidth(0)
            .SetFaceBedWidth(0)

            .SetCheckedShift(0)
            .SetDownedShift(0)
            .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
            .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .TextID = 85
            .SetMultiLanguage(True)
            .SetControlType(FlexControl.ControlTypeEnum.Radio)
            .SetRadioGroup("classification")
            AddHandler .CheckedChanged, AddressOf ChangeHallOfFameClassification
        End With

        ' 3102 + 576 = 3678, the row's right edge, 62 from the holder's right at 3740.
        GameRanksClass = New FlexControl With {.Parent = C, .Name = "class"}
        With GameRanksClass
            .SetFlexBounds(New Rectangle(3102, 462, 576, 120))
            .SetRadius(New RadiusClass(20, 20, 20, 20))
            .SetFrameWidth(0)
            .SetFrameBedWidth(0)
            .SetFaceBedWidth(0)

            .SetCheckedShift(0)
            .SetDownedShift(0)
            .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
            .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .TextID = 87
            .SetMultiLanguage(True)
            .SetControlType(FlexControl.ControlTypeEnum.Radio)
            .SetRadioGroup("classification")
            AddHandler .CheckedChanged, AddressOf ChangeHallOfFameClassification
        End With

        ' Timing buttons are 880 wide on a 912 step from x 62 (62, 974, 1886, 2798). They also end
        ' at 3678, so both rows share their left and right edges.
        GameRanksDay = New FlexControl With {.Parent = C, .Name = "day"}
        With GameRanksDay
            ' y 614 = 582 + 32, the same 32 gap that separates buttons across a row (608 - 576).
            ' The timing row ends at 734.
            .SetFlexBounds(New Rectangle(62, 614, 880, 120))
            .SetRadius(New RadiusClass(20, 20, 20, 20))
            .SetFrameWidth(0)
            .SetFrameBedWidth(0)
            .SetFaceBedWidth(0)

            .SetCheckedShift(0)
            .SetDownedShift(0)
            .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
            .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .TextID = 217
            .SetMultiLanguage(True)
            .SetControlType(FlexControl.ControlTypeEnum.Radio)
            .SetRadioGroup("timing")
            ' Day starts checked in the timing group, as World does in the classification group.
            ' The check is applied before the handler is attached.
            .SetChecked(True)
            AddHandler .CheckedChanged, AddressOf ChangeHallOfFameClassification
        End With

        ' 974 = 62 + 912. Week uses text 218.
        GameRanksWeek = New FlexControl With {.Parent = C, .Name = "week"}
        With GameRanksWeek
            .SetFlexBounds(New Rectangle(974, 614, 880, 120))
            .SetRadius(New RadiusClass(20, 20, 20, 20))
            .SetFrameWidth(0)
            .SetFrameBedWidth(0)
            .SetFaceBedWidth(0)

            .SetCheckedShift(0)
            .SetDownedShift(0)
            .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
            .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .TextID = 218
            .SetMultiLanguage(True)
            .SetControlType(FlexControl.ControlTypeEnum.Radio)
            .SetRadioGroup("timing")
            AddHandler .CheckedChanged, AddressOf ChangeHallOfFameClassification
        End With

        ' 1886 = 974 + 912. Month uses text 219.
        GameRanksMonth = New FlexControl With {.Parent = C, .Name = "month"}
        With GameRanksMonth
            .SetFlexBounds(New Rectangle(1886, 614, 880, 120))
            .SetRadius(New RadiusClass(20, 20, 20, 20))
            .SetFrameWidth(0)
            .SetFrameBedWidth(0)
            .SetFaceBedWidth(0)

            .SetCheckedShift(0)
            .SetDownedShift(0)
            .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
            .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .TextID = 219
            .SetMultiLanguage(True)
            .SetControlType(FlexControl.ControlTypeEnum.Radio)
            .SetRadioGroup("timing")
            AddHandler .CheckedChanged, AddressOf ChangeHallOfFameClassification
        End With

        ' 2798 + 880 = 3678, the same right edge as the classification row.
        GameRanksAll = New FlexControl With {.Parent = C, .Name = "all"}
        With GameRanksAll
            .SetFlexBounds(New Rectangle(2798, 614, 880, 120))
            .SetRadius(New RadiusClass(20, 20, 20, 20))
            .SetFrameWidth(0)
            .SetFrameBedWidth(0)
            .SetFaceBedWidth(0)

            .SetCheckedShift(0)
            .SetDownedShift(0)
            .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 128, 128, 128))
            .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .TextID = 220
            .SetMultiLanguage(True)
            .SetControlType(FlexControl.ControlTypeEnum.Radio)
            .SetRadioGroup("timing")
            AddHandler .CheckedChanged, AddressOf ChangeHallOfFameClassification
        End With

        ' The grid is centred in the 3740-wide holder: (3740 - 1980) / 2 = 880. It spans y 766 to
        ' 1766, just above the continue line at 1798.
        GameRankControl = New FlexRankGridControl With {.Parent = C, .Name = "ranking grid", .MyBounds = New Rectangle(880, 766, 1980, 1000)}

        ' The continue line starts at 1798 = 1766 + 32, just under the grid. 1798 + 200 = 1998
        ' leaves 62 to the holder's bottom at 2060, matching the 62 used above the pill and at the
        ' sides.
        E = New FlexControl With {.Parent = C, .Name = "press F8 to continue", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            .SetEnabled(False)
            .SetFlexBounds(New Rectangle(30, 1798, 3680, 200))
            .SetRadius(New RadiusClass(0, 0, 0, 0))
            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            .TextID = 216
            ' TextParameters supplies the value substituted into text 216.
            .TextParameters = {"<TAB>"}
            .SetMultiLanguage(True)
        End With

        '----------------------------------------------------------------------------------GameResultPanel

        GameResultPanel = New FlexPanel
        ' GameResultPanel holds the end-of-episode results. It is the only one of the four panels
        ' given a background image.
        With GameResultPanel
            .Parent = MainForm
            .BackColor = Color.Transparent
            .Dock = DockStyle.Fill
            .Visible = False
            .BackgroundImageLayout = ImageLayout.Stretch
            ' Only the results panel gets a background image in this method.
            .BackgroundImage = My.Resources.review_success_bg
        End With

        ' Result boxes run from x 170 with 60 gaps: 170, 530, 890, 1350, 1810, 2170, 2630, 3090.
        ' The last ends at 3670, the same right edge as this 3500-wide message.
        C = New FlexControl With {.Parent = GameResultPanel, .Name = "db episode message", .ActAsLabel = True}
        With C
            ' The message runs from 200 to 370. The boxes start at 430, 60 below it, the same 60
            ' used as the horizontal gap between boxes.
            .SetFlexBounds(New Rectangle(170, 200, 3500, 170))
            .SetRadius(New RadiusClass(20, 20, 20, 20))
            .SetEnabled(False)
            ' Every result holder uses this 2-wide black frame, radius 20 and white face. The
            ' label and value children inside rely on the 2 frame width for their offsets.
            .SetFrameWidth(2)
            .SetFrameChromeEffect(False)
            .SetLensEffect(False)
            .SetFrameBedWidth(0)
            .SetFaceBedWidth(0)
            .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            ' Text 161 is multi-language. The motivation message near the bottom is set as fixed
            ' text instead.
            .TextID = 161
            .SetMultiLanguage(True)
        End With

        ' The stage box is 300 wide, the narrowest width along with the episode and longest combo
        ' boxes.
        C = New FlexControl With {.Parent = GameResultPanel, .Name = "stage holder", .ActAsLabel = True}
        With C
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
        End With

        ' Inside a holder with a 2-wide frame, the label sits at (2, 2) and is 73 high, and the
        ' value sits at y 75 and is 123 high. That gives 2 + 73 + 123 = 198, leaving the bottom 2
        ' for the frame. Radius 18 is the holder's 20 less the frame, so the top corners follow
        ' its curve. The other result boxes use the same layout.
        E = New FlexControl With {.Parent = C, .Name = "stage label", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFlexBounds(New Rectangle(2, 2, 296, 73))
            .SetRadius(New RadiusClass(18, 18, 0, 0))
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            ' The same text 136 labels the stage in the info panel header.
            .TextID = 136
            .SetMultiLanguage(True)
        End With

        ' This is the second control named "db stage no". The first is the info header's badge, so
        ' any search by this name must start from GameResultPanel or this stage holder.
        E = New FlexControl With {.Parent = C, .Name = "db stage no", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFlexBounds(New Rectangle(2, 75, 296, 123))
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            ' Values use font 60 in the first five boxes and 50 in the last three.
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 60, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            ' "28" matches the info badge's starting literal. Both stay literal until SetText is
            ' called again.
            .SetText("28")
        End With

        ' 530 = 170 + 300 + 60, the second box in the row.
        C = New FlexControl With {.Parent = GameResultPanel, .Name = "episode holder", .ActAsLabel = True}
        With C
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
        End With

        E = New FlexControl With {.Parent = C, .Name = "episode label", .ActAsLabel = True}
        With E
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

        ' This is the second "db episode no". It starts with "9" while the info badge starts with
        ' "1", so the two names must be looked up from different panels.
        E = New FlexControl With {.Parent = C, .Name = "db episode no", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFlexBounds(New Rectangle(2, 75, 296, 123))
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 60, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            .SetText("9")
        End With

        ' The game duration box is 400 wide: 2 + 396 + 2 for the frame and children.
        C = New FlexControl With {.Parent = GameResultPanel, .Name = "game duration holder", .ActAsLabel = True}
        With C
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
        End With

        E = New FlexControl With {.Parent = C, .Name = "game duration label", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFlexBounds(New Rectangle(2, 2, 396, 73))
            .SetRadius(New RadiusClass(18, 18, 0, 0))
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .TextID = 224
            .SetMultiLanguage(True)
        End With

        E = New FlexControl With {.Parent = C, .Name = "db game duration", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFlexBounds(New Rectangle(2, 75, 396, 123))
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 60, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            ' "00:00.00" is a literal start value with no formatting applied by this method.
            .SetText("00:00.00")
        End With

        ' 1350 = 890 + 400 + 60. It uses text 225 for its label.
        C = New FlexControl With {.Parent = GameResultPanel, .Name = "found objects holder", .ActAsLabel = True}
        With C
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
        End With

        E = New FlexControl With {.Parent = C, .Name = "found objects label", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFlexBounds(New Rectangle(2, 2, 396, 73))
            .SetRadius(New RadiusClass(18, 18, 0, 0))
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .TextID = 225
            .SetMultiLanguage(True)
        End With

        E = New FlexControl With {.Parent = C, .Name = "db found objects", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFlexBounds(New Rectangle(2, 75, 396, 123))
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 60, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            ' The starting literal here is "00:33.00".
            .SetText("00:33.00")
        End With

        ' The longest combo box spans 1810 to 2110. Star o5 is centred under it.
        C = New FlexControl With {.Parent = GameResultPanel, .Name = "longest combo holder", .ActAsLabel = True}
        With C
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
        End With

        E = New FlexControl With {.Parent = C, .Name = "longest combo label", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFlexBounds(New Rectangle(2, 2, 296, 73))
            .SetRadius(New RadiusClass(18, 18, 0, 0))
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            ' Text 207 is shared with the score board's longest combo caption, so one entry labels
            ' both.
            .TextID = 207
            .SetMultiLanguage(True)
        End With

        E = New FlexControl With {.Parent = C, .Name = "db longest combo", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetFlexBounds(New Rectangle(2, 75, 296, 123))
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            .SetEnabled(False)
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 60, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            .SetText("10")
        End With

        ' The achieved level box spans 2170 to 2570. Stars o1 to o4 are centred under it.
        C = New FlexControl With {.Parent = GameResultPanel, .Name = "achieved level holder", .ActAsLabel = True}
        With C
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
        End With

        E = New FlexControl With {.Parent = C, .Name = "achieved level label", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFlexBounds(New Rectangle(2, 2, 396, 73))
            .SetRadius(New RadiusClass(18, 18, 0, 0))
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .TextID = 226
            .SetMultiLanguage(True)
        End With

        E = New FlexControl With {.Parent = C, .Name = "db achieved level", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFlexBounds(New Rectangle(2, 75, 396, 123))
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            ' Font 50 instead of 60 begins with this box and continues for the attention and
            ' focusing values.
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 50, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            .SetText("315")
        End With

        ' 2630 = 2170 + 400 + 60. It uses text 238 for its label.
        C = New FlexControl With {.Parent = GameResultPanel, .Name = "attention index holder", .ActAsLabel = True}
        With C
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
        End With

        E = New FlexControl With {.Parent = C, .Name = "attention index label", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetFlexBounds(New Rectangle(2, 2, 396, 73))
            .SetRadius(New RadiusClass(18, 18, 0, 0))
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            .SetEnabled(False)
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .TextID = 238
            .SetMultiLanguage(True)
        End With

        E = New FlexControl With {.Parent = C, .Name = "db attention index", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetFlexBounds(New Rectangle(2, 75, 396, 123))
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 50, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            .SetText("100")
        End With

        ' At 580 wide this is the widest box (2 + 576 + 2), and it ends at 3670 = 3090 + 580.
        C = New FlexControl With {.Parent = GameResultPanel, .Name = "focusing index holder", .ActAsLabel = True}
        With C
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
        End With

        E = New FlexControl With {.Parent = C, .Name = "focusing index label", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFlexBounds(New Rectangle(2, 2, 576, 73))
            .SetRadius(New RadiusClass(18, 18, 0, 0))
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .TextID = 239
            .SetMultiLanguage(True)
        End With

        E = New FlexControl With {.Parent = C, .Name = "db focusing index", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFlexBounds(New Rectangle(2, 75, 576, 123))
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 50, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            .SetText("457")
        End With

        ' The single star o5 is centred under the longest combo box: 1915 + 45 = 1960, the middle
        ' of 1810 to 2110. Stars o1 to o4 sit 90 apart from 2190 to 2550, centred on 2370 under
        ' the achieved level box.
        C = New FlexControl With {.Parent = GameResultPanel, .Name = "db star o5", .ActAsLabel = True}
        ' SetEnabled is called before the With block for o5, o1, o3 and o4, and inside it for o2.
        ' The result is the same.
        C.SetEnabled(False)
        With C
            .SetFaceOnly()
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            ' y 630 is the boxes' bottom edge (430 + 200), so the stars hang directly below them
            ' and end at 720.
            .SetFlexBounds(New Rectangle(1915, 630, 90, 90))
            .SetIconBounds(New Rectangle(0, 0, 90, 90))
            ' o5 starts with the off icon. Among the other four, o1 and o2 start on and o3 and o4
            ' start off.
            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_Off_Icon)
        End With

        C = New FlexControl With {.Parent = GameResultPanel, .Name = "db star o1", .ActAsLabel = True}
        C.SetEnabled(False)
        With C
            .SetFaceOnly()
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            ' 2190 = 2170 + 20, 20 in from the achieved level box's left edge.
            .SetFlexBounds(New Rectangle(2190, 630, 90, 90))
            .SetIconBounds(New Rectangle(0, 0, 90, 90))
            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_On_Icon)
        End With

        C = New FlexControl With {.Parent = GameResultPanel, .Name = "db star o2", .ActAsLabel = True}
        With C
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            .SetFlexBounds(New Rectangle(2280, 630, 90, 90))
            .SetIconBounds(New Rectangle(0, 0, 90, 90))
            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_On_Icon)
        End With

        C = New FlexControl With {.Parent = GameResultPanel, .Name = "db star o3", .ActAsLabel = True}
        C.SetEnabled(False)
        With C
            .SetFaceOnly()
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            .SetFlexBounds(New Rectangle(2370, 630, 90, 90))
            .SetIconBounds(New Rectangle(0, 0, 90, 90))
            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_Off_Icon)
        End With

        C = New FlexControl With {.Parent = GameResultPanel, .Name = "db star o4", .ActAsLabel = True}
        C.SetEnabled(False)
        With C
            .SetFaceOnly()
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            .SetFlexBounds(New Rectangle(2460, 630, 90, 90))
            .SetIconBounds(New Rectangle(0, 0, 90, 90))
            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_Off_Icon)
        End With

        ' The mandatory holder spans 798 to 1008 down.
        C = New FlexControl With {.Parent = GameResultPanel, .Name = "mandatory holder", .ActAsLabel = True}
        With C
            ' Centred on the 3840 width: (3840 - 1904) / 2 = 968. The rows inside are 1900 wide,
            ' which is 1904 less the 2-wide frame on each side.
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
        End With

        E = New FlexControl With {.Parent = C, .Name = "mandatory label", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetEnabled(False)
            ' The label is 103 high, from 2 to 105, with the same 18 top radii as the box labels
            ' above.
            .SetFlexBounds(New Rectangle(2, 2, 1900, 103))
            .SetRadius(New RadiusClass(18, 18, 0, 0))
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            ' 10 + 83 + 10 = 103 fills the label's height. The 100 left padding below starts the
            ' text just after the icon's right edge at 93.
            .SetIconBounds(New Rectangle(10, 10, 83, 83))
            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Reading_MandatoryObjective)
            .SetTextOrientation(New Padding(100, 10, 10, 10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            ' Text 144 is the same caption used over the info panel's mandatory objective box.
            .TextID = 144
            .SetMultiLanguage(True)
        End With

        E = New FlexControl With {.Parent = C, .Name = "mandatory objective", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            ' This row shows text 194, the same text as the info panel's "mandatory objective" box
            ' of the same name, drawn as a 103-high single line from y 103 to 206.
            .SetFlexBounds(New Rectangle(2, 103, 1900, 103))
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            .TextID = 194
            .SetMultiLanguage(True)
            ' The check icon sits at 1797 to 1880, at the right end of the 1900-wide row, while
            ' the text is padded from the left.
            .SetIconBounds(New Rectangle(1797, 10, 83, 83))
            ' This row starts with the check icon, while each optional row starts with the cross
            ' icon.
            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Check_Icon)
        End With

        C = New FlexControl With {.Parent = GameResultPanel, .Name = "optional holder", .ActAsLabel = True}
        With C
            ' 1138 = 1008 + 130. 1138 + 634 = 1772 is the bottom edge reached by the fifth
            ' optional row.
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
        End With

        E = New FlexControl With {.Parent = C, .Name = "optional label", .ActAsLabel = True}
        With E
            .SetFaceOnly()
            .SetFlexBounds(New Rectangle(2, 2, 1900, 103))
            .SetEnabled(False)
            .SetRadius(New RadiusClass(18, 18, 0, 0))
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            .SetIconBounds(New Rectangle(10, 10, 83, 83))
            ' The star icon matches the info panel's optional objective caption.
            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Star_Icon)
            .SetTextOrientation(New Padding(100, 10, 10, 10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            .TextID = 146
            .SetMultiLanguage(True)
        End With

        ' The message is read once in the language current at build time. StringSplitOptions.None
        ' keeps empty entries, so a blank line becomes an empty row and shifts later lines down,
        ' and only CR LF pairs split. For example, "A" & vbNewLine & "" & vbNewLine & "B" gives O
        ' = {"A", "", "B"}.
        O = DictionaryProvider.Message(195, SettingsProvider.LanguagesEnum.current).Split(New String() {vbNewLine}, StringSplitOptions.None)
        ' The loop builds exactly five rows. Pieces past O(4) are never shown.
        For I As Integer = 0 To 4
            ' Names run db optional objective 1 to 5, and each row starts with the cross icon.
            E = New FlexControl With {.Parent = C, .Name = "db optional objective " & (I + 1), .ActAsLabel = True}
            ' SetEnabled is called before the With block, as for most stars. The row is still a
            ' disabled label.
            E.SetEnabled(False)
            With E
                .SetFaceOnly()
                ' Rows start at 106 and repeat every 106 with a height of 104: y 106, 212, 318,
                ' 424, 530. The holder is 634 high, so the fifth row ends at its bottom edge.
                .SetFlexBounds(New Rectangle(2, 106 + (I * 106), 1900, 104))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                ' Set as plain text rather than through TextID, so these rows keep the language
                ' that was current when the panel was built.
                .SetText(O(I))
                ' 10 + 84 = 94 fits the 104-high row. The icon ends at 1880, near the row's right
                ' end, like the check icon in the mandatory row.
                .SetIconBounds(New Rectangle(1796, 10, 84, 84))
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Cross_Icon)
            End With
        Next

        C = New FlexControl With {.Parent = GameResultPanel, .Name = "db motivation message", .ActAsLabel = True}
        ' 80 + 3680 = 3760, centred on 3840 with 80 on each side. It runs from 1770 to 1990, where
        ' the continue message begins.
        C.SetFlexBounds(New Rectangle(80, 1770, 3680, 220))
        With C
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            ' Only the first line of text 170 is shown. Split always returns at least one element,
            ' so index 0 exists even when the text has no line break. Like the objective rows,
            ' this text is fixed when the panel is built and is not multi-language.
            .SetText(TextProvider.GetParameteredText(170, Nothing).Split(New String() {vbNewLine}, StringSplitOptions.None)(0))
        End With

        C = New FlexControl With {.Parent = GameResultPanel, .Name = "continue message", .ActAsLabel = True}
        ' 1990 + 90 = 2080, which leaves 80 below to 2160, the same 80 as the side margins of
        ' these two lines.
        C.SetFlexBounds(New Rectangle(80, 1990, 3680, 90))
        With C
            .SetFaceOnly()
            .SetEnabled(False)
            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16, FontStyle.Regular)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            ' Text 171 is multi-language, while the motivation line above is fixed at build time.
            .TextID = 171
            .SetMultiLanguage(True)
        End With

    End Sub

End Module
