' Shows a ranking table sized from reference bounds in 3840×2160 units, scaled to the parent
' form's client area. GetRanks loads a fresh DataTable and calls ArrangeRanks. ArrangeRanks fills
' the user's location labels from row 0 of UserInfo, builds a RowFilter from the checked region
' and period boxes, and requests a repaint. Painter reads the filtered view and draws at most 15
' rows on a fixed grid. Painter uses RanksTable without a null check, so GetRanks must run before
' the control's first paint.
Imports System.ComponentModel
Imports Bribetro.FontProvider

Public Class FlexRankGridControl
    Private MyScale As Single = 1.0
    ''' <summary>
    ''' Reference-space rectangle. At scale 0.5 the default 200×200 becomes a 100×100 control at the
    ''' origin.
    ''' </summary>
    Public MyBounds As New Rectangle(0, 0, 200, 200)
    Private RanksTable As DataTable

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub Initialisator(sender As Object, e As EventArgs) Handles MyBase.Load
        AddHandler MyBase.ParentChanged, AddressOf ChangeScale
        ' Reacts to the form's outer SizeChanged, while ChangeScale measures ClientSize.
        AddHandler MyBase.ParentForm.SizeChanged, AddressOf ChangeScale
        AddHandler Me.ParentForm.Load, AddressOf BeginInitialisation
        AddHandler MyBase.PreviewKeyDown, AddressOf PreviewKeyHandler
        Me.WhenFirstShown(AddressOf BeginInitialisation)
    End Sub
    Private Sub BeginInitialisation()
        ChangeScale(Nothing, Nothing)
    End Sub
    Private Sub ChangeScale(sender As Object, e As EventArgs)
        If Not (Me.Parent Is Nothing) Then
            Me.BackColor = Color.Transparent
            ' The smaller ratio keeps the whole grid visible. For a 1920×1200 client the ratios
            ' are 0.5 and 0.556, so the scale is 0.5 and there are spare pixels vertically.
            MyScale = Math.Min(Me.ParentForm.ClientSize.Width / 3840, Me.ParentForm.ClientSize.Height / 2160)
            ' The scaled Single values become Integer rectangle members through VB's implicit
            ' rounding conversion.
            Me.Bounds = New Rectangle(MyBounds.X * MyScale, MyBounds.Y * MyScale, MyBounds.Width * MyScale, MyBounds.Height * MyScale)

        End If
    End Sub

    Public Sub GetRanks()
        ' The previous table is disposed before it is replaced, so only one table is held at a
        ' time.
        If Not (RanksTable Is Nothing) Then RanksTable.Dispose()
        RanksTable = DataProvider.DB_RetrieveGameRankings()
        ArrangeRanks()
    End Sub
    Public Sub ArrangeRanks()
        Dim Ctrl As FlexControl
        ' UserInfo row 0, columns 5, 6 and 7, supply the country, state and city labels. Each
        ' label needs ApplyChanges after SetText.
        Ctrl = GameScorePanel("country")
        Ctrl.SetText(UserInfo.Rows(0)(5))
        Ctrl.ApplyChanges()
        Ctrl = GameScorePanel("state")
        Ctrl.SetText(UserInfo.Rows(0)(6))
        Ctrl.ApplyChanges()
        Ctrl = GameScorePanel("city")
        Ctrl.SetText(UserInfo.Rows(0)(7))
        Ctrl.ApplyChanges()

        ' Column 11 picks which labels appear. "adult" hides both school and class. "k12" shows
        ' school (column 12) and class (columns 13 and 14 joined by "-"). Any other value shows
        ' only school.
        Select Case UserInfo.Rows(0)(11)
            Case "adult"
                CType(GameScorePanel("school"), FlexControl).Visible = False
                CType(GameScorePanel("class"), FlexControl).Visible = False
            Case "k12"
                Ctrl = GameScorePanel("school")
                Ctrl.SetText(UserInfo.Rows(0)(12))
                Ctrl.ApplyChanges()
                Ctrl.Visible = True
                Ctrl = GameScorePanel("class")
                Ctrl.SetText(UserInfo.Rows(0)(13) & "-" & UserInfo.Rows(0)(14))
                Ctrl.ApplyChanges()
                Ctrl.Visible = True
            Case Else
                Ctrl = GameScorePanel("school")
                Ctrl.SetText(UserInfo.Rows(0)(12))
                Ctrl.ApplyChanges()
                Ctrl.Visible = True
                CType(GameScorePanel("class"), FlexControl).Visible = False
        End Select

        ' Region words end with a space and period words don't, so checking World and Day gives
        ' "RankClass='world day'". If several regions are checked, the last one sets ShowLoc. If
        ' none is checked, ShowLoc keeps its previous value.
        Dim Filter As String = "RankClass='"
        ' ShowLoc is the RankSnapShot column shown in the third column. School uses 8 and class
        ' uses 9; for class, Painter joins columns 8 and 9.
        If GameRanksWorld.Checked Then Filter &= "world " : ShowLoc = 4
        If GameRanksCountry.Checked Then Filter &= "country " : ShowLoc = 5
        If GameRanksState.Checked Then Filter &= "state " : ShowLoc = 6
        If GameRanksCity.Checked Then Filter &= "city " : ShowLoc = 7
        If GameRanksSchool.Checked Then Filter &= "school " : ShowLoc = 8
        If GameRanksClass.Checked Then Filter &= "class " : ShowLoc = 9
        If GameRanksDay.Checked Then Filter &= "day"
        If GameRanksWeek.Checked Then Filter &= "week"
        If GameRanksMonth.Checked Then Filter &= "month"
        If GameRanksAll.Checked Then Filter &= "all"
        Filter &= "'"
        ' Painter takes a snapshot of DefaultView, so the filter decides which rows it draws.
        ' Invalidate queues that paint.
        RanksTable.DefaultView.RowFilter = Filter
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Index of the RankSnapShot column shown in the third column. It stays 0 until ArrangeRanks
    ''' sees a checked region.
    ''' </summary>
    Private ShowLoc As Integer = 0
    Private Sub Painter(sender As Object, e As PaintEventArgs) Handles Me.Paint
        BitmapProvider.SetGraphics(e.Graphics)
        ' ToTable copies only the rows that pass the filter, and Using disposes the copy after
        ' each paint.
        Using RankSnapShot As DataTable = RanksTable.DefaultView.ToTable
            Using TitleBackground As New SolidBrush(Color.FromArgb(255, Color.FromArgb(255, 0, 102)))
                Using RowBackgroundPrimary As New SolidBrush(Color.FromArgb(255, Color.FromArgb(245, 245, 245)))
                    Using RowBackgroundSecondary As New SolidBrush(Color.FromArgb(255, Color.FromArgb(235, 235, 235)))
                        Using RowBackgroundUser As New SolidBrush(Color.FromArgb(255, Color.FromArgb(255, 102, 51)))
                            Using ColumnSeparator As New SolidBrush(Color.FromArgb(40, Color.Black))
                                ' All coordinates are reference units times MyScale. The title bar
                                ' is 70 high and the body is 930 high, which is exactly 15 rows of
                                ' 62, across a width of 1980.
                                e.Graphics.FillRectangle(TitleBackground, 0, 0, 1980 * MyScale, 70 * MyScale)
                                e.Graphics.FillRectangle(RowBackgroundPrimary, 0, 70 * MyScale, 1980 * MyScale, 930 * MyScale)
                                ' Even Row values 2 to 14 fill y = 70 + (Row−1)·62. Row 2 gives y
                                ' = 132, the second data row, so every other row from the second
                                ' onward gets the darker stripe.
                                For Row As Integer = 2 To 14 Step 2
                                    e.Graphics.FillRectangle(RowBackgroundSecondary, 0, (70 + ((Row - 1) * 62)) * MyScale, 1980 * MyScale, 62 * MyScale)
                                Next
                                ' The headings use dictionary messages 221, 222, 223, 200 and 203.
                                ' They start at x = 5, 265, 865, 1465 and 1625, with widths 250,
                                ' 590, 590, 150 and 350. The data cells below use the same
                                ' positions.
                                e.Graphics.DrawImage(TextProvider.GetText(DictionaryProvider.Message(221, SettingsProvider.LanguagesEnum.current), New Size(250, 50), MyScale, 0, GetFontFamily(FontsEnum.Bainsley), 12, FontStyle.Regular, Color.White, Color.White, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextScalingEnum.ScaleToFitSingleLine, Nothing), 5 * MyScale, 10 * MyScale)
                                e.Graphics.DrawImage(TextProvider.GetText(DictionaryProvider.Message(222, SettingsProvider.LanguagesEnum.current), New Size(590, 50), MyScale, 0, GetFontFamily(FontsEnum.Bainsley), 12, FontStyle.Regular, Color.White, Color.White, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextScalingEnum.ScaleToFitSingleLine, Nothing), 265 * MyScale, 10 * MyScale)
                                e.Graphics.DrawImage(TextProvider.GetText(DictionaryProvider.Message(223, SettingsProvider.LanguagesEnum.current), New Size(590, 50), MyScale, 0, GetFontFamily(FontsEnum.Bainsley), 12, FontStyle.Regular, Color.White, Color.White, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextScalingEnum.ScaleToFitSingleLine, Nothing), 865 * MyScale, 10 * MyScale)
                                e.Graphics.DrawImage(TextProvider.GetText(DictionaryProvider.Message(200, SettingsProvider.LanguagesEnum.current), New Size(150, 50), MyScale, 0, GetFontFamily(FontsEnum.Bainsley), 12, FontStyle.Regular, Color.White, Color.White, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextScalingEnum.ScaleToFitSingleLine, Nothing), 1465 * MyScale, 10 * MyScale)
                                e.Graphics.DrawImage(TextProvider.GetText(DictionaryProvider.Message(203, SettingsProvider.LanguagesEnum.current), New Size(350, 50), MyScale, 0, GetFontFamily(FontsEnum.Bainsley), 12, FontStyle.Regular, Color.White, Color.White, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextScalingEnum.ScaleToFitSingleLine, Nothing), 1625 * MyScale, 10 * MyScale)
                                For Row As Integer = 0 To 14
                                    ' Drawing stops after 15 rows, and fewer rows are drawn when
                                    ' the filtered table is shorter.
                                    If Row < RankSnapShot.Rows.Count Then
                                        Dim CurrentRow As DataRow = RankSnapShot.Rows(Row)
                                        ' A row whose column 1 equals UserInfo column 2 is filled
                                        ' with the orange user colour over its stripe, before its
                                        ' text is drawn.
                                        If UserInfo.Rows(0)(2) = CurrentRow(1) Then e.Graphics.FillRectangle(RowBackgroundUser, 0, (70 + (Row * 62)) * MyScale, 1980 * MyScale, 62 * MyScale)

                                        ' Cells are drawn 10 units below the row top, inside a
                                        ' 50-high box. Column 2 is shown as a whole number with
                                        ' thousands separators and aligned right.
                                        e.Graphics.DrawImage(TextProvider.GetText(CType(CurrentRow(2), Long).ToString("#,##0"), New Size(250, 50), MyScale, 0, GetFontFamily(FontsEnum.Bainsley), 12, FontStyle.Regular, Color.Black, Color.Black, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextScalingEnum.ScaleToFitSingleLine, Nothing), 5 * MyScale, (70 + (Row * 62) + 10) * MyScale)
                                        ' Mid keeps at most the first 20 characters.
                                        e.Graphics.DrawImage(TextProvider.GetText(Mid(CType(CurrentRow(3), String), 1, 20), New Size(590, 50), MyScale, 0, GetFontFamily(FontsEnum.Bainsley), 12, FontStyle.Regular, Color.Black, Color.Black, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextScalingEnum.ScaleToFitSingleLine, Nothing), 265 * MyScale, (70 + (Row * 62) + 10) * MyScale)
                                        If ShowLoc = 9 Then ' caz class
                                            e.Graphics.DrawImage(TextProvider.GetText(Mid(CurrentRow(8) & "-" & CurrentRow(9), 1, 20), New Size(590, 50), MyScale, 0, GetFontFamily(FontsEnum.Bainsley), 12, FontStyle.Regular, Color.Black, Color.Black, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextScalingEnum.ScaleToFitSingleLine, Nothing), 865 * MyScale, (70 + (Row * 62) + 10) * MyScale)
                                        Else
                                            e.Graphics.DrawImage(TextProvider.GetText(Mid(CType(CurrentRow(ShowLoc), String), 1, 20), New Size(590, 50), MyScale, 0, GetFontFamily(FontsEnum.Bainsley), 12, FontStyle.Regular, Color.Black, Color.Black, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextScalingEnum.ScaleToFitSingleLine, Nothing), 865 * MyScale, (70 + (Row * 62) + 10) * MyScale)
                                        End If
                                        ' Columns 10 and 11 use the same number format as column
                                        ' 2, in the fourth and fifth cells.
                                        e.Graphics.DrawImage(TextProvider.GetText(CType(CurrentRow(10), Long).ToString("#,##0"), New Size(150, 50), MyScale, 0, GetFontFamily(FontsEnum.Bainsley), 12, FontStyle.Regular, Color.Black, Color.Black, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextScalingEnum.ScaleToFitSingleLine, Nothing), 1465 * MyScale, (70 + (Row * 62) + 10) * MyScale)
                                        e.Graphics.DrawImage(TextProvider.GetText(CType(CurrentRow(11), Long).ToString("#,##0"), New Size(350, 50), MyScale, 0, GetFontFamily(FontsEnum.Bainsley), 12, FontStyle.Regular, Color.Black, Color.Black, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Right, TextProvider.TextScalingEnum.ScaleToFitSingleLine, Nothing), 1625 * MyScale, (70 + (Row * 62) + 10) * MyScale)
                                    End If
                                Next

                                ' Translucent black bands over x 260–860 and 1460–1620 are drawn
                                ' last, so they tint the header and the text in the second and
                                ' fourth columns.
                                e.Graphics.FillRectangle(ColumnSeparator, 260 * MyScale, 0, 600 * MyScale, 1000 * MyScale)
                                e.Graphics.FillRectangle(ColumnSeparator, 1460 * MyScale, 0, 160 * MyScale, 1000 * MyScale)
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        End Using
    End Sub
End Class
