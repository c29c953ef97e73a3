' Builds a full-window panel the first time it is needed, then restyles it from a freshly
' retrieved progress table on every call and switches to it. The panel holds 28 numbered stage
' buttons in a seven-by-four grid, a title bar, a go-back bar and four badge buttons. After
' creation, the controls are found again only through the names given here, so the refresh half
' depends on those name strings matching exactly. Each table row carries a stage number in column
' 0 and two value pairs in columns 1–2 and 3–4. The first pair decides locking and badges, and the
' second chooses between two styles. Stage buttons and the go-back bar raise RunAhobSections, and
' badges raise ShowAhobBadge.
Partial Module TheCode

    ''' <summary>
    ''' The creation block runs only while AhobStagesPanel is Nothing, so later calls reuse every
    ''' control and only the refresh part below runs again. That also means every AddHandler in the
    ''' block is attached exactly once, so repeated calls never stack duplicate click handlers.
    ''' </summary>
    Private Sub RunAHOBStages()

        ' Initialize stages if needed
        If AhobStagesPanel Is Nothing Then
            ' The panel starts hidden; it is shown only by the SwitchTo call at the end, after all
            ' restyling is finished. All bounds in this block are given in a coordinate space 3840
            ' units wide, with the title bar at Y 0–176 and the go-back bar at Y 1984–2160.
            AhobStagesPanel = New FlexPanel With {.Parent = MainForm, .BackColor = Color.Transparent, .Dock = DockStyle.Fill, .Visible = False, .BackgroundImageLayout = ImageLayout.Stretch}
            ' Labels
            Dim FC As FlexControl
            ' The title is a disabled label. Because multi-language is on, its text comes from
            ' TextID 102 rather than from SetText.
            FC = New FlexControl With {.Parent = AhobStagesPanel, .Name = "stages label", .ActAsLabel = True}
            FC.SetFlexBounds(New Rectangle(0, 0, 3840, 176))
            ' The title bar rounds one pair of corners by 50, while the go-back bar below rounds
            ' the opposite pair, so the two bars frame the grid from the top and the bottom.
            FC.SetRadius(New Bribetro.RadiusClass(0.0F, 0.0F, CSng(50), CSng(50)))
            FC.SetFrameWidth(0)
            FC.SetFrameBedWidth(0)
            FC.SetFaceBedWidth(0)
            FC.SetEnabled(False)
            FC.SetControlType(FlexControl.ControlTypeEnum.Button)
            FC.SetFaceGradient(FlexControl.ControlStateEnum.All, Bribetro.CleverStatic.Colorz(190), Bribetro.CleverStatic.Colorz(190))
            FC.TextID = 102 : FC.SetMultiLanguage(True) : FC.SetFont(Bribetro.FontProvider.GetFontFamily(Bribetro.FontProvider.FontsEnum.Bainsley), 40.0F, FontStyle.Regular) : FC.SetTextOrientation(New Padding(40), Bribetro.TextProvider.TextHorizontalAlignEnum.Center, Bribetro.TextProvider.TextVerticalAlignEnum.Middle, Bribetro.TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0) : FC.SetFontGradient(Bribetro.FlexControl.ControlStateEnum.All, Bribetro.CleverStatic.Colorz(6), Bribetro.CleverStatic.Colorz(6))
            ' The go-back bar is a real button with hover and non-hover faces. It shares the
            ' RunAhobSections handler with the stage buttons, so that handler must tell callers
            ' apart, for example by the control's name.
            FC = New FlexControl With {.Parent = AhobStagesPanel, .Name = "go back"}
            FC.SetFlexBounds(New Rectangle(0, 1984, 3840, 176))
            FC.SetRadius(New Bribetro.RadiusClass(CSng(50), CSng(50), 0.0F, 0.0F))
            FC.SetFrameWidth(20)
            FC.SetFrameBedWidth(2)
            FC.SetFaceBedWidth(2)
            FC.SetDownedShift(1.0F)
            FC.SetControlType(FlexControl.ControlTypeEnum.Button)
            FC.SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Bribetro.CleverStatic.Colorz(1), Bribetro.CleverStatic.Colorz(1))
            FC.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Bribetro.CleverStatic.Colorz(6), Bribetro.CleverStatic.Colorz(6))
            FC.TextID = 8 : FC.SetMultiLanguage(True) : FC.SetFont(Bribetro.FontProvider.GetFontFamily(Bribetro.FontProvider.FontsEnum.Bainsley), 40.0F, FontStyle.Regular) : FC.SetTextOrientation(New Padding(40), Bribetro.TextProvider.TextHorizontalAlignEnum.Center, Bribetro.TextProvider.TextVerticalAlignEnum.Middle, Bribetro.TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0) : FC.SetFontGradient(Bribetro.FlexControl.ControlStateEnum.All, Bribetro.CleverStatic.Colorz(6), Bribetro.CleverStatic.Colorz(6))
            AddHandler FC.Clicked, AddressOf RunAhobSections
            ' Buttons
            Dim FC2 As FlexControl
            ' Each stage N gets a button named "stage N" with two pill groups inside it. The
            ' refresh code later rebuilds exactly these names from column 0 of the table, so
            ' changing any name string here breaks the lookup there.
            For I As Integer = 1 To 28
                FC = New FlexControl With {.Parent = AhobStagesPanel, .Name = "stage " & I}
                ' The column is (I-1) Mod 7 and the row is Int((I-1)/7). For I = 9 this gives
                ' column 1 and row 1, so X = 80+470 = 550 and Y = 256+432 = 688. For I = 7 it
                ' gives column 6, so X = 2900 and the right edge is 3290, which stays left of the
                ' badges at X 3370.
                FC.SetFlexBounds(New Rectangle(80 + CInt(((I - 1) Mod 7) * 470), 256 + CInt(Int((I - 1) / 7) * 432), 390, 352))
                ' A radius of 176 is half the button height of 352, so the vertical sides come out
                ' fully rounded.
                FC.SetRadius(New Bribetro.RadiusClass(CSng(176), CSng(176), CSng(176), CSng(176)))
                FC.SetFrameWidth(20) : FC.SetFrameChromeEffect(True) : FC.SetFrameBedWidth(2) : FC.SetFaceBedWidth(2) : FC.SetDownedShift(1.0F)
                FC.SetControlType(FlexControl.ControlTypeEnum.Button)
                FC.SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Bribetro.CleverStatic.Colorz(44), Bribetro.CleverStatic.Colorz(44))
                FC.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Bribetro.CleverStatic.Colorz(9), Bribetro.CleverStatic.Colorz(9))
                ' Stage numbers are literal text with multi-language switched off. The vertical
                ' padding of 121 leaves a 110-high text band from Y 121 to 231, which sits between
                ' the goals pill ending at Y 112 and the completion pill starting at Y 240.
                FC.SetText(I.ToString) : FC.SetMultiLanguage(False) : FC.SetFont(FontFamily.GenericSansSerif, 90.0F, FontStyle.Bold) : FC.SetTextOrientation(New Padding(45, 121, 45, 121), Bribetro.TextProvider.TextHorizontalAlignEnum.Center, Bribetro.TextProvider.TextVerticalAlignEnum.Middle, Bribetro.TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0) : FC.SetFontGradient(Bribetro.FlexControl.ControlStateEnum.All, Bribetro.CleverStatic.Colorz(6), Bribetro.CleverStatic.Colorz(6))
                AddHandler FC.Clicked, AddressOf RunAhobSections
                ' The goals pill is a child of the stage button. An X of 95 centres its width of
                ' 200 inside the 390-wide button, since (390-200)/2 = 95, and a radius of 25 on a
                ' height of 50 rounds both ends completely.
                FC2 = New FlexControl With {.Parent = FC, .Name = "stage goals " & I, .ActAsLabel = True}
                FC2.SetFlexBounds(New Rectangle(95, 62, 200, 50))
                FC2.SetRadius(New Bribetro.RadiusClass(25, 25, 25, 25))
                FC2.SetFrameWidth(0)
                FC2.SetFrameBedWidth(0)
                FC2.SetFaceBedWidth(0)
                FC2.SetDownedShift(0)
                FC2.SetControlType(FlexControl.ControlTypeEnum.Button)
                FC2.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(128, 0, 0, 0), Color.FromArgb(128, 0, 0, 0))
                FC2.SetLensEffect(False)
                FC2.SetEmbed(True)
                Dim FCx As FlexControl
                ' The bar and the value control below both start at the pill's origin. The bar is
                ' the 50-by-50 circle holding the star icon at its left end, and the value control
                ' spans the whole pill on top of it.
                FCx = New FlexControl With {.Parent = FC2, .Name = "stage goals bar " & I, .ActAsLabel = True}
                FCx.SetFlexBounds(New Rectangle(0, 0, 50, 50))
                FCx.SetRadius(New Bribetro.RadiusClass(25, 25, 25, 25))
                FCx.SetFrameWidth(0)
                FCx.SetFrameBedWidth(0)
                FCx.SetFaceBedWidth(0)
                FCx.SetDownedShift(0)
                FCx.SetControlType(FlexControl.ControlTypeEnum.Button)
                FCx.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Goldenrod, Color.Goldenrod)
                FCx.SetIconBounds(New Rectangle(10, 10, 30, 30))
                FCx.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Star_Icon)
                FCx.SetLensEffect(True)
                FCx.SetEmbed(True)
                ' The value control has a transparent face, and its text padding of 50 on the left
                ' keeps the text in the 150 units to the right of the icon circle.
                FCx = New FlexControl With {.Parent = FC2, .Name = "stage goals value " & I, .ActAsLabel = True}
                FCx.SetFlexBounds(New Rectangle(0, 0, 200, 50))
                FCx.SetRadius(New Bribetro.RadiusClass(25, 25, 25, 25))
                FCx.SetFrameWidth(0)
                FCx.SetFrameBedWidth(0)
                FCx.SetFaceBedWidth(0)
                FCx.SetDownedShift(0)
                FCx.SetControlType(FlexControl.ControlTypeEnum.Button)
                FCx.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                FCx.SetLensEffect(False)
                FCx.SetEmbed(True)
                ' This text is overwritten by SetText during the refresh in every branch except
                ' the faded one, which disables the whole group instead.
                FCx.SetText("0/55") : FCx.SetFont(Bribetro.FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30.0F, FontStyle.Regular) : FCx.SetTextOrientation(New Padding(50, 0, 0, 0), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0.0F)
                FCx.SetMultiLanguage(False)
                FCx.SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
                ' The completion pill repeats the goals pill layout 178 units lower, at Y 240, and
                ' shows a percent icon instead of a star.
                FC2 = New FlexControl With {.Parent = FC, .Name = "stage completion " & I, .ActAsLabel = True}
                FC2.SetFlexBounds(New Rectangle(95, 240, 200, 50))
                FC2.SetRadius(New Bribetro.RadiusClass(25, 25, 25, 25))
                FC2.SetFrameWidth(0)
                FC2.SetFrameBedWidth(0)
                FC2.SetFaceBedWidth(0)
                FC2.SetDownedShift(0)
                FC2.SetControlType(FlexControl.ControlTypeEnum.Button)
                FC2.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(128, 0, 0, 0), Color.FromArgb(128, 0, 0, 0))
                FC2.SetLensEffect(False)
                FC2.SetEmbed(True)
                FCx = New FlexControl With {.Parent = FC2, .Name = "stage completion bar " & I, .ActAsLabel = True}
                FCx.SetFlexBounds(New Rectangle(0, 0, 50, 50))
                FCx.SetRadius(New Bribetro.RadiusClass(25, 25, 25, 25))
                FCx.SetFrameWidth(0)
                FCx.SetFrameBedWidth(0)
                FCx.SetFaceBedWidth(0)
                FCx.SetDownedShift(0)
                FCx.SetControlType(FlexControl.ControlTypeEnum.Button)
                FCx.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Goldenrod, Color.Goldenrod)
                FCx.SetIconBounds(New Rectangle(10, 10, 30, 30))
                FCx.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Percent_Icon)
                FCx.SetLensEffect(True)
                FCx.SetEmbed(True)
                FCx = New FlexControl With {.Parent = FC2, .Name = "stage completion value " & I, .ActAsLabel = True}
                FCx.SetFlexBounds(New Rectangle(0, 0, 200, 50))
                FCx.SetRadius(New Bribetro.RadiusClass(25, 25, 25, 25))
                FCx.SetFrameWidth(0)
                FCx.SetFrameBedWidth(0)
                FCx.SetFaceBedWidth(0)
                FCx.SetDownedShift(0)
                FCx.SetControlType(FlexControl.ControlTypeEnum.Button)
                FCx.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                FCx.SetLensEffect(False)
                FCx.SetEmbed(True)
                ' The refresh replaces this with the computed percentage formatted as "#,#0.00".
                FCx.SetText("55.87") : FCx.SetFont(Bribetro.FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30.0F, FontStyle.Regular) : FCx.SetTextOrientation(New Padding(50, 0, 0, 0), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0.0F)
                FCx.SetMultiLanguage(False)
                FCx.SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
            Next
            ' Badges
            FC = New FlexControl With {.Parent = AhobStagesPanel, .Name = "badge a"}
            ' Badge rows use Y 256, 688, 1120 and 1552, which equal 256 + k*432 for k = 0 to 3.
            ' Each badge therefore lines up with one grid row, and the refresh enables it from the
            ' last stage of that row: 7, 14, 21 or 28.
            FC.SetFlexBounds(New Rectangle(3370, 256, 390, 352))
            FC.SetRadius(New Bribetro.RadiusClass(CSng(176), CSng(176), CSng(176), CSng(176)))
            FC.SetFrameWidth(0) : FC.SetFrameBedWidth(2) : FC.SetFaceBedWidth(2) : FC.SetDownedShift(1.0F)
            FC.SetControlType(FlexControl.ControlTypeEnum.Button)
            FC.SetFaceGradient(FlexControl.ControlStateEnum.All, Bribetro.CleverStatic.Colorz(9), Bribetro.CleverStatic.Colorz(9))
            ' The badges define a separate face, icon and font for the Disabled state, so the
            ' On/Off images swap purely by SetEnabled during the refresh.
            FC.SetFaceGradient(FlexControl.ControlStateEnum.Disabled, Bribetro.CleverStatic.Colorz(130), Bribetro.CleverStatic.Colorz(130))
            FC.SetIconBounds(New Rectangle(0, 0, 390, 352))
            FC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Badge_A_On)
            FC.SetIconImage(FlexControl.ControlStateEnum.Disabled, BitmapProvider.IconEnum.Badge_A_Off)
            ' With a padding of 87, 225, 86 and 100, the badge caption sits in a strip 217 wide
            ' and 27 high near the bottom of the 390-by-352 badge, below the icon's upper area.
            FC.TextID = 227 : FC.SetMultiLanguage(True) : FC.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 90, FontStyle.Bold) : FC.SetTextOrientation(New Padding(87, 225, 86, 100), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0) : FC.SetFontGradient(FlexControl.ControlStateEnum.All, Bribetro.CleverStatic.Colorz(1), Bribetro.CleverStatic.Colorz(1)) : FC.SetFontGradient(Bribetro.FlexControl.ControlStateEnum.Disabled, Bribetro.CleverStatic.Colorz(9), Bribetro.CleverStatic.Colorz(9))
            ' All four badges share the ShowAhobBadge handler and differ only by name and TextID.
            AddHandler FC.Clicked, AddressOf ShowAhobBadge
            FC = New FlexControl With {.Parent = AhobStagesPanel, .Name = "badge h"}
            FC.SetFlexBounds(New Rectangle(3370, 688, 390, 352))
            FC.SetRadius(New Bribetro.RadiusClass(CSng(176), CSng(176), CSng(176), CSng(176)))
            FC.SetFrameWidth(0) : FC.SetFrameBedWidth(2) : FC.SetFaceBedWidth(2) : FC.SetDownedShift(1.0F)
            FC.SetControlType(FlexControl.ControlTypeEnum.Button)
            FC.SetFaceGradient(FlexControl.ControlStateEnum.All, Bribetro.CleverStatic.Colorz(9), Bribetro.CleverStatic.Colorz(9))
            FC.SetFaceGradient(FlexControl.ControlStateEnum.Disabled, Bribetro.CleverStatic.Colorz(130), Bribetro.CleverStatic.Colorz(130))
            FC.SetIconBounds(New Rectangle(0, 0, 390, 352))
            FC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Badge_H_On)
            FC.SetIconImage(FlexControl.ControlStateEnum.Disabled, BitmapProvider.IconEnum.Badge_H_Off)
            FC.TextID = 228 : FC.SetMultiLanguage(True) : FC.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 90, FontStyle.Bold) : FC.SetTextOrientation(New Padding(87, 225, 86, 100), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0) : FC.SetFontGradient(FlexControl.ControlStateEnum.All, Bribetro.CleverStatic.Colorz(1), Bribetro.CleverStatic.Colorz(1)) : FC.SetFontGradient(Bribetro.FlexControl.ControlStateEnum.Disabled, Bribetro.CleverStatic.Colorz(9), Bribetro.CleverStatic.Colorz(9))
            AddHandler FC.Clicked, AddressOf ShowAhobBadge
            FC = New FlexControl With {.Parent = AhobStagesPanel, .Name = "badge o"}
            FC.SetFlexBounds(New Rectangle(3370, 1120, 390, 352))
            FC.SetRadius(New Bribetro.RadiusClass(CSng(176), CSng(176), CSng(176), CSng(176)))
            FC.SetFrameWidth(0) : FC.SetFrameBedWidth(2) : FC.SetFaceBedWidth(2) : FC.SetDownedShift(1.0F)
            FC.SetControlType(FlexControl.ControlTypeEnum.Button)
            FC.SetFaceGradient(FlexControl.ControlStateEnum.All, Bribetro.CleverStatic.Colorz(9), Bribetro.CleverStatic.Colorz(9))
            FC.SetFaceGradient(FlexControl.ControlStateEnum.Disabled, Bribetro.CleverStatic.Colorz(130), Bribetro.CleverStatic.Colorz(130))
            FC.SetIconBounds(New Rectangle(0, 0, 390, 352))
            FC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Badge_O_On)
            FC.SetIconImage(FlexControl.ControlStateEnum.Disabled, BitmapProvider.IconEnum.Badge_O_Off)
            FC.TextID = 229 : FC.SetMultiLanguage(True) : FC.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 90, FontStyle.Bold) : FC.SetTextOrientation(New Padding(87, 225, 86, 100), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0) : FC.SetFontGradient(FlexControl.ControlStateEnum.All, Bribetro.CleverStatic.Colorz(1), Bribetro.CleverStatic.Colorz(1)) : FC.SetFontGradient(Bribetro.FlexControl.ControlStateEnum.Disabled, Bribetro.CleverStatic.Colorz(9), Bribetro.CleverStatic.Colorz(9))
            AddHandler FC.Clicked, AddressOf ShowAhobBadge
            FC = New FlexControl With {.Parent = AhobStagesPanel, .Name = "badge b"}
            FC.SetFlexBounds(New Rectangle(3370, 1552, 390, 352))
            FC.SetRadius(New Bribetro.RadiusClass(CSng(176), CSng(176), CSng(176), CSng(176)))
            FC.SetFrameWidth(0) : FC.SetFrameBedWidth(2) : FC.SetFaceBedWidth(2) : FC.SetDownedShift(1.0F)
            FC.SetControlType(FlexControl.ControlTypeEnum.Button)
            FC.SetFaceGradient(FlexControl.ControlStateEnum.All, Bribetro.CleverStatic.Colorz(9), Bribetro.CleverStatic.Colorz(9))
            FC.SetFaceGradient(FlexControl.ControlStateEnum.Disabled, Bribetro.CleverStatic.Colorz(130), Bribetro.CleverStatic.Colorz(130))
            FC.SetIconBounds(New Rectangle(0, 0, 390, 352))
            FC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Badge_B_On)
            FC.SetIconImage(FlexControl.ControlStateEnum.Disabled, BitmapProvider.IconEnum.Badge_B_Off)
            FC.TextID = 230 : FC.SetMultiLanguage(True) : FC.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 90, FontStyle.Bold) : FC.SetTextOrientation(New Padding(87, 225, 86, 100), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0) : FC.SetFontGradient(FlexControl.ControlStateEnum.All, Bribetro.CleverStatic.Colorz(1), Bribetro.CleverStatic.Colorz(1)) : FC.SetFontGradient(Bribetro.FlexControl.ControlStateEnum.Disabled, Bribetro.CleverStatic.Colorz(9), Bribetro.CleverStatic.Colorz(9))
            AddHandler FC.Clicked, AddressOf ShowAhobBadge
        End If

        ' Refresh periodic information
        If ProgressInfo IsNot Nothing Then ProgressInfo.Dispose()
        ' The previous table is disposed before being replaced, so only one retrieved table is
        ' held at a time.
        ProgressInfo = DataProvider.DB_RetrieveUserStages()

        ' Verify status
        Dim L As Boolean = False
        ' AllUnlocked ends up True only when no row has column 1 below column 2, and an empty
        ' table leaves it True. L starts False and flips to True at the first such row that the
        ' styling loop meets.
        AllUnlocked = True
        With ProgressInfo
            For I As Integer = 0 To .Rows.Count - 1
                ' The loop exits at the first row where column 1 is below column 2, since one row
                ' like that is enough to decide the flag.
                If .Rows(I)(1) < .Rows(I)(2) Then AllUnlocked = False : Exit For
            Next

            ' All four badges are disabled first because the panel is reused across calls. After
            ' that, only the badges whose stage passes the check in the loop below are turned back
            ' on.
            With CType(AhobStagesPanel("badge a"), FlexControl) : .SetEnabled(False) : .Invalidate() : End With
            With CType(AhobStagesPanel("badge h"), FlexControl) : .SetEnabled(False) : .Invalidate() : End With
            With CType(AhobStagesPanel("badge o"), FlexControl) : .SetEnabled(False) : .Invalidate() : End With
            With CType(AhobStagesPanel("badge b"), FlexControl) : .SetEnabled(False) : .Invalidate() : End With

            For I As Integer = 0 To .Rows.Count - 1
                ' A badge is enabled only when its row's stage number is 7, 14, 21 or 28 and that
                ' row's column 1 equals column 2. Column 0 is converted with CInt here, while the
                ' name lookups below concatenate it as it stands.
                If CInt(.Rows(I)(0)) = 7 AndAlso .Rows(I)(1) = .Rows(I)(2) Then
                    ' Stage A
                    With CType(AhobStagesPanel("badge a"), FlexControl) : .SetEnabled(True) : .Invalidate() : End With
                ElseIf CInt(.Rows(I)(0)) = 14 AndAlso .Rows(I)(1) = .Rows(I)(2) Then
                    ' Stage H
                    With CType(AhobStagesPanel("badge h"), FlexControl) : .SetEnabled(True) : .Invalidate() : End With
                ElseIf CInt(.Rows(I)(0)) = 21 AndAlso .Rows(I)(1) = .Rows(I)(2) Then
                    ' Stage O
                    With CType(AhobStagesPanel("badge o"), FlexControl) : .SetEnabled(True) : .Invalidate() : End With
                ElseIf CInt(.Rows(I)(0)) = 28 AndAlso .Rows(I)(1) = .Rows(I)(2) Then
                    ' Stage B
                    With CType(AhobStagesPanel("badge b"), FlexControl) : .SetEnabled(True) : .Invalidate() : End With
                End If

                ' These lookups rebuild the exact names from the creation block. If a row's stage
                ' number has no matching control, the cast yields nothing and the first member
                ' call on it fails.
                Dim FC As FlexControl = CType(AhobStagesPanel("stage " & .Rows(I)(0)), FlexControl)
                Dim FC3 As FlexControl = CType(AhobStagesPanel("stage goals " & .Rows(I)(0)), FlexControl)
                Dim FC4 As FlexControl = CType(AhobStagesPanel("stage goals bar " & .Rows(I)(0)), FlexControl)
                Dim FC5 As FlexControl = CType(AhobStagesPanel("stage goals value " & .Rows(I)(0)), FlexControl)
                Dim FC2 As FlexControl = CType(AhobStagesPanel("stage completion " & .Rows(I)(0)), FlexControl)
                Dim FC6 As FlexControl = CType(AhobStagesPanel("stage completion bar " & .Rows(I)(0)), FlexControl)
                Dim FC7 As FlexControl = CType(AhobStagesPanel("stage completion value " & .Rows(I)(0)), FlexControl)

                ' The four values are read as Single for display. For example, XPv = 45 and XPx =
                ' 60 show as 75.00 in the completion pill, and G1v = 3 and G1x = 5 show as "3 / 5"
                ' in the goals pill.
                Dim XPv As Single = CSng(.Rows(I)(1))
                Dim XPx As Single = CSng(.Rows(I)(2))
                Dim G1v As Single = CSng(.Rows(I)(3))
                Dim G1x As Single = CSng(.Rows(I)(4))

                ' When no row is below its limit, every stage gets one of two styles depending
                ' only on whether column 3 equals column 4. No stage is faded or highlighted in
                ' this branch.
                If AllUnlocked Then
                    If .Rows(I)(3) = .Rows(I)(4) Then

                        ' This six-line block enables both pill groups and writes their texts. The
                        ' same block repeats in each branch that shows a stage's figures, so any
                        ' change to the display has to be made in every copy.
                        FC7.Enabled = True : FC7.SetText((CSng(XPv) / CSng(XPx) * 100.0F).ToString("#,#0.00")) : FC7.ApplyChanges()
                        FC6.Enabled = True : FC6.ApplyChanges()
                        FC2.Enabled = True : FC2.ApplyChanges()
                        FC5.Enabled = True : FC5.SetText(G1v & " / " & G1x) : FC5.ApplyChanges()
                        FC4.Enabled = True : FC4.ApplyChanges()
                        FC3.Enabled = True : FC3.ApplyChanges()

                        ' When columns 3 and 4 are equal, the stage button is disabled and gets a
                        ' gold frame gradient and the face and font colours below. Frame width,
                        ' bed widths and chrome are set again in every branch because a control
                        ' may still carry the style it got on an earlier call.
                        FC.SetEnabled(False) : FC.SetFrameWidth(20) : FC.SetFrameBedWidth(2) : FC.SetFaceBedWidth(2) : FC.SetDownedShift(1.0F) : FC.SetFrameChromeEffect(False)
                        FC.SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 145, 90, 1), Color.FromArgb(255, 253, 242, 167))
                        FC.SetFaceGradient(FlexControl.ControlStateEnum.All, Bribetro.CleverStatic.Colorz(206), Bribetro.CleverStatic.Colorz(137))
                        FC.SetFontGradient(FlexControl.ControlStateEnum.All, Bribetro.CleverStatic.Colorz(6), Bribetro.CleverStatic.Colorz(6)) : FC.ApplyChanges()

                    Else
                        FC7.Enabled = True : FC7.SetText((CSng(XPv) / CSng(XPx) * 100.0F).ToString("#,#0.00")) : FC7.ApplyChanges()
                        FC6.Enabled = True : FC6.ApplyChanges()
                        FC2.Enabled = True : FC2.ApplyChanges()
                        FC5.Enabled = True : FC5.SetText(G1v & " / " & G1x) : FC5.ApplyChanges()
                        FC4.Enabled = True : FC4.ApplyChanges()
                        FC3.Enabled = True : FC3.ApplyChanges()

                        ' When columns 3 and 4 differ, the stage button stays clickable with a
                        ' green frame and separate green hover and non-hover faces.
                        FC.SetEnabled(True) : FC.SetFrameWidth(20) : FC.SetFrameBedWidth(2) : FC.SetFaceBedWidth(2) : FC.SetDownedShift(1.0F)
                        FC.SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 51, 204, 102), Color.FromArgb(255, 51, 204, 102)) : FC.SetFrameChromeEffect(False)
                        FC.SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 0, 102, 51), Color.FromArgb(255, 0, 102, 51)) : FC.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 51, 102, 51), Color.FromArgb(255, 51, 102, 51))
                        FC.SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White) : FC.ApplyChanges()

                    End If
                Else
                    ' Once the first row below its limit has been styled, every later row in the
                    ' table's order is faded. Those rows get a disabled button with translucent
                    ' face and font colours, and both pill groups are switched off.
                    If L Then
                        FC3.Enabled = False : FC2.Enabled = False
                        ' Only the face and font are reset here, so the frame keeps whatever style
                        ' the control already had from its creation or from an earlier call.
                        FC.SetEnabled(False) : FC.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(32, 0, 0, 0), Color.FromArgb(32, 0, 0, 0)) : FC.SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(32, 255, 255, 255), Color.FromArgb(32, 255, 255, 255)) : FC.ApplyChanges()
                    ' This is the first row, in the table's order, whose column 1 is below column
                    ' 2. Setting L here makes every following row take the faded branch above.
                    ElseIf .Rows(I)(1) < .Rows(I)(2) Then
                        L = True

                        ' The highlighted stage still shows both pills with its current figures,
                        ' for example 30 of 60 shown as 50.00.
                        FC7.Enabled = True : FC7.SetText((CSng(XPv) / CSng(XPx) * 100.0F).ToString("#,#0.00")) : FC7.ApplyChanges()
                        FC6.Enabled = True : FC6.ApplyChanges()
                        FC2.Enabled = True : FC2.ApplyChanges()
                        FC5.Enabled = True : FC5.SetText(G1v & " / " & G1x) : FC5.ApplyChanges()
                        FC4.Enabled = True : FC4.ApplyChanges()
                        FC3.Enabled = True : FC3.ApplyChanges()

                        ' The highlighted stage is the only enabled button outside the
                        ' all-unlocked case. It is drawn with a yellow-to-pink frame, a yellow
                        ' face and a pink hover face.
                        FC.SetEnabled(True) : FC.SetFrameWidth(20) : FC.SetFrameBedWidth(2) : FC.SetFaceBedWidth(2) : FC.SetDownedShift(1.0F)
                        FC.SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 0, 102)) : FC.SetFrameChromeEffect(False)
                        FC.SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0)) : FC.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                        FC.SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White) : FC.ApplyChanges()

                    Else
                        ' Rows before the highlighted one are not below their limit. They are
                        ' split by whether column 3 equals column 4, in the same way as the
                        ' all-unlocked branch, but both outcomes are disabled here.
                        If .Rows(I)(3) = .Rows(I)(4) Then

                            FC7.Enabled = True : FC7.SetText((CSng(XPv) / CSng(XPx) * 100.0F).ToString("#,#0.00")) : FC7.ApplyChanges()
                            FC6.Enabled = True : FC6.ApplyChanges()
                            FC2.Enabled = True : FC2.ApplyChanges()
                            FC5.Enabled = True : FC5.SetText(G1v & " / " & G1x) : FC5.ApplyChanges()
                            FC4.Enabled = True : FC4.ApplyChanges()
                            FC3.Enabled = True : FC3.ApplyChanges()

                            ' This matches the gold style in the all-unlocked branch: disabled,
                            ' gold frame gradient, and the same face and font colours.
                            FC.SetEnabled(False) : FC.SetFrameWidth(20) : FC.SetFrameBedWidth(2) : FC.SetFaceBedWidth(2) : FC.SetDownedShift(1.0F) : FC.SetFrameChromeEffect(False)
                            FC.SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 145, 90, 1), Color.FromArgb(255, 253, 242, 167))
                            FC.SetFaceGradient(FlexControl.ControlStateEnum.All, Bribetro.CleverStatic.Colorz(206), Bribetro.CleverStatic.Colorz(137))
                            FC.SetFontGradient(FlexControl.ControlStateEnum.All, Bribetro.CleverStatic.Colorz(6), Bribetro.CleverStatic.Colorz(6)) : FC.ApplyChanges()

                        Else
                            FC7.Enabled = True : FC7.SetText((CSng(XPv) / CSng(XPx) * 100.0F).ToString("#,#0.00")) : FC7.ApplyChanges()
                            FC6.Enabled = True : FC6.ApplyChanges()
                            FC2.Enabled = True : FC2.ApplyChanges()
                            FC5.Enabled = True : FC5.SetText(G1v & " / " & G1x) : FC5.ApplyChanges()
                            FC4.Enabled = True : FC4.ApplyChanges()
                            FC3.Enabled = True : FC3.ApplyChanges()

                            ' This uses the green colours of the all-unlocked branch, but with
                            ' SetEnabled(False), so before the highlighted stage only that stage
                            ' itself can be clicked.
                            FC.SetEnabled(False) : FC.SetFrameWidth(20) : FC.SetFrameBedWidth(2) : FC.SetFaceBedWidth(2) : FC.SetDownedShift(1.0F)
                            FC.SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 51, 204, 102), Color.FromArgb(255, 51, 204, 102)) : FC.SetFrameChromeEffect(False)
                            FC.SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 0, 102, 51), Color.FromArgb(255, 0, 102, 51)) : FC.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 51, 102, 51), Color.FromArgb(255, 51, 102, 51))
                            FC.SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White) : FC.ApplyChanges()

                        End If
                    End If
                End If

            Next
        End With

        ' Done
        SwitchTo(AhobStagesPanel)

    End Sub

End Module
