Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Threading


Partial Module TheCode

    ''' <summary>
    ''' Prepares the timed reading exercise for the next story. On the first call it builds five
    ''' hidden full-window panels on MainForm: the story card, the reading page, the quiz, the
    ''' results summary and the question review. On every call it then fetches the next story, fills
    ''' those panels by control name, and shows the story card.
    ''' </summary>
    Private Sub StartAhobRead()
        ' Reference to the rounded white card that carries the header, the tips, the two objective
        ' boxes and the bottom strip. During the build it is the parent handed to those children.
        ' On later calls the build is skipped and this local is fetched again by the name "info
        ' panel", so the final infopanel.ApplyChanges in the refresh reaches the card whether or
        ' not the build ran in this call.
        Dim infopanel As FlexControl
        ' Reference to the grey header strip inside the card. Every header label, circle and icon
        ' is parented to it, so their bounds are measured from the strip's own top-left corner,
        ' which sits at 145,145 of the card. The refresh applies this strip after its labels and
        ' before the card itself.
        Dim headerinfopanel As FlexControl
        ' Holds the split lines of text 145. It is filled once while building and again for every
        ' story.
        Dim optionals() As String

        ' The whole build depends on ReadingInfoPanel alone. ReadingPanel, ReadingQuizPanel,
        ' ReadingResultPanel and ReadingEvaluationPanel are created only inside this block, so the
        ' refresh below assumes all of them exist whenever ReadingInfoPanel does.
        If ReadingInfoPanel Is Nothing Then

            '-------------------- PLEASE READ THE TEXT
            With New FlexPanel
                ' Every panel is docked to fill MainForm and starts hidden. This routine only ever
                ' shows ReadingInfoPanel, through SwitchTo at the end.
                .Parent = MainForm
                ' The five FlexPanels built in this routine share this setup: transparent back
                ' colour, docked to fill MainForm, hidden, and a stretched background layout. Of
                ' the five, only ReadingResultPanel is given a BackgroundImage here; the other
                ' four set the layout without an image.
                .BackColor = Color.Transparent
                .Dock = DockStyle.Fill
                .Visible = False
                .BackgroundImageLayout = ImageLayout.Stretch
                ' .This returns the object made by With New, which has no other name inside the
                ' block. Storing it in the module field also arms the Nothing test above, so from
                ' this line on any later call goes straight to the refresh, even if the rest of
                ' the build in this call did not finish.
                ReadingInfoPanel = .This
            End With

            ' The story card. Its children are placed in the card's own coordinates, so the
            ' header's 145,145 lands at 245,245 of the grid once the card's own 100,100 offset is
            ' added, and the bottom strip's 1815 end lands at 1915.
            With New FlexControl
                .Parent = ReadingInfoPanel
                .Name = "info panel"
                .ActAsLabel = True
                With .This
                    ' A 40-wide frame in the same yellow used for the header's inner ellipse and
                    ' rectangle, drawn around the white face. The 145 inset kept by the card's
                    ' children keeps them clear of this frame with room to spare.
                    .SetFrameWidth(40)
                    .SetFrameBedWidth(0)
                    ' The same colour is passed as both ends of the gradient, which gives a flat
                    ' fill. The same pattern is used throughout this routine.
                    .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 246, 188, 1), Color.FromArgb(255, 246, 188, 1))
                    ' A 5-wide black face bed with the frame bed set to 0. The results boxes later
                    ' in this routine set both beds to 0 and rely on a 2-wide black frame instead.
                    .SetFaceBedWidth(5)
                    .SetFaceBedGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                    ' Radius 100 on all four corners. The header and the bottom strip inside the
                    ' card have square corners; their 145 inset keeps them away from the rounded
                    ' corners of the card.
                    .SetRadius(New RadiusClass(100, 100, 100, 100))
                    ' Bounds in this routine use a 3840 × 2160 grid; the review page's rows reach
                    ' exactly x 3840 and y 2160. The card leaves a 100 margin on every side: 100 +
                    ' 3640 + 100 = 3840 and 100 + 1960 + 100 = 2160.
                    .SetFlexBounds(New Rectangle(100, 100, 3640, 1960))
                    ' The card is disabled, as nearly every control built here is. Among the
                    ' FlexControls created in this routine, the twenty true and false answer
                    ' controls on the quiz page are the only ones with no SetEnabled(False) call.
                    .SetEnabled(False)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                End With

                ' Captured before the nested With New below, whose .Parent must be this card.
                ' Inside a nested With block VB gives no way to reach the outer With object with a
                ' leading dot, so the local is the only handle on it there.
                infopanel = .This

                ' The header strip, the first child of the card. It is built before the tips and
                ' objectives but shares their left edge at 145 and the right edge at 3495 used by
                ' the objective boxes.
                With New FlexControl
                    .Parent = infopanel
                    .Name = "header info panel"
                    .ActAsLabel = True
                    With .This
                        ' The card's children keep a 145 inset on every side: 3640 − 145 − 3350 =
                        ' 145 across, and the bottom strip ends at 1565 + 250 = 1815, which is 145
                        ' above the card's 1960 height. Rows are 100 apart: the header ends at 395
                        ' and the tips and objectives start at 495. Those end at 1465, and the
                        ' bottom strip starts at 1565.
                        .SetFlexBounds(New Rectangle(145, 145, 3350, 250))
                        ' Frame, frame bed and face bed are all 0, so the header shows only its
                        ' grey face with the four background shapes over it, and its children's
                        ' coordinates start at the true edge of the strip.
                        .SetFrameWidth(0)
                        .SetFrameBedWidth(0)
                        .SetFaceBedWidth(0)
                        ' The same grey, 214,212,210, is reused as the face colour of the stage
                        ' and episode number circles, which sit in the middle of the header.
                        .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 214, 212, 210), Color.FromArgb(255, 214, 212, 210))
                        .SetEnabled(False)
                        ' Square corners on all sides, unlike the rounded card and circles; the
                        ' header's top-left corner at 145,145 is well inside the card's radius-100
                        ' corner.
                        .SetRadius(New RadiusClass(0, 0, 0, 0))
                        .SetLensEffect(False)
                        ' Background shapes behind the header. Read as location and size, the
                        ' second ellipse sits 20 inside the first on every side (1315 + 20 = 1335,
                        ' 1000 − 2 × 20 = 960), leaving a 20-wide ring of the darker colour. The
                        ' rectangle covers the left 2000, where the caption, author and book sit.
                        ' The 5-wide white strip at x 2865 falls between the level column, which
                        ' ends at 2840, and the icon column, which starts at 2885.
                        With .BgVectors
                            ' One variable is reused for the four shapes. Each New makes a fresh
                            ' VectorClass, and Add keeps the earlier instance, so reassigning v
                            ' does not disturb shapes already in the list. The ring described
                            ' above relies on the order of the calls: the dark ellipse first, the
                            ' yellow ellipse after it.
                            Dim v As VectorClass

                            v = New VectorClass
                            v.Brush = New SolidBrush(Color.FromArgb(255, 80, 74, 58))
                            v.VectorType = VectorClass.VectorTypeEnum.Ellipse
                            ' Location -505 puts most of this 1000 circle above the strip: it
                            ' spans y -505 to 495 and x 1315 to 2315, centred at 1815,-5. Within
                            ' the 250-high header only a band across its lower half lies inside
                            ' the strip's bounds.
                            v.Points = {New Point(1315, -505), New Point(1000, 1000)}
                            .Add(v)

                            v = New VectorClass
                            v.Brush = New SolidBrush(Color.FromArgb(255, 246, 188, 1))
                            v.VectorType = VectorClass.VectorTypeEnum.Ellipse
                            ' The inner ellipse shares the outer one's centre: 1335 + 960 / 2 =
                            ' 1815 and -485 + 960 / 2 = -5. That common centre is what keeps the
                            ' dark ring an even 20 wide all round.
                            v.Points = {New Point(1335, -485), New Point(960, 960)}
                            .Add(v)

                            v = New VectorClass
                            v.Brush = New SolidBrush(Color.FromArgb(255, 246, 188, 1))
                            v.VectorType = VectorClass.VectorTypeEnum.Rectangle
                            ' This rectangle and the inner ellipse share one colour and overlap
                            ' between x 1335 and 2000, so together they form a single yellow area
                            ' running from the strip's left edge and ending in the ellipse's
                            ' curve, which reaches about 1335 + 960 = 2295 near the top of the
                            ' strip.
                            v.Points = {New Point(0, 0), New Point(2000, 250)}
                            .Add(v)

                            v = New VectorClass
                            v.Brush = New SolidBrush(Color.White)
                            v.VectorType = VectorClass.VectorTypeEnum.Rectangle
                            v.Points = {New Point(2865, 20), New Point(5, 210)}
                            .Add(v)

                        End With
                    End With

                    ' Held so the labels below can name the header as their parent from inside
                    ' their own With New blocks, where the header's With object is no longer
                    ' reachable by a leading dot.
                    headerinfopanel = .This

                    'details
                    With New FlexControl
                        ' In header coordinates the caption covers the top 140 of the 250-high
                        ' strip across the left 2000, lying over the yellow rectangle.
                        .Parent = headerinfopanel
                        .Name = "db story caption"
                        .ActAsLabel = True
                        With .This
                            ' Header layout: the left 2000 holds the caption in the top 140 and
                            ' the author and book in the lower 110. Stage and episode take 2000 to
                            ' 2340, exercise type and level 2350 to 2840, and the three icons with
                            ' their texts 2885 to 3340, which is 10 short of the 3350 width.
                            .SetFlexBounds(New Rectangle(0, 0, 2000, 140))
                            .SetFrameWidth(0)
                            .SetFrameBedWidth(0)
                            .SetFaceBedWidth(0)
                            ' A transparent face lets the yellow shapes behind the header show
                            ' around the caption text; the author, book, stage and type labels use
                            ' the same transparent face.
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                            ' A left padding of 50 keeps the caption off the strip's left edge.
                            ' ScaleToFitSingleLine is shared by most text controls here; the
                            ' exercise type, the tips, the optional objectives and the two story
                            ' texts use ScaleToFit, and the quiz questions and answers use
                            ' NoScale.
                            .SetTextOrientation(New Padding(50, 20, 20, 20), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30)
                            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                            .SetLensEffect(False)
                            .SetEnabled(False)
                            ' Literal text with no TextID, so the label shows this string as
                            ' given. The refresh replaces it with column 13 of the story row in
                            ' the same call, before the card is switched to.
                            .SetText("Bu bir deneme masalıdır")
                        End With
                    End With

                    'author name
                    With New FlexControl
                        ' Author and book share one row layout in the lower part of the header: a
                        ' circle icon, a 20 gap, then the text. The author circle ends at 20 + 70
                        ' = 90 and its text starts at 110.
                        .Parent = headerinfopanel
                        .Name = "author icon"
                        .ActAsLabel = True
                        With .This
                            ' The 70 circle is centred in the 110-high lower row: 140 + (110 − 70)
                            ' / 2 = 160. A radius of half the size, 35, makes the square a circle.
                            ' The 40 icon leaves 15 on each side: 15 + 40 + 15 = 70.
                            .SetFlexBounds(New Rectangle(20, 160, 70, 70))
                            ' With the 70 square and a radius of 35 on each corner, the four arcs
                            ' meet and the frame draws as a circle; the book and three right-hand
                            ' icons use the same pair.
                            .SetRadius(New RadiusClass(35, 35, 35, 35))
                            .SetFrameWidth(5)
                            .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                            .SetFrameChromeEffect(False)
                            .SetLensEffect(False)
                            .SetFrameBedWidth(0)
                            .SetFaceBedWidth(0)
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                            .SetIconBounds(New Rectangle(15, 15, 40, 40))
                            ' The icon is drawn in its own 15,15,40,40 box inside the 70 circle;
                            ' the book icon and the three right-hand icons use the same icon box.
                            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Reading_WriterName)
                            .SetEnabled(False)
                            .SetFrameBedWidth(0)
                        End With
                    End With
                    With New FlexControl
                        .Parent = headerinfopanel
                        .Name = "db author"
                        .ActAsLabel = True
                        With .This
                            ' The author text runs from 110, 20 after its icon, to 110 + 825 =
                            ' 935. The book circle starts at 955, 20 further on, and the book text
                            ' at 1045 = 955 + 70 + 20, ending at 1045 + 955 = 2000. Both texts
                            ' fill the full 110 of the lower row from y 140.
                            .SetFlexBounds(New Rectangle(110, 140, 825, 110))
                            ' SetFaceOnly is called here without using its result, and the setters
                            ' that follow go to .This; other blocks in this routine use
                            ' SetFaceOnly's result as a With target instead.
                            .SetFaceOnly()
                            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                            ' Text 134 has one parameter slot; each story fills it from column 11.
                            .TextID = 134
                            .TextParameters = {"Gabriel Garcia Marquez Rafsancani"}
                            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30)
                            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                            ' Paired with TextID, this puts the label in the mode that shows text
                            ' 134 with its parameter filled in; the user level label switches
                            ' between this mode and a literal number in the refresh.
                            .SetMultiLanguage(True)
                            .SetEnabled(False)
                        End With
                    End With

                    'book name
                    With New FlexControl
                        .Parent = headerinfopanel
                        .Name = "book icon"
                        .ActAsLabel = True
                        With .This
                            ' Same 70 circle as the author icon, centred in the same row.
                            .SetFlexBounds(New Rectangle(955, 160, 70, 70))
                            .SetRadius(New RadiusClass(35, 35, 35, 35))
                            .SetFrameWidth(5)
                            .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                            .SetFrameChromeEffect(False)
                            .SetLensEffect(False)
                            .SetFrameBedWidth(0)
                            .SetFaceBedWidth(0)
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                            .SetIconBounds(New Rectangle(15, 15, 40, 40))
                            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Reading_BookName)
                            .SetEnabled(False)
                            .SetFrameBedWidth(0)
                        End With
                    End With
                    With New FlexControl
                        .Parent = headerinfopanel
                        .Name = "db book"
                        .ActAsLabel = True
                        With .This
                            ' Ends at 2000, exactly where the yellow rectangle behind the header
                            ' and the stage column both begin.
                            .SetFlexBounds(New Rectangle(1045, 140, 955, 110))
                            .SetFaceOnly()
                            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                            ' Text 135 has two parameter slots; each story fills them from columns
                            ' 12 and 10, in that order.
                            .TextID = 135
                            .TextParameters = {"The Book of the one thousand elfies escaped from hell", "Bribetro Yayınları"}
                            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24)
                            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                            .SetMultiLanguage(True)
                            .SetEnabled(False)
                        End With
                    End With

                    'stage no
                    With New FlexControl
                        .Parent = headerinfopanel
                        .Name = "stage label"
                        .ActAsLabel = True
                        With .This
                            ' Right-aligned so the word ends next to the stage circle that starts
                            ' 10 later at 2230. The episode label below is right-aligned the same
                            ' way and ends at 2205, 10 before its circle at 2215.
                            .SetFlexBounds(New Rectangle(2000, 0, 220, 140))
                            ' SetFaceOnly's return value is the With target here, so the setters
                            ' inside are called on whatever it returns, while SetEnabled after the
                            ' inner block goes to .This. Both this form and the plain call are
                            ' mixed through the build.
                            With .SetFaceOnly()
                                .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                ' Text 136 is shown again as the caption of the stage box on the
                                ' results panel, where it is likewise a fixed TextID.
                                .TextID = 136
                                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30)
                                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                .SetMultiLanguage(True)
                            End With
                            .SetEnabled(False)
                        End With
                    End With

                    With New FlexControl
                        .Parent = headerinfopanel
                        .Name = "episode label"
                        .ActAsLabel = True
                        With .This
                            .SetFlexBounds(New Rectangle(2000, 140, 205, 110))
                            With .SetFaceOnly()
                                .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                .TextID = 137
                                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24)
                                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                .SetMultiLanguage(True)
                            End With
                            .SetEnabled(False)
                        End With
                    End With

                    With New FlexControl
                        .Parent = headerinfopanel
                        .Name = "db stage no"
                        .ActAsLabel = True
                        With .This
                            ' A radius of 55 on a 110 box makes a circle. y 15 centres it in the
                            ' 140-high top row: (140 − 110) / 2 = 15.
                            .SetFlexBounds(New Rectangle(2230, 15, 110, 110))
                            .SetRadius(New RadiusClass(55, 55, 55, 55))
                            .SetFrameWidth(5)
                            .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                            .SetFrameChromeEffect(False)
                            .SetLensEffect(False)
                            .SetFrameBedWidth(0)
                            .SetFaceBedWidth(0)
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 214, 212, 210), Color.FromArgb(255, 214, 212, 210))
                            ' Literal stage number, replaced by CurrentStage.ToString in the
                            ' refresh. Like the episode number, it is not multi-language and
                            ' carries no TextID.
                            .SetText("28")
                            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                            ' Font 42 for the stage in its 110 circle and 26 for the episode in
                            ' its 90 circle; both numbers are centred with a padding of 10.
                            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 42)
                            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                            .SetEnabled(False)
                            .SetFrameBedWidth(0)
                        End With
                    End With
                    With New FlexControl
                        .Parent = headerinfopanel
                        .Name = "db episode no"
                        .ActAsLabel = True
                        With .This
                            ' The 90 circle with radius 45 is centred in the lower row: 140 + (110
                            ' − 90) / 2 = 150.
                            .SetFlexBounds(New Rectangle(2215, 150, 90, 90))
                            .SetRadius(New RadiusClass(45, 45, 45, 45))
                            .SetFrameWidth(5)
                            .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                            .SetFrameChromeEffect(False)
                            .SetLensEffect(False)
                            .SetFrameBedWidth(0)
                            .SetFaceBedWidth(0)
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 214, 212, 210), Color.FromArgb(255, 214, 212, 210))
                            ' Literal episode number, replaced by CurrentSection.ToString in the
                            ' refresh.
                            .SetText("1")
                            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26)
                            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                            .SetEnabled(False)
                            .SetFrameBedWidth(0)
                        End With
                    End With

                    With New FlexControl
                        .Parent = headerinfopanel
                        .Name = "db excercise type"
                        .ActAsLabel = True
                        With .This
                            ' The exercise type and the user level share the column from 2350 to
                            ' 2840, 10 after the stage circle ends at 2230 + 110 = 2340. It is the
                            ' only header text that uses ScaleToFit rather than
                            ' ScaleToFitSingleLine.
                            .SetFlexBounds(New Rectangle(2350, 0, 490, 140))
                            With .SetFaceOnly()
                                .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit, 0)
                                ' 138 is the build value only. The refresh picks one of 122 to 132
                                ' from CurrentSection and CurrentStage; on the first call 138
                                ' stays only when neither Select Case matches.
                                .TextID = 138
                                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 32)
                                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                .SetMultiLanguage(True)
                            End With
                            .SetEnabled(False)
                        End With
                    End With


                    With New FlexControl
                        .Parent = headerinfopanel
                        ' The lower half of the type column. It starts on text 139, and the
                        ' refresh moves it between that text and a computed words-per-minute
                        ' figure.
                        .Name = "db user level"
                        .ActAsLabel = True
                        With .This
                            .SetFlexBounds(New Rectangle(2350, 140, 490, 110))
                            With .SetFaceOnly()
                                .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                ' Text 139 is also what each story shows when column 38 is below
                                ' 5; otherwise the speed figure replaces it.
                                .TextID = 139
                                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26)
                                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                .SetMultiLanguage(True)
                            End With
                            .SetEnabled(False)
                        End With
                    End With

                    'language pack
                    With New FlexControl
                        .Parent = headerinfopanel
                        .Name = "package icon"
                        .ActAsLabel = True
                        With .This
                            ' The three icons sit at y 10, 90 and 170, 80 apart. The texts beside
                            ' them are 80 high at 5, 85 and 165, so icon and text share centres at
                            ' 45, 125 and 205.
                            .SetFlexBounds(New Rectangle(2885, 10, 70, 70))
                            .SetRadius(New RadiusClass(35, 35, 35, 35))
                            .SetFrameWidth(5)
                            .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                            .SetFrameChromeEffect(False)
                            .SetLensEffect(False)
                            .SetFrameBedWidth(0)
                            .SetFaceBedWidth(0)
                            ' These three icons reverse the author and book icons' colours: a dark
                            ' face inside a white frame, where those have a white face inside a
                            ' dark frame.
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                            .SetIconBounds(New Rectangle(15, 15, 40, 40))
                            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Reading_Package)
                            .SetEnabled(False)
                            .SetFrameBedWidth(0)
                        End With
                    End With
                    With New FlexControl
                        .Parent = headerinfopanel
                        .Name = "age group icon"
                        .ActAsLabel = True
                        With .This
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
                            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Reading_AgeGroup)
                            .SetEnabled(False)
                            .SetFrameBedWidth(0)
                        End With
                    End With
                    With New FlexControl
                        .Parent = headerinfopanel
                        .Name = "wordcount icon"
                        .ActAsLabel = True
                        With .This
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
                            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Reading_WordCount)
                            .SetEnabled(False)
                            .SetFrameBedWidth(0)
                        End With
                    End With

                    With New FlexControl
                        .Parent = headerinfopanel
                        .Name = "db language pack"
                        .ActAsLabel = True
                        With .This
                            ' Each right-hand text starts at 2965, 10 after its icon ends at 2885
                            ' + 70 = 2955, and is 375 wide, ending at 3340, 10 short of the
                            ' strip's 3350 width.
                            .SetFlexBounds(New Rectangle(2965, 5, 375, 80))
                            With .SetFaceOnly()
                                .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                .TextID = 114
                                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 32)
                                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                .SetMultiLanguage(True)
                            End With
                            .SetEnabled(False)
                        End With
                    End With

                    With New FlexControl
                        .Parent = headerinfopanel
                        .Name = "db age group"
                        .ActAsLabel = True
                        With .This
                            .SetFlexBounds(New Rectangle(2965, 85, 375, 80))
                            With .SetFaceOnly()
                                .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                ' Age-group text 2 as built; the refresh replaces it with 0 to 3
                                ' according to Running.
                                .TextID = 2
                                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 32)
                                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                .SetMultiLanguage(True)
                            End With
                            .SetEnabled(False)
                        End With
                    End With

                    With New FlexControl
                        .Parent = headerinfopanel
                        .Name = "db wordcount"
                        .ActAsLabel = True
                        With .This
                            .SetFlexBounds(New Rectangle(2965, 165, 375, 80))
                            .SetFaceOnly()
                            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                            ' Text 140 takes the word count as its one parameter.
                            .TextID = 140
                            ' One parameter, refilled from column 9 for each story.
                            .TextParameters = {"151"}
                            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 32)
                            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 80, 74, 58), Color.FromArgb(255, 80, 74, 58))
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                            .SetMultiLanguage(True)
                            .SetEnabled(False)
                        End With
                    End With

                End With

                Dim tips As FlexControl
                ' The tips box on the left of the card. Its body is the fixed table text 142,
                ' which the refresh does not change, and the blue caption strip is its child.
                With New FlexControl
                    .Parent = infopanel
                    .Name = "tips"
                    .ActAsLabel = True
                    With .This
                        .SetFaceOnly()
                        .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 195, 215, 255), Color.FromArgb(255, 195, 215, 255))
                        .SetEnabled(False)
                        ' The tips box spans x 145 to 2045 and y 495 to 1465. The objective boxes
                        ' start at 2145, 100 to its right, and end at 2145 + 1350 = 3495, in line
                        ' with the header's right edge at 145 + 3350.
                        .SetFlexBounds(New Rectangle(145, 495, 1900, 970))
                        ' The top padding of 120 keeps the text below the 100-high caption strip
                        ' placed inside this box at 0,0, with 20 to spare.
                        .SetTextOrientation(New Padding(20, 120, 20, 20), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit, 1)
                        .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36)
                        .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 0, 0, 64), Color.FromArgb(255, 0, 0, 64))
                        ' Text 142 has no parameters, so nothing per story reaches the tips body.
                        .TextID = 142
                        .SetMultiLanguage(True)
                    End With
                    tips = .This
                End With

                With New FlexControl
                    ' Parented to tips, so 0,0,1900,100 covers the top of the tips box across its
                    ' full 1900 width.
                    .Parent = tips
                    .Name = "tips caption"
                    .ActAsLabel = True
                    With .This
                        .SetEnabled(False)
                        With .SetFaceOnly()
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 102, 153, 255), Color.FromArgb(255, 102, 153, 255))
                            .SetFlexBounds(New Rectangle(0, 0, 1900, 100))
                            ' The 70 icon is centred in the 100 strip, 15 + 70 + 15 = 100, and the
                            ' left text padding of 100 starts the caption just after it. Both
                            ' objective captions use the same icon box and padding.
                            .SetIconBounds(New Rectangle(15, 15, 70, 70))
                            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Reading_Tips)
                            .SetTextOrientation(New Padding(100, 20, 50, 20), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36)
                            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                            ' Text 141 is the caption; the parent tips box carries the body text
                            ' 142.
                            .TextID = 141
                            .SetMultiLanguage(True)
                        End With
                    End With
                End With

                Dim mandatoryobjective As FlexControl
                With New FlexControl
                    .Parent = infopanel
                    .Name = "db mandatory objective"
                    .ActAsLabel = True
                    With .This
                        .SetFaceOnly()
                        .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 167, 201), Color.FromArgb(255, 255, 167, 201))
                        .SetEnabled(False)
                        ' The mandatory box runs y 495 to 735; the optional box starts at 835, 100
                        ' below, and ends at 835 + 630 = 1465, level with the bottom of the tips
                        ' box.
                        .SetFlexBounds(New Rectangle(2145, 495, 1350, 240))
                        ' A top padding of 110 clears the 100-high caption strip placed inside
                        ' this box.
                        .SetTextOrientation(New Padding(50, 110, 50, 10), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                        .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 10)
                        .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                        ' Text 143 has no parameters here and appears again as the mandatory
                        ' objective row on the results panel.
                        .TextID = 143
                        .SetMultiLanguage(True)
                    End With
                    mandatoryobjective = .This
                End With

                With New FlexControl
                    .Parent = mandatoryobjective
                    .Name = "mandatory objective caption"
                    .ActAsLabel = True
                    With .This
                        .SetEnabled(False)
                        With .SetFaceOnly()
                            ' Caption in a stronger pink than the box body, the same pink as the
                            ' story and quiz page frames and strips.
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                            .SetFlexBounds(New Rectangle(0, 0, 1350, 100))
                            .SetIconBounds(New Rectangle(15, 15, 70, 70))
                            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Reading_MandatoryObjective)
                            .SetTextOrientation(New Padding(100, 20, 20, 20), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36)
                            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                            .TextID = 144
                            .SetMultiLanguage(True)
                        End With
                    End With
                End With

                Dim optionalobjectives As FlexControl
                With New FlexControl
                    .Parent = infopanel
                    .Name = "db optional objectives"
                    .ActAsLabel = True
                    With .This
                        .SetFaceOnly()
                        .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 233, 146), Color.FromArgb(255, 255, 233, 146))
                        .SetEnabled(False)
                        .SetFlexBounds(New Rectangle(2145, 835, 1350, 630))
                        ' The same 120 top padding as the tips box, which clears its 100-high
                        ' caption with 20 to spare. The last orientation argument is 0.5 here, 1
                        ' in the tips box and the story box, and 0 in the other texts.
                        .SetTextOrientation(New Padding(20, 120, 20, 20), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit, 0.5)
                        .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 10)
                        .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 64, 64, 0), Color.FromArgb(255, 64, 64, 0))
                        ' Text 145 takes the two goal strings as its parameters. The same text,
                        ' split into lines, fills the five optional rows on the results panel, so
                        ' its line layout matters in both places.
                        .TextID = 145
                        ' GoalText gets milliseconds: 6 × 60 × 1000 = 360,000 for the reading goal
                        ' and 10 × 60 × 1000 = 600,000 for the quiz goal. Each story replaces both
                        ' with columns 36 and 37.
                        .TextParameters = {TextProvider.GoalText(6 * 60 * 1000, "r"), TextProvider.GoalText(10 * 60 * 1000, "q")}
                        .SetMultiLanguage(True)
                    End With
                    optionalobjectives = .This
                End With

                With New FlexControl
                    .Parent = optionalobjectives
                    .Name = "optional objective caption"
                    .ActAsLabel = True
                    With .This
                        .SetEnabled(False)
                        With .SetFaceOnly()
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0))
                            .SetFlexBounds(New Rectangle(0, 0, 1350, 100))
                            .SetIconBounds(New Rectangle(15, 15, 70, 70))
                            ' The star icon marks the optional objectives here and again on the
                            ' results panel's optional caption.
                            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Star_Icon)
                            .SetTextOrientation(New Padding(100, 20, 20, 20), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36)
                            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                            .TextID = 146
                            .SetMultiLanguage(True)
                        End With
                    End With
                End With

                Dim enjoyreading As FlexControl
                With New FlexControl
                    .Parent = infopanel
                    .Name = "enjoy reading"
                    .ActAsLabel = True
                    With .This
                        .SetEnabled(False)
                        With .SetFaceOnly()
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0))
                            ' The bottom strip spans the card's inner width like the header, x 145
                            ' to 3495, and y 1565 to 1815.
                            .SetFlexBounds(New Rectangle(145, 1565, 3350, 250))
                            ' A bottom padding of 80 keeps this text clear of the 80-high line
                            ' placed inside this strip from 170 to 250.
                            .SetTextOrientation(New Padding(0, 50, 0, 80), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36)
                            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                            ' Text 153 is the strip's main line; text 154, on the child below,
                            ' sits in the strip's lower 80.
                            .TextID = 153
                            .SetMultiLanguage(True)
                        End With
                    End With
                    enjoyreading = .This
                End With

                With New FlexControl
                    .Parent = enjoyreading
                    .Name = "hit escape to go back"
                    .ActAsLabel = True
                    With .This
                        .SetEnabled(False)
                        With .SetFaceOnly()
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                            ' Spans the strip's full 3350 width with a transparent face, so only
                            ' its text shows over the gold.
                            .SetFlexBounds(New Rectangle(0, 170, 3350, 80))
                            .SetTextOrientation(New Padding(5), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36)
                            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                            .TextID = 154
                            .SetMultiLanguage(True)
                        End With
                    End With
                End With

                '-------------------- READ THE STORY
                With New FlexPanel
                    ' The second panel, the story page: one framed box whose own text is the
                    ' story, with a header carrying the timer and a footer.
                    .Parent = MainForm
                    .BackColor = Color.Transparent
                    .Dock = DockStyle.Fill
                    .Visible = False
                    .BackgroundImageLayout = ImageLayout.Stretch
                    ReadingPanel = .This
                End With

                ' Reference to the story box, needed as the parent of the header and footer built
                ' after this block.
                Dim storyholder As FlexControl
                With New FlexControl
                    .Parent = ReadingPanel
                    .Name = "db story text"
                    .ActAsLabel = True
                    With .This
                        ' The story box leaves 50 on every side of the grid: 50 + 3740 + 50 = 3840
                        ' and 50 + 2060 + 50 = 2160.
                        .SetFlexBounds(New Rectangle(50, 50, 3740, 2060))
                        ' A 10-wide pink frame in the same colour as the header and footer strips,
                        ' so each strip meets the frame with no visible seam.
                        .SetFrameWidth(10)
                        .SetFrameBedWidth(0)
                        .SetFaceBedWidth(0)
                        .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                        .SetRadius(New RadiusClass(50, 50, 50, 50))
                        .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                        ' The story is this box's own text, justified, with padding 60 on every
                        ' side and ScaleToFit, and a last orientation argument of 1 as in the tips
                        ' box.
                        .SetTextOrientation(New Padding(60, 60, 60, 60), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit, 1)
                        .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16)
                        .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                        ' Literal text replaced in the refresh by ScrambleStory applied to column
                        ' 14.
                        .SetText("kj gşflkg jfdşlkh jgşlkhjgfşdlkhjfgşlkhjfgşlkhj fşglkh jşfglkh jfgşlkjh fdşlgkhj şfglk hjfgşlkh jfgşlkh jfşlkh fdjkj gşflkg jfdşlkh jgşlkhjgfşdlkhjfgşlkhjfgşlkhj fşglkh jşfglkh jfgşlkjh fdşlgkhj şfglk hjfgşlkh jfgşlkh jfşlkh fdjkj gşflkg jfdşlkh jgşlkhjgfşdlkhjfgşlkhjfgşlkhj fşglkh jşfglkh jfgşlkjh fdşlgkhj şfglk hjfgşlkh jfgşlkh jfşlkh fdjkj gşflkg jfdşlkh jgşlkhjgfşdlkhjfgşlkhjfgşlkhj fşglkh jşfglkh jfgşlkjh fdşlgkhj şfglk hjfgşlkh jfgşlkh jfşlkh fdjkj gşflkg jfdşlkh jgşlkhjgfşdlkhjfgşlkhjfgşlkhj fşglkh jşfglkh jfgşlkjh fdşlgkhj şfglk hjfgşlkh jfgşlkh jfşlkh fdjkj gşflkg jfdşlkh jgşlkhjgfşdlkhjfgşlkhjfgşlkhj fşglkh jşfglkh jfgşlkjh fdşlgkhj şfglk hjfgşlkh jfgşlkh jfşlkh fdjkj gşflkg jfdşlkh jgşlkhjgfşdlkhjfgşlkhjfgşlkhj fşglkh jşfglkh jfgşlkjh fdşlgkhj şfglk hjfgşlkh jfgşlkh jfşlkh fdj")
                        .SetEnabled(False)
                        .SetLensEffect(False)
                        .SetFrameChromeEffect(False)
                    End With
                    storyholder = .This
                End With

                Dim storyheader As FlexControl
                With New FlexControl
                    ' The header is a child of the story box, so its 10,10 is measured from the
                    ' box's corner at 50,50 of the grid.
                    .Parent = storyholder
                    .Name = "header"
                    .ActAsLabel = True
                    With .This
                        With .SetFaceOnly()
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                            ' The header sits inside the 10 frame at 10,10 and is 3740 − 2 × 10 =
                            ' 3720 wide. Its top corners use radius 40, the box's 50 minus the
                            ' frame, so they follow the inner edge of the rounded frame. The
                            ' footer does the same at the bottom, ending at 1930 + 120 = 2050 =
                            ' 2060 − 10.
                            .SetFlexBounds(New Rectangle(10, 10, 3720, 120))
                            .SetRadius(New RadiusClass(40, 40, 0, 0))
                            ' The 80 icon is centred in the 120 strip, 20 + 80 + 20 = 120, and the
                            ' text padding of 120 starts the title just after it.
                            .SetIconBounds(New Rectangle(20, 20, 80, 80))
                            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Reading_MandatoryObjective)
                            .SetTextOrientation(New Padding(120, 20, 20, 20), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40)
                            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                            .SetEnabled(False)
                            ' Text 155 is the reading page title; the quiz header uses text 160
                            ' with the same layout.
                            .TextID = 155
                            .SetMultiLanguage(True)
                        End With
                    End With
                    storyheader = .This
                End With

                With New FlexControl
                    .Parent = storyheader
                    .Name = "timer"
                    .ActAsLabel = True
                    With .This
                        With .SetFaceOnly()
                            ' A white block at the right end of the pink header. It takes the same
                            ' top corner radius of 40, so the header's rounded top-right corner is
                            ' kept.
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                            ' Flush with the header's right end: 3000 + 720 = 3720.
                            .SetFlexBounds(New Rectangle(3000, 0, 720, 120))
                            .SetRadius(New RadiusClass(40, 40, 0, 0))
                            ' The stopwatch icon is centred in the 120 height: 25 + 70 + 25 = 120.
                            .SetIconBounds(New Rectangle(25, 25, 70, 70))
                            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.StopWatch_Red_Icon)
                            .SetEnabled(False)
                        End With

                        ' A Dim inside a With block is scoped to that block, which is why the quiz
                        ' header can declare its own timerlabel further down without a name clash.
                        Dim timerlabel = .This

                        ' The FlexTimer is placed with MyBounds rather than SetFlexBounds and sits
                        ' as a child of the white timer block.
                        With New FlexTimer
                            .Parent = timerlabel
                            ' The timer takes the part of the strip to the right of the 70 icon at
                            ' 25, from 100 to 690, leaving 30 at the right.
                            .MyBounds = New Rectangle(100, 0, 590, 120)
                            ' The refresh finds this timer through ReadingPanel.Component although
                            ' it sits four levels below that panel: story box, header, timer
                            ' block, timer. The lookup depends on that exact name and on Component
                            ' reaching nested children.
                            .Name = "db reading timer"
                            ' Milliseconds, so 60,000 is one minute. Each story sets its own goal
                            ' from column 36, half as much again for section 5.
                            .TimerGoal = 60000
                        End With
                    End With
                End With


                With New FlexControl
                    .Parent = storyholder
                    .Name = "footer"
                    .ActAsLabel = True
                    With .This
                        With .SetFaceOnly()
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                            ' The footer mirrors the header at the bottom edge: bottom corners
                            ' rounded by 40, top corners square.
                            .SetFlexBounds(New Rectangle(10, 1930, 3720, 120))
                            .SetRadius(New RadiusClass(0, 0, 40, 40))
                            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36)
                            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                            .SetEnabled(False)
                            .TextID = 216
                            ' Same text 216 as the quiz footer; only the key name filling its
                            ' parameter differs.
                            .TextParameters = {"<Enter>"}
                            .SetMultiLanguage(True)
                        End With
                    End With
                End With

                '-------------------- QUIZ THE STORY
                With New FlexPanel
                    ' The third panel, the quiz. It reuses the story page's box, header, timer and
                    ' footer layout, with ten question rows between header and footer.
                    .Parent = MainForm
                    .BackColor = Color.Transparent
                    .Dock = DockStyle.Fill
                    .Visible = False
                    .BackgroundImageLayout = ImageLayout.Stretch
                    ReadingQuizPanel = .This
                End With

                Dim questionsholder As FlexControl
                With New FlexControl
                    .Parent = ReadingQuizPanel
                    .Name = "questions holder"
                    .ActAsLabel = True
                    With .This
                        ' Same bounds, frame width, colour and radius as the story box on
                        ' ReadingPanel.
                        .SetFlexBounds(New Rectangle(50, 50, 3740, 2060))
                        .SetFrameWidth(10)
                        .SetFrameBedWidth(0)
                        .SetFaceBedWidth(0)
                        .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                        .SetRadius(New RadiusClass(50, 50, 50, 50))
                        .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                        .SetEnabled(False)
                        .SetLensEffect(False)
                        .SetFrameChromeEffect(False)
                    End With
                    ' Parent of the header, the forty row controls and the footer. The refresh
                    ' fetches it by name only to apply it after the rows.
                    questionsholder = .This
                End With

                Dim quizheader As FlexControl
                With New FlexControl
                    .Parent = questionsholder
                    .Name = "header"
                    .ActAsLabel = True
                    With .This
                        With .SetFaceOnly()
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                            .SetFlexBounds(New Rectangle(10, 10, 3720, 120))
                            .SetRadius(New RadiusClass(40, 40, 0, 0))
                            .SetIconBounds(New Rectangle(20, 20, 80, 80))
                            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Reading_MandatoryObjective)
                            .SetTextOrientation(New Padding(120, 20, 20, 20), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40)
                            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                            .SetEnabled(False)
                            ' Text 160 is the quiz title.
                            .TextID = 160
                            .SetMultiLanguage(True)
                        End With
                    End With
                    quizheader = .This
                End With


                With New FlexControl
                    .Parent = quizheader
                    .Name = "timer"
                    .ActAsLabel = True
                    With .This
                        With .SetFaceOnly()
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                            .SetFlexBounds(New Rectangle(3000, 0, 720, 120))
                            .SetRadius(New RadiusClass(40, 40, 0, 0))
                            .SetIconBounds(New Rectangle(25, 25, 70, 70))
                            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.StopWatch_Red_Icon)
                            .SetEnabled(False)
                        End With

                        ' A second block-scoped timerlabel, this time for the quiz header's timer
                        ' block.
                        Dim timerlabel = .This

                        With New FlexTimer
                            .Parent = timerlabel
                            .MyBounds = New Rectangle(100, 0, 590, 120)
                            ' Looked up from ReadingQuizPanel in the refresh at the same depth as
                            ' the reading timer, so the name must match exactly.
                            .Name = "db quiz timer"
                            ' Each story sets this goal from column 37 unchanged.
                            .TimerGoal = 60000
                        End With
                    End With

                End With

                ' There are exactly ten questions. This loop, the review loop and the refresh loop
                ' all run 1 to 10, and the refresh reads the questions from columns 15 to 24.
                ' Changing the count means changing all three loops and the row arithmetic.
                For i = 1 To 10
                    ' Each pass builds four controls in one row: the number, the question, the
                    ' true control and the false control. Their names end in i, and the refresh
                    ' rebuilds the same strings to find them, so the spaces inside each name must
                    ' stay as written.
                    With New FlexControl
                        .Parent = questionsholder
                        .Name = "question label " & i
                        .ActAsLabel = True
                        With .This
                            ' Rows are 171 apart with 161-high cells, leaving a 10 gap. Row 10
                            ' starts at 180 + 9 × 171 = 1719 and ends at 1880, 50 above the footer
                            ' at 1930. Across the row: number 60–221, question 231–3060, true
                            ' 3070–3370 and false 3380–3680, each 10 apart.
                            .SetFlexBounds(New Rectangle(60, 180 + (i - 1) * 171, 161, 161))
                            With .SetFaceOnly()
                                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                                ' The row number is literal text from i; the refresh does not
                                ' change it.
                                .SetText(i.ToString)
                                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                                .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36)
                                .SetEnabled(False)
                            End With
                        End With
                    End With

                    With New FlexControl
                        .Parent = questionsholder
                        .Name = "db question " & i
                        .ActAsLabel = True
                        With .This
                            ' The question cell runs from 231, 10 after the number cell ends at 60
                            ' + 161 = 221, to 231 + 2829 = 3060.
                            .SetFlexBounds(New Rectangle(231, 180 + (i - 1) * 171, 2829, 161))
                            With .SetFaceOnly()
                                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 203, 223), Color.FromArgb(255, 255, 203, 223))
                                ' Literal text replaced per story by the cleaned question from
                                ' column 14 + i.
                                .SetText("l kfj glkjg fdşlkgj dgfşlhk gjfşhlkfgj hşlkfgjh şlkgfjh şlfgdkjh fşglkhj fgşlkh jfgdşlhk fgjşlhkfg jşhl kfgjh şlfkdgjh şflgkh jfgşldk hjfşglkh jfgdşlhkdfjg lhk")
                                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                                ' NoScale here, unlike most text in this routine, with a font of
                                ' 40 in the 161-high cell.
                                .SetTextOrientation(New Padding(10, 5, 5, 5), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.NoScale, 0)
                                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40)
                                .SetEnabled(False)
                            End With
                        End With
                    End With

                    With New FlexControl
                        .Parent = questionsholder
                        ' The true and false controls set no ActAsLabel and no SetEnabled(False),
                        ' which makes these twenty controls the only FlexControls in this routine
                        ' that are not disabled.
                        .Name = "db question true " & i
                        With .This
                            .SetFlexBounds(New Rectangle(3070, 180 + (i - 1) * 171, 300, 161))
                            With .SetFaceOnly()
                                ' Radio type plus a group per question. The refresh unchecks both
                                ' members of every group with SetChecked(False) before each new
                                ' story.
                                .SetControlType(FlexControl.ControlTypeEnum.Radio)
                                ' The group name carries the question number, so each question has
                                ' its own group holding just its true and false controls.
                                .SetRadioGroup("question " & i)
                                .SetDownedShift(0)
                                .SetCheckedShift(0)
                                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 196, 196, 196), Color.FromArgb(255, 196, 196, 196))
                                ' Grey face when idle, and the header's pink when hovered or
                                ' checked, so a chosen answer is shown by the pink face.
                                .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                                .SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                                ' Texts 157 and 158 label the true and false controls. These
                                ' TextIDs are kept across stories; the refresh only clears the
                                ' checked state.
                                .TextID = 157
                                .SetMultiLanguage(True)
                                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                                .SetTextOrientation(New Padding(20, 20, 20, 20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.NoScale, 0)
                                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30)
                            End With
                        End With
                    End With

                    With New FlexControl
                        .Parent = questionsholder
                        .Name = "db question false " & i
                        With .This
                            ' The false control starts at 3380, 10 after the true control ends at
                            ' 3070 + 300 = 3370, and ends at 3680, leaving 50 before the box's
                            ' inner edge at 3740 − 10 = 3730.
                            .SetFlexBounds(New Rectangle(3380, 180 + (i - 1) * 171, 300, 161))
                            With .SetFaceOnly()
                                .SetControlType(FlexControl.ControlTypeEnum.Radio)
                                .SetRadioGroup("question " & i)
                                .SetDownedShift(0)
                                .SetCheckedShift(0)
                                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 196, 196, 196), Color.FromArgb(255, 196, 196, 196))
                                .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                                .SetFaceGradient(FlexControl.ControlStateEnum.Checked, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                                .TextID = 158
                                .SetMultiLanguage(True)
                                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                                .SetTextOrientation(New Padding(20, 20, 20, 20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.NoScale, 0)
                                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30)
                            End With
                        End With
                    End With
                Next

                With New FlexControl
                    .Parent = questionsholder
                    .Name = "footer"
                    .ActAsLabel = True
                    With .This
                        With .SetFaceOnly()
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                            .SetFlexBounds(New Rectangle(10, 1930, 3720, 120))
                            .SetRadius(New RadiusClass(0, 0, 40, 40))
                            .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36)
                            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                            .SetEnabled(False)
                            .TextID = 216
                            .TextParameters = {"<TAB>"}
                            .SetMultiLanguage(True)
                        End With
                    End With
                End With

                '-------------------- STORY RESULTS
                With New FlexPanel
                    ' The fourth panel, the results summary, and the one panel given a background
                    ' image in this routine.
                    .Parent = MainForm
                    .BackColor = Color.Transparent
                    .Dock = DockStyle.Fill
                    .Visible = False
                    .BackgroundImageLayout = ImageLayout.Stretch
                    .BackgroundImage = My.Resources.review_success_bg
                    ReadingResultPanel = .This
                End With

                With New FlexControl
                    .Parent = ReadingResultPanel
                    ' A wide message box at the top of the results page showing text 161, set once
                    ' here; the refresh does not update it.
                    .Name = "db episode message"
                    .ActAsLabel = True
                    With .This
                        ' The row of boxes below spans the same 170 to 3670 as this message. Boxes
                        ' of 300, 300, 400, 400, 300, 400, 400 and 580 are separated by gaps of
                        ' 60, starting at 170, 530, 890, 1350, 1810, 2170, 2630 and 3090; 3090 +
                        ' 580 = 3670.
                        .SetFlexBounds(New Rectangle(170, 200, 3500, 170))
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
                        .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16)
                        .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                        .TextID = 161
                        .SetMultiLanguage(True)
                    End With
                End With

                With New FlexControl
                    .Parent = ReadingResultPanel
                    .Name = "stage holder"
                    .ActAsLabel = True
                    With .This
                        ' First of eight boxes in one row from y 430 to 630. Each box is a
                        ' 200-high holder with a 73-high caption band and a value area under it.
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

                        ' Block-scoped reference to this box, declared again as holder in each of
                        ' the boxes that follow.
                        Dim holder = .This

                        With New FlexControl
                            .Parent = holder
                            .Name = "stage label"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetEnabled(False)
                                    ' Inside the 2 frame, the caption band is 296 wide from 2. Its
                                    ' top corners use 18, the holder's 20 minus the frame, to
                                    ' follow the rounded edge. The value area below runs from 75
                                    ' to 198, 2 short of the 200 height.
                                    .SetFlexBounds(New Rectangle(2, 2, 296, 73))
                                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                                    ' Text 136, the same stage word used in the story card's
                                    ' header.
                                    .TextID = 136
                                    .SetMultiLanguage(True)
                                End With
                            End With
                        End With

                        With New FlexControl
                            .Parent = holder
                            .Name = "db stage no"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetEnabled(False)
                                    .SetFlexBounds(New Rectangle(2, 75, 296, 123))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                    .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 60)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    ' The values on the results panel are literal, and the refresh
                                    ' in this routine leaves them as built: stage, episode, both
                                    ' times, correct count, speed, comprehension, effective speed
                                    ' and the five star icons.
                                    .SetText("28")
                                End With
                            End With
                        End With
                    End With
                End With

                With New FlexControl
                    .Parent = ReadingResultPanel
                    .Name = "episode holder"
                    .ActAsLabel = True
                    With .This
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

                        Dim holder = .This

                        With New FlexControl
                            .Parent = holder
                            .Name = "episode label"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetEnabled(False)
                                    .SetFlexBounds(New Rectangle(2, 2, 296, 73))
                                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                                    .TextID = 137
                                    .SetMultiLanguage(True)
                                End With
                            End With
                        End With

                        With New FlexControl
                            .Parent = holder
                            .Name = "db episode no"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetEnabled(False)
                                    .SetFlexBounds(New Rectangle(2, 75, 296, 123))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                    .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 60)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    ' Literal episode value on the results panel, set once here.
                                    .SetText("9")
                                End With
                            End With
                        End With
                    End With
                End With

                With New FlexControl
                    .Parent = ReadingResultPanel
                    .Name = "reading time holder"
                    .ActAsLabel = True
                    With .This
                        ' The two time boxes are 400 wide, against 300 for the stage, episode and
                        ' corrects boxes.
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

                        Dim holder = .This

                        With New FlexControl
                            .Parent = holder
                            .Name = "reading time label"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetEnabled(False)
                                    .SetFlexBounds(New Rectangle(2, 2, 396, 73))
                                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                                    ' Text 163 captions the reading time; the quiz time box beside
                                    ' it uses text 164.
                                    .TextID = 163
                                    .SetMultiLanguage(True)
                                End With
                            End With
                        End With

                        With New FlexControl
                            .Parent = holder
                            .Name = "db reading time"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetEnabled(False)
                                    .SetFlexBounds(New Rectangle(2, 75, 396, 123))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 60)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    ' Literal time text; the refresh here leaves it unchanged.
                                    .SetText("00:00.00")
                                End With
                            End With
                        End With
                    End With
                End With

                With New FlexControl
                    .Parent = ReadingResultPanel
                    .Name = "quiz time holder"
                    .ActAsLabel = True
                    With .This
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

                        Dim holder = .This

                        With New FlexControl
                            .Parent = holder
                            .Name = "quiz time label"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetEnabled(False)
                                    .SetFlexBounds(New Rectangle(2, 2, 396, 73))
                                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                                    .TextID = 164
                                    .SetMultiLanguage(True)
                                End With
                            End With
                        End With

                        With New FlexControl
                            .Parent = holder
                            .Name = "db quiz time"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetEnabled(False)
                                    .SetFlexBounds(New Rectangle(2, 75, 396, 123))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 60)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    .SetText("00:33.00")
                                End With
                            End With
                        End With

                    End With
                End With

                With New FlexControl
                    .Parent = ReadingResultPanel
                    .Name = "corrects holder"
                    .ActAsLabel = True
                    With .This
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

                        Dim holder = .This

                        With New FlexControl
                            .Parent = holder
                            .Name = "corrects label"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetEnabled(False)
                                    .SetFlexBounds(New Rectangle(2, 2, 296, 73))
                                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                                    .TextID = 165
                                    .SetMultiLanguage(True)
                                End With
                            End With
                        End With

                        With New FlexControl
                            .Parent = holder
                            .Name = "db corrects"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetFlexBounds(New Rectangle(2, 75, 296, 123))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                    .SetEnabled(False)
                                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 60)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    ' A literal 10, matching the ten question rows; the refresh
                                    ' here does not change it.
                                    .SetText("10")
                                End With
                            End With
                        End With

                    End With
                End With

                With New FlexControl
                    .Parent = ReadingResultPanel
                    .Name = "reading speed holder"
                    .ActAsLabel = True
                    With .This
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

                        Dim holder = .This

                        With New FlexControl
                            .Parent = holder
                            .Name = "reading speed label"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetEnabled(False)
                                    .SetFlexBounds(New Rectangle(2, 2, 396, 73))
                                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                                    .TextID = 167
                                    .SetMultiLanguage(True)
                                End With
                            End With
                        End With

                        With New FlexControl
                            .Parent = holder
                            .Name = "db reading speed"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetEnabled(False)
                                    ' The speed value takes y 75 to 148 and the unit label below
                                    ' it 148 to 198, splitting the 123-high value area into 73 and
                                    ' 50. Comprehension and effective speed use the same split.
                                    .SetFlexBounds(New Rectangle(2, 75, 396, 73))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                    .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 50)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    .SetText("315")
                                End With
                            End With
                        End With

                        With New FlexControl
                            .Parent = holder
                            .Name = "reading speed wpm label"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetEnabled(False)
                                    .SetFlexBounds(New Rectangle(2, 148, 396, 50))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                    .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Bottom, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    ' Text 166 is the unit label shared by reading speed and
                                    ' effective speed, right-aligned at the bottom of its band.
                                    .TextID = 166
                                    .SetMultiLanguage(True)
                                End With
                            End With
                        End With
                    End With
                End With

                With New FlexControl
                    .Parent = ReadingResultPanel
                    .Name = "comprehension holder"
                    .ActAsLabel = True
                    With .This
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

                        Dim holder = .This

                        With New FlexControl
                            .Parent = holder
                            .Name = "comprehension label"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetFlexBounds(New Rectangle(2, 2, 396, 73))
                                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    .SetEnabled(False)
                                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                                    .TextID = 168
                                    .SetMultiLanguage(True)
                                End With
                            End With
                        End With

                        With New FlexControl
                            .Parent = holder
                            .Name = "db comprehension"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetFlexBounds(New Rectangle(2, 75, 396, 73))
                                    .SetEnabled(False)
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                    .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 50)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    .SetText("100")
                                End With
                            End With
                        End With

                        With New FlexControl
                            .Parent = holder
                            .Name = "comprehension unit label"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetFlexBounds(New Rectangle(2, 148, 396, 50))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                    .SetEnabled(False)
                                    .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Bottom, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    ' The comprehension unit is a literal percent sign rather than
                                    ' a table text.
                                    .SetText("%")
                                End With
                            End With
                        End With
                    End With
                End With

                With New FlexControl
                    .Parent = ReadingResultPanel
                    .Name = "effective holder"
                    .ActAsLabel = True
                    With .This
                        ' The widest box, 580, ending at 3090 + 580 = 3670 in line with the
                        ' message above.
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

                        Dim holder = .This

                        With New FlexControl
                            .Parent = holder
                            .Name = "effective label"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetEnabled(False)
                                    .SetFlexBounds(New Rectangle(2, 2, 576, 73))
                                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 26)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                                    .TextID = 169
                                    .SetMultiLanguage(True)
                                End With
                            End With
                        End With

                        With New FlexControl
                            .Parent = holder
                            .Name = "db effective"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetEnabled(False)
                                    .SetFlexBounds(New Rectangle(2, 75, 576, 73))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                    .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 50)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    .SetText("457")
                                End With
                            End With
                        End With

                        With New FlexControl
                            .Parent = holder
                            .Name = "effective wpm label"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetEnabled(False)
                                    .SetFlexBounds(New Rectangle(2, 148, 576, 50))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                    .SetTextOrientation(New Padding(0), TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextVerticalAlignEnum.Bottom, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 24)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    .TextID = 166
                                    .SetMultiLanguage(True)
                                End With
                            End With
                        End With
                    End With
                End With

                With New FlexControl
                    .Parent = ReadingResultPanel
                    ' The five stars are disabled icon holders with transparent faces. Which of
                    ' the on and off icons each shows is fixed here, and the refresh does not
                    ' change them.
                    .Name = "db star rt"
                    .ActAsLabel = True
                    With .This
                        .SetEnabled(False)
                        With .SetFaceOnly()
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                            ' Stars sit just below the boxes at y 630 = 430 + 200. 1045 + 45 =
                            ' 1090 centres this 90 star under the reading time box (890 + 400 /
                            ' 2). The quiz time star at 1505 centres under 1550 the same way.
                            .SetFlexBounds(New Rectangle(1045, 630, 90, 90))
                            .SetIconBounds(New Rectangle(0, 0, 90, 90))
                            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_Off_Icon)
                        End With
                    End With
                End With

                With New FlexControl
                    .Parent = ReadingResultPanel
                    .Name = "db star qt"
                    .ActAsLabel = True
                    With .This
                        .SetEnabled(False)
                        With .SetFaceOnly()
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                            .SetFlexBounds(New Rectangle(1505, 630, 90, 90))
                            .SetIconBounds(New Rectangle(0, 0, 90, 90))
                            ' Built with the on icon, whereas the reading time star is built with
                            ' the off icon.
                            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_On_Icon)
                        End With
                    End With
                End With

                With New FlexControl
                    .Parent = ReadingResultPanel
                    ' First of three quiz stars, built with the first on and the other two off.
                    .Name = "db star q1"
                    .ActAsLabel = True
                    With .This
                        With .SetFaceOnly()
                            .SetEnabled(False)
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                            ' The three quiz stars at 1825, 1915 and 2005 span 1825 to 2095,
                            ' centred on 1960, the middle of the corrects box (1810 + 300 / 2).
                            .SetFlexBounds(New Rectangle(1825, 630, 90, 90))
                            .SetIconBounds(New Rectangle(0, 0, 90, 90))
                            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_On_Icon)
                        End With
                    End With
                End With

                With New FlexControl
                    .Parent = ReadingResultPanel
                    .Name = "db star q2"
                    .ActAsLabel = True
                    With .This
                        .SetEnabled(False)
                        With .SetFaceOnly()
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                            .SetFlexBounds(New Rectangle(1915, 630, 90, 90))
                            .SetIconBounds(New Rectangle(0, 0, 90, 90))
                            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_Off_Icon)
                        End With
                    End With
                End With

                With New FlexControl
                    .Parent = ReadingResultPanel
                    .Name = "db star q3"
                    .ActAsLabel = True
                    With .This
                        .SetEnabled(False)
                        With .SetFaceOnly()
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                            .SetFlexBounds(New Rectangle(2005, 630, 90, 90))
                            .SetIconBounds(New Rectangle(0, 0, 90, 90))
                            .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_Off_Icon)
                        End With
                    End With
                End With

                With New FlexControl
                    .Parent = ReadingResultPanel
                    .Name = "mandatory holder"
                    .ActAsLabel = True
                    With .This
                        ' Centred across the grid: (3840 − 1904) / 2 = 968.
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

                        Dim holder = .This

                        With New FlexControl
                            .Parent = holder
                            .Name = "mandatory label"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetEnabled(False)
                                    ' The caption band is 103 high with an 83 icon at 10,10 and
                                    ' text padding 100 to start after it. The objective row below
                                    ' starts at 103 and is 103 high, reaching 206 in the 210-high
                                    ' holder.
                                    .SetFlexBounds(New Rectangle(2, 2, 1900, 103))
                                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    .SetIconBounds(New Rectangle(10, 10, 83, 83))
                                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Reading_MandatoryObjective)
                                    .SetTextOrientation(New Padding(100, 10, 10, 10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                                    ' Text 144, the same caption used above the mandatory
                                    ' objective on the story card.
                                    .TextID = 144
                                    .SetMultiLanguage(True)
                                End With
                            End With
                        End With

                        With New FlexControl
                            .Parent = holder
                            .Name = "mandatory objective"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetFlexBounds(New Rectangle(2, 103, 1900, 103))
                                    .SetEnabled(False)
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                    .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    ' Text 143, the mandatory objective itself, also shown in the
                                    ' mandatory box on the story card.
                                    .TextID = 143
                                    .SetMultiLanguage(True)
                                    ' The icon from 1797 to 1880 leaves 20 of the 1900 width at
                                    ' the right.
                                    .SetIconBounds(New Rectangle(1797, 10, 83, 83))
                                    ' The mandatory row starts with the check icon, while the five
                                    ' optional rows below start with the cross icon; the refresh
                                    ' resets the optional rows to the cross.
                                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Check_Icon)
                                End With
                            End With
                        End With
                    End With
                End With

                With New FlexControl
                    .Parent = ReadingResultPanel
                    .Name = "optional holder"
                    .ActAsLabel = True
                    With .This
                        ' The optional holder spans y 1138 to 1772, holding the caption band and
                        ' five rows.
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

                        Dim holder = .This

                        With New FlexControl
                            .Parent = holder
                            .Name = "optional label"
                            .ActAsLabel = True
                            With .This
                                With .SetFaceOnly()
                                    .SetFlexBounds(New Rectangle(2, 2, 1900, 103))
                                    .SetEnabled(False)
                                    .SetRadius(New RadiusClass(18, 18, 0, 0))
                                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                    .SetIconBounds(New Rectangle(10, 10, 83, 83))
                                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Star_Icon)
                                    .SetTextOrientation(New Padding(100, 10, 10, 10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40)
                                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                                    ' Text 146, the optional objectives caption also used on the
                                    ' story card.
                                    .TextID = 146
                                    .SetMultiLanguage(True)
                                End With
                            End With
                        End With


                        ' Built with fixed goals of 60,000 and 70,000 ms (1 × 60 × 1000 + 10000);
                        ' each story rebuilds these lines with its own goals from columns 36 and
                        ' 37. The split is on the whole CR LF pair, and text 145 must give at
                        ' least five lines, or the loop below throws IndexOutOfRangeException.
                        optionals = TextProvider.GetParameteredText(145, {TextProvider.GoalText(1 * 60 * 1000, "r"), TextProvider.GoalText(1 * 60 * 1000 + 10000, "q")}).Split({vbCrLf}, StringSplitOptions.None)

                        ' Builds the five optional rows from the lines of text 145 split just
                        ' above; row i + 1 shows line i.
                        For i = 0 To 4

                            'there are only 5 lines for optional objectives unfortunately. if they escalate these lines could be buggy.
                            With New FlexControl
                                .Parent = holder
                                ' In VB, + binds tighter than &, so the name ends in the number i
                                ' + 1: i = 0 gives "db optional objective 1". The refresh builds
                                ' the names with the same expression.
                                .Name = "db optional objective " & i + 1
                                .ActAsLabel = True
                                With .This
                                    .SetEnabled(False)
                                    With .SetFaceOnly()
                                        ' Rows are 106 apart with 104-high cells below the 103
                                        ' caption. Row 5 starts at 106 + 4 × 106 = 530 and ends at
                                        ' 634, the holder's full height.
                                        .SetFlexBounds(New Rectangle(2, 106 + i * 106, 1900, 104))
                                        .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                        .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                        .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30)
                                        .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                                        ' Shows line i as literal text; the refresh sets these
                                        ' rows again with the current story's goals.
                                        .SetText(optionals(i))
                                        ' The 84 icon at 1796 ends at 1880, 20 short of the 1900
                                        ' row, in line with the mandatory row's check icon ending
                                        ' at 1797 + 83 = 1880.
                                        .SetIconBounds(New Rectangle(1796, 10, 84, 84))
                                        .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Cross_Icon)
                                    End With
                                End With
                            End With

                        Next

                    End With
                End With

                With New FlexControl
                    .Parent = ReadingResultPanel
                    .Name = "db motivation message"
                    .ActAsLabel = True
                    With .This
                        ' The motivation line spans y 1770 to 1990 and the continue line below it
                        ' 1990 to 2080.
                        .SetFlexBounds(New Rectangle(80, 1770, 3680, 220))
                        With .SetFaceOnly()
                            .SetEnabled(False)
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16)
                            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                            ' Only the first CR LF separated line of text 170 is shown, as literal
                            ' text. This control is not switched to multi-language, and the
                            ' per-story refresh never sets it.
                            .SetText(TextProvider.GetParameteredText(170, Nothing).Split(vbCrLf)(0))
                        End With
                    End With
                End With

                With New FlexControl
                    .Parent = ReadingResultPanel
                    .Name = "continue message"
                    .ActAsLabel = True
                    With .This
                        .SetFlexBounds(New Rectangle(80, 1990, 3680, 90))
                        With .SetFaceOnly()
                            .SetEnabled(False)
                            .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                            .SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 16)
                            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                            ' Text 171 is also the continue line at the bottom of the review page.
                            .TextID = 171
                            .SetMultiLanguage(True)
                        End With
                    End With
                End With

                '-------------------- EVALUATE THE EXCERCISE
                With New FlexPanel
                    .Parent = MainForm
                    .BackColor = Color.Transparent
                    .Dock = DockStyle.Fill
                    .Visible = False
                    .BackgroundImageLayout = ImageLayout.Stretch
                    ReadingEvaluationPanel = .This
                End With

                With New FlexControl
                    .Parent = ReadingEvaluationPanel
                    .Name = "stages label"
                    ' The review page's controls set ActAsLabel to False and control type Button,
                    ' while staying disabled like the rest of this routine's labels.
                    .ActAsLabel = False
                    With .This
                        .SetFlexBounds(New Rectangle(0, 0, 3840, 100))
                        .SetRadius(New RadiusClass(0, 0, 0, 0))
                        .SetFrameWidth(0)
                        .SetFrameBedWidth(0)
                        .SetFaceBedWidth(0)
                        .SetEnabled(False)
                        .SetLensEffect(False)
                        .SetControlType(FlexControl.ControlTypeEnum.Button)
                        .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                        ' Text 245 heads the page; the caption band below shows the story caption
                        ' from column 13.
                        .TextID = 245
                        .SetMultiLanguage(True)
                        .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40)
                        .SetTextOrientation(New Padding(5), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                        .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    End With
                End With

                With New FlexControl
                    .Parent = ReadingEvaluationPanel
                    .Name = "db story caption"
                    .ActAsLabel = False
                    With .This
                        .SetFlexBounds(New Rectangle(0, 100, 3840, 100))
                        .SetRadius(New RadiusClass(0, 0, 0, 0))
                        .SetFrameWidth(0)
                        .SetFrameBedWidth(0)
                        .SetFaceBedWidth(0)
                        .SetEnabled(False)
                        .SetLensEffect(False)
                        .SetControlType(FlexControl.ControlTypeEnum.Button)
                        .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                        .SetText("şlkşlkşlkşlkşlk")
                        ' Caption and story text on this page come straight from the story row, so
                        ' they are plain text rather than table texts.
                        .SetMultiLanguage(False)
                        .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40)
                        .SetTextOrientation(New Padding(5), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                        .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 0, 102, 255), Color.FromArgb(255, 0, 102, 255))
                    End With
                End With

                With New FlexControl
                    .Parent = ReadingEvaluationPanel
                    .Name = "db story text"
                    .ActAsLabel = False
                    With .This
                        .SetFlexBounds(New Rectangle(0, 200, 3840, 760))
                        .SetRadius(New RadiusClass(0, 0, 0, 0))
                        .SetFrameWidth(0)
                        .SetFrameBedWidth(0)
                        .SetFaceBedWidth(0)
                        .SetEnabled(False)
                        .SetLensEffect(False)
                        .SetControlType(FlexControl.ControlTypeEnum.Button)
                        .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                        .SetText("şlkşlkşlkşlkşlk")
                        .SetMultiLanguage(False)
                        .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40)
                        ' The story text band is 760 high with ScaleToFit and receives column 14
                        ' unscrambled in the refresh.
                        .SetTextOrientation(New Padding(5), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit, 0)
                        .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 32, 32, 32), Color.FromArgb(255, 32, 32, 32))
                    End With
                End With

                With New FlexControl
                    .Parent = ReadingEvaluationPanel
                    .Name = "question"
                    .ActAsLabel = False
                    With .This
                        .SetFlexBounds(New Rectangle(0, 960, 3240, 100))
                        .SetRadius(New RadiusClass(0, 0, 0, 0))
                        .SetFrameWidth(0)
                        .SetFrameBedWidth(0)
                        .SetFaceBedWidth(0)
                        .SetEnabled(False)
                        .SetLensEffect(False)
                        .SetControlType(FlexControl.ControlTypeEnum.Button)
                        .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                        ' Column headings: text 246 over the questions and text 247 over the given
                        ' answers.
                        .TextID = 246
                        .SetMultiLanguage(True)
                        .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40)
                        .SetTextOrientation(New Padding(5), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                        .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    End With
                End With

                With New FlexControl
                    .Parent = ReadingEvaluationPanel
                    .Name = "given answer"
                    .ActAsLabel = False
                    With .This
                        ' The answer column starts where the question column ends, at 3240, and
                        ' runs to the edge: 3240 + 600 = 3840. The ten rows below use the same
                        ' split.
                        .SetFlexBounds(New Rectangle(3240, 960, 600, 100))
                        .SetRadius(New RadiusClass(0, 0, 0, 0))
                        .SetFrameWidth(0)
                        .SetFrameBedWidth(0)
                        .SetFaceBedWidth(0)
                        .SetEnabled(False)
                        .SetLensEffect(False)
                        .SetControlType(FlexControl.ControlTypeEnum.Button)
                        .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                        .TextID = 247
                        .SetMultiLanguage(True)
                        .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40)
                        .SetTextOrientation(New Padding(5), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                        .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    End With
                End With

                ' Builds the ten review rows, each a question cell and an answer cell. The refresh
                ' in this routine updates the question cells only; the answer cells keep their
                ' built text.
                For i = 1 To 10
                    With New FlexControl
                        .Parent = ReadingEvaluationPanel
                        .Name = "db question " & i
                        .ActAsLabel = False
                        With .This
                            ' Row 10 starts at 1060 + 9 × 100 = 1960 and ends at 2060, where the
                            ' continue line begins.
                            .SetFlexBounds(New Rectangle(0, 1060 + (i - 1) * 100, 3240, 100))
                            With .SetFaceOnly()
                                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                ' Replaced in the refresh by the same cleaned question text the
                                ' quiz row gets.
                                .SetText("l kfj glkjg fdşlkgj dgfşlhk gjfşhlkfgj hşlkfgjh şlkgfjh şlfgdkjh fşglkhj fgşlkh jfgdşlhk fgjşlhkfg jşhl kfgjh şlfkdgjh şflgkh jfgşldk hjfşglkh jfgdşlhkdfjg lhk")
                                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                                .SetTextOrientation(New Padding(5, 5, 5, 5), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40)
                                .SetEnabled(False)
                            End With
                        End With
                    End With

                    With New FlexControl
                        .Parent = ReadingEvaluationPanel
                        ' The answer cells set no ActAsLabel, unlike the other review controls,
                        ' and nothing in this routine writes to them after the build.
                        .Name = "db answer " & i
                        With .This
                            .SetFlexBounds(New Rectangle(3240, 1060 + (i - 1) * 100, 600, 100))
                            With .SetFaceOnly()
                                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                                .SetText("l kfj ")
                                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                                .SetTextOrientation(New Padding(5, 5, 5, 5), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40)
                                .SetEnabled(False)
                            End With
                        End With
                    End With

                Next

                With New FlexControl
                    .Parent = ReadingEvaluationPanel
                    .Name = "to continue"
                    .ActAsLabel = False
                    With .This
                        .SetFlexBounds(New Rectangle(0, 2060, 3840, 100))
                        .SetRadius(New RadiusClass(0, 0, 0, 0))
                        .SetFrameWidth(0)
                        .SetFrameBedWidth(0)
                        .SetFaceBedWidth(0)
                        .SetEnabled(False)
                        .SetLensEffect(False)
                        .SetControlType(FlexControl.ControlTypeEnum.Button)
                        .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                        ' Text 171, the same continue text as at the bottom of the results page.
                        .TextID = 171
                        .SetMultiLanguage(True)
                        .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40)
                        .SetTextOrientation(New Padding(5), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                        .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    End With
                End With

            End With

        End If

        ' Everything from here runs on every call, whether or not the panels were just built. It
        ' refreshes each control it looks up by name with the next story. The previous story table
        ' is disposed before the next one is fetched, and every value read below comes from the
        ' new table.
        If Not Story Is Nothing Then Story.Dispose()
        ' Story is a module-level table kept across calls. If DB_RetrieveNextStory gives Nothing,
        ' reading Story.Rows below throws NullReferenceException, and on the next call the Nothing
        ' test skips the Dispose.
        Story = DataProvider.DB_RetrieveNextStory

        ' Columns read below: 9 feeds the word count label and the speed figure. 10 and 12 fill
        ' the two parameters of text 135, 11 the author, 13 the caption and 14 the story text. 15
        ' to 24 hold the ten questions, 36 and 37 the reading and quiz goals in milliseconds, and
        ' 38 is the value tested for the level text.
        Dim i1 As Integer = 0
        ' Only the first row of the returned table is read. An empty table makes the Rows indexer
        ' throw IndexOutOfRangeException here, before any control has been touched, so the panels
        ' still show the previous story.
        Dim r As DataRow = Story.Rows(i1)

        ' The locals declared at the top are assigned only while the panels are being built. On
        ' every later call that block is skipped, so both are fetched again by control name. These
        ' names must match the ones given during the build.
        infopanel = ReadingInfoPanel.Component("info panel")
        ' Component's result goes straight into FlexControl locals here and into FlexTimer
        ' variables further on, while most other lookups wrap it in CType. Either way, the named
        ' object must be of the type it is assigned or cast to.
        headerinfopanel = ReadingInfoPanel.Component("header info panel")

        'details
        With CType(ReadingInfoPanel.Component("db story caption"), FlexControl)
            ' A control named "db story caption" exists on both ReadingInfoPanel and
            ' ReadingEvaluationPanel. Each lookup names its panel, and both copies are filled from
            ' column 13.
            .SetText(r.Item(13))
            .ApplyChanges()
        End With
        With CType(ReadingInfoPanel.Component("db author"), FlexControl)
            ' Column 11 fills the one parameter slot of text 134, passed on as it comes out of the
            ' row.
            .TextParameters = {r.Item(11)}
            .ApplyChanges()
        End With
        With CType(ReadingInfoPanel.Component("db book"), FlexControl)
            ' The order matters: the first parameter of text 135 comes from column 12 and the
            ' second from column 10. Swapping them swaps their places in the shown text.
            .TextParameters = {r.Item(12), r.Item(10)}
            .ApplyChanges()
        End With
        With CType(ReadingInfoPanel.Component("db stage no"), FlexControl)
            ' Stage and episode come from the module's CurrentStage and CurrentSection, not from
            ' the story row.
            .SetText(CurrentStage.ToString)
            .ApplyChanges()
        End With
        With CType(ReadingInfoPanel.Component("db episode no"), FlexControl)
            ' CurrentSection is the same value that selects the exercise-type text below and the
            ' extra reading time for section 5.
            .SetText(CurrentSection.ToString)
            .ApplyChanges()
        End With
        With CType(ReadingInfoPanel.Component("db excercise type"), FlexControl)
            ' Maps CurrentSection 1 to 9 to an exercise-type text. Section 8 shows the same text
            ' as section 1. Section 9 picks one of four texts by stage in blocks of seven: 1–7,
            ' 8–14, 15–21 and 22–28. A section or stage outside these ranges matches no case and
            ' keeps the TextID the control already had, which on later calls is the previous
            ' story's.
            Select Case CurrentSection
                ' Sections 1 to 7 map in order to texts 122 to 128, that is 121 plus the section
                ' number.
                Case 1 : .TextID = 122
                Case 2 : .TextID = 123
                Case 3 : .TextID = 124
                Case 4 : .TextID = 125
                Case 5 : .TextID = 126
                Case 6 : .TextID = 127
                Case 7 : .TextID = 128
                Case 8 : .TextID = 122

                ' Example: section 9 at stage 10 falls in the second block, 8 to 14, and shows
                ' text 130.
                Case 9
                    Select Case CurrentStage
                        Case 1, 2, 3, 4, 5, 6, 7
                            .TextID = 129
                        Case 8, 9, 10, 11, 12, 13, 14
                            .TextID = 130
                        Case 15, 16, 17, 18, 19, 20, 21
                            .TextID = 131
                        Case 22, 23, 24, 25, 26, 27, 28
                            .TextID = 132
                    End Select
            End Select
            .ApplyChanges()
        End With
        ' The user level label is the one refreshed control that changes mode between stories, by
        ' the two branches below.
        With CType(ReadingInfoPanel.Component("db user level"), FlexControl)

            ' Both branches set TextID and the multi-language flag because the same control is
            ' reused for every story. Setting only one of them would leave the other branch's mode
            ' in place from the previous call.
            If r.Item(38) < 5 Then
                ' Column 38 is compared with 5. Example: 4 gives text 139, while 5 gives the
                ' computed speed figure.
                .TextID = 139 'non existing user
                .SetMultiLanguage(True)
            Else
                ' TextID is set to -1 and multi-language turned off, so the label shows the
                ' literal number set next rather than a table text.
                .TextID = -1
                .SetMultiLanguage(False)
                ' This is the words per minute implied by the reading goal: 60,000 ms per minute
                ' times the word count, divided by the goal in milliseconds. For 151 words and a
                ' 45,000 ms goal: 60000 × 151 / 45000 ≈ 201.3, shown as "201". VB's / operator
                ' gives a Double here, so nothing is truncated before formatting. "#,##0" rounds
                ' to a whole number and adds the current culture's group separators. A zero goal
                ' yields infinity rather than an exception.
                .SetText((60 * 1000 * CLng(r.Item(9)) / CLng(r.Item(36))).ToString("#,##0"))
            End If
            .ApplyChanges()
        End With
        With CType(ReadingInfoPanel.Component("db language pack"), FlexControl)

            ' LCase makes the match case-insensitive. Only these twelve codes map to a text. Any
            ' other content language keeps the label's previous TextID, which on the first call is
            ' 114, the same text as the "tur" case.
            Select Case LCase(SettingsProvider.ContentLanguage)
                ' Example: a ContentLanguage of "ENG" becomes "eng" after LCase and selects text
                ' 107.
                Case "aze" : .TextID = 104
                Case "deu" : .TextID = 105
                Case "ell" : .TextID = 106
                Case "eng" : .TextID = 107
                Case "spa" : .TextID = 108
                Case "fra" : .TextID = 109
                Case "ita" : .TextID = 110
                Case "pol" : .TextID = 111
                Case "rus" : .TextID = 112
                Case "ron" : .TextID = 113
                Case "tur" : .TextID = 114
                Case "ukr" : .TextID = 115

            End Select
            .ApplyChanges()
        End With
        With CType(ReadingInfoPanel.Component("db age group"), FlexControl)
            ' Running selects age-group text 0 to 3. Any other value keeps the previous TextID.
            ' The build sets 2, the same text as "ahob k3".
            Select Case Running
                ' Running is compared with these four exact strings; "ahob k1" gives 0 and "ahob
                ' k4" gives 3.
                Case "ahob k1" : .TextID = 0
                Case "ahob k2" : .TextID = 1
                Case "ahob k3" : .TextID = 2
                Case "ahob k4" : .TextID = 3
            End Select
            .ApplyChanges()
        End With
        With CType(ReadingInfoPanel.Component("db wordcount"), FlexControl)
            ' Column 9 fills the word count text, and the same column feeds the speed figure in
            ' the user level label.
            .TextParameters = {r.Item(9)}
            .ApplyChanges()
        End With

        ' Children are applied first and their containers after, innermost out: this header panel
        ' now, then the info panel once the objectives are set. The quiz rows follow the same
        ' order with the questions holder.
        headerinfopanel.ApplyChanges()

        ' The card's optional objectives show this story's goals through text 145; the results
        ' rows further down are filled from the same text with the same two parameters, so the two
        ' lists agree.
        With CType(ReadingInfoPanel.Component("db optional objectives"), FlexControl)
            ' The goals are milliseconds from columns 36 and 37. GoalText receives them with "r"
            ' and "q", the same pairing used for the results rows below.
            .TextParameters = {TextProvider.GoalText(r.Item(36), "r"), TextProvider.GoalText(r.Item(37), "q")}
            .ApplyChanges()
        End With

        ' The card is applied last, after its header and objective children have been set.
        infopanel.ApplyChanges()

        '-------------------- PLEASE READ THE TEXT
        Dim storytext As FlexControl = ReadingPanel.Component("db story text")
        ' rt and qzt hold the two FlexTimers looked up by name; only their goals are changed here.
        Dim rt As FlexTimer
        ' The reading page gets ScrambleStory's result for column 14, while the review page below
        ' gets column 14 unchanged.
        storytext.SetText(ScrambleStory(r.Item(14)))
        ' Assigned without CType, so this lookup relies on "db reading timer" being the FlexTimer
        ' built under the story header.
        rt = ReadingPanel.Component("db reading timer")

        ' Section 5 gets half as much time again as the stored goal, so a 60,000 ms goal becomes
        ' 90,000. Every other section uses column 36 as it is. Both branches assign the goal, so
        ' the build value never carries into a shown story.
        If CurrentSection = 5 Then
            ' Example: a column 36 of 45,000 gives 45,000 × 1.5 = 67,500 for section 5.
            rt.TimerGoal = r.Item(36) * 1.5
        Else
            rt.TimerGoal = r.Item(36)
        End If

        ' Applied once both the new story text and the timer goal are in place.
        storytext.ApplyChanges()


        '-------------------- QUIZ THE STORY
        Dim qzt As FlexTimer
        ' The quiz timer, found by name under the quiz header.
        qzt = ReadingQuizPanel.Component("db quiz timer")
        ' The quiz goal has no section adjustment; column 37 is used as it is for every section.
        qzt.TimerGoal = r.Item(37)

        ' Fetched only so it can be applied after all ten rows are set. The rows themselves are
        ' looked up directly on ReadingQuizPanel.
        Dim questions As FlexControl = ReadingQuizPanel.Component("questions holder")

        ' One pass per question number, covering the quiz row, the review row and the two answer
        ' controls for that number.
        For i = 1 To 10
            ' The quiz copy is found on ReadingQuizPanel and the review copy on
            ' ReadingEvaluationPanel, both named "db question " & i; the panel each lookup starts
            ' from is what tells them apart.
            With CType(ReadingQuizPanel.Component("db question " & i), FlexControl)
                ' Removes every line break, CR LF pairs first and then lone CR and LF, and trims
                ' both ends, so each question becomes one line. Breaks are removed, not replaced
                ' by a space, so the words on either side of a break run together. The quiz page
                ' and the review page get the same cleaned text from column 14 + i, that is
                ' columns 15 to 24.
                .SetText(Trim(Replace(r.Item(14 + i), vbCrLf, "", 1, -1).Replace(vbCr, "").Replace(vbLf, "")))
                .ApplyChanges()
            End With
            With CType(ReadingEvaluationPanel.Component("db question " & i), FlexControl)
                ' The same cleaning expression as the quiz row above, so a change to how questions
                ' are cleaned has to be made in both places to keep the two pages alike. Example:
                ' a cell holding "Is the sky", CR LF, "blue?" becomes "Is the skyblue?".
                .SetText(Trim(Replace(r.Item(14 + i), vbCrLf, "", 1, -1).Replace(vbCr, "").Replace(vbLf, "")))
                .ApplyChanges()
            End With
            With CType(ReadingQuizPanel.Component("db question true " & i), FlexControl)
                ' Both answers of every question are unchecked so a new story starts with none of
                ' the previous quiz's answers. The true and false controls of one question share
                ' the radio group "question " & i.
                .SetChecked(False)
                .ApplyChanges()
            End With
            With CType(ReadingQuizPanel.Component("db question false " & i), FlexControl)
                .SetChecked(False)
                .ApplyChanges()
            End With
        Next

        ' The questions holder is applied after its ten rows and twenty answer controls, following
        ' the children-first order used for the card.
        questions.ApplyChanges()

        '-------------------- EVALUATE THE EXCERCISE
        optionals = TextProvider.GetParameteredText(145, {TextProvider.GoalText(r.Item(36), "r"), TextProvider.GoalText(r.Item(37), "q")}).Split({vbCrLf}, StringSplitOptions.None)

        ' Refills the five result rows from text 145, rebuilt with this story's goals. The text is
        ' split on the whole CR LF pair, so a line ended by a lone LF stays joined to the next and
        ' counts as one line. The text must give at least five lines, or optionals(i) throws
        ' IndexOutOfRangeException; lines past the fifth are not shown. Each row is put back to
        ' the cross icon so that no icon from the previous story carries over.
        For i = 0 To 4

            ' The same "db optional objective " & i + 1 names as the build, so i = 0 to 4 reaches
            ' rows 1 to 5.
            With CType(ReadingResultPanel.Component("db optional objective " & i + 1), FlexControl)
                .SetText(optionals(i))
                ' Puts the row's icon back to the cross set at build time.
                .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Cross_Icon)
            End With
        Next

        With CType(ReadingEvaluationPanel.Component("db story caption"), FlexControl)
            ' The review caption comes from column 13, like the card's caption.
            .SetText(r.Item(13))
            .ApplyChanges()
        End With

        With CType(ReadingEvaluationPanel.Component("db story text"), FlexControl)
            ' Column 14 goes here as stored, without ScrambleStory, so the review page shows the
            ' stored text while the reading page shows ScrambleStory's result.
            .SetText(r.Item(14))
            .ApplyChanges()
        End With

        ' Only the local reference is cleared. The row stays in Story until the next call disposes
        ' that table.
        r = Nothing

        ' Called last, after the lookups above have filled the panels with this story.
        SwitchTo(ReadingInfoPanel)

    End Sub

End Module
