''' <summary>
''' The jobs that rest on the learner's progress (dashboard, stages and badges, the
''' certificate, sections, the four games and their rankings), run through the program's own
''' screens against the server's stand-in. Each test signs up a learner of its own, so what other
''' tests store does not change what it sees.
''' </summary>
<Collection("App")>
Public Class ProgressTests
    Private ReadOnly App As AppFixture
    Private Const Password As String = "secret1"
    Private Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic

    Private Shared ReadOnly Dashboard As Func(Of FlexPanel) = Function() TheCode.AhobMainPanel
    Private Shared ReadOnly Stages As Func(Of FlexPanel) = Function() TheCode.AhobStagesPanel
    Private Shared ReadOnly Sections As Func(Of FlexPanel) = Function() TheCode.AhobSectionsPanel
    Private Shared ReadOnly GameInfo As Func(Of FlexPanel) = Function() TheCode.GameInfoPanel
    Private Shared ReadOnly Game As Func(Of FlexPanel) = Function() TheCode.GamePanel
    Private Shared ReadOnly GameScore As Func(Of FlexPanel) = Function() TheCode.GameScorePanel
    Private Shared ReadOnly Review As Func(Of FlexPanel) = Function() TheCode.GameResultPanel

    ''' <summary>DataProvider.DB_RetrievePostPerformance's fields, in its parameter order.</summary>
    Private Shared ReadOnly PostFields As String() = GetType(DataProvider).GetMethod("DB_RetrievePostPerformance").GetParameters().Take(30).Select(Function(p) p.Name.Substring(3)).ToArray

    Public Sub New(app As AppFixture)
        Me.App = app
    End Sub

    <Fact>
    Public Sub DashboardShowsTheLearnerAndTheStatsOfTheStoredPosts()
        Dim name As String = LogInNewLearner()
        Assert.Equal("Learner " & name, Shown(Dashboard, "name of user"))
        Assert.Equal("Hill School (4 - B) @ Alpha - North / Ruritania", Shown(Dashboard, "address of user"))
        Assert.Equal("0", App.Ui(Function() Item(Dashboard, "progress score").TextParameters(0)))

        Post(1, 9, "gamingachievedlevel=6", "performancescore=750")
        ' The dashboard is filled again on the way back from the stages.
        OpenStages()
        App.Click(Item(Stages, "go back"))
        WaitShown(Dashboard)
        Assert.Equal("750", App.Ui(Function() Item(Dashboard, "progress score").TextParameters(0)))
    End Sub

    <Fact>
    Public Sub StagesOpenOnlyTheFirstUnfinishedStageAndLaterOnesNeedALicence()
        LogInNewLearner()
        OpenStages()
        Assert.True(IsOpen(Stages, "stage 1"))
        Assert.All(Enumerable.Range(2, 27), Sub(i) Assert.False(IsOpen(Stages, "stage " & i)))
        Assert.False(IsOpen(Stages, "badge a"))

        For Each section In SectionsOf(1)
            Pass(1, section)
        Next
        App.Click(Item(Stages, "go back"))
        WaitShown(Dashboard)
        OpenStages()
        Assert.False(IsOpen(Stages, "stage 1"))
        Assert.Equal("45 / 45", Shown(Stages, "stage goals value 1"))
        Assert.True(IsOpen(Stages, "stage 2"))
        Assert.False(IsOpen(Stages, "stage 3"))

        ' Stage 2 is the next one, but this learner has no licence.
        App.Click(Item(Stages, "stage 2"))
        App.WaitFor(Function() TheCode.FlexMessage IsNot Nothing AndAlso TheCode.FlexMessage.Visible)
        Assert.False(App.Ui(Function() Sections() IsNot Nothing AndAlso Sections().Visible))
    End Sub

    <Fact>
    Public Sub BadgeOfStage7DrawsAndSavesTheCertificate()
        Dim name As String = LogInNewLearner()
        For Each section In SectionsOf(7)
            Pass(7, section)
        Next
        OpenStages()
        Assert.True(IsOpen(Stages, "badge a"))
        Assert.False(IsOpen(Stages, "badge h"))

        ' The folder as the program spells it (MONO_IOMAP maps the backslashes).
        Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\AHOB"
        Dim before As String() = Certificates(folder)
        App.Click(Item(Stages, "badge a"))
        WaitShown(Function() TheCode.CertificatePanel)
        Dim saved As String = Certificates(folder).Except(before).Single()
        Try
            Assert.Contains("Certificate_Learner " & name & "_", saved)
            Assert.Contains("_badge a_", saved)
            Using png As New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(saved)))
                Assert.Equal(New Size(3840, 2160), png.Size)
                ' The learner's name is drawn on the background in 2600 x 150 at (620, 850).
                Dim background As Color = png.GetPixel(10, 10)
                Assert.Contains(Enumerable.Range(0, 650 * 38).Select(Function(i) png.GetPixel(620 + 4 * (i Mod 650), 850 + 4 * (i \ 650))), Function(p) p <> background)
            End Using
        Finally
            IO.File.Delete(saved)
        End Try
        ' The date drawn on it: the day stage 7's game was first passed.
        Assert.Equal(Date.UtcNow.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture), App.Ui(Function() DataProvider.DB_RetrieveCertDate(7, 9)))

        App.Press(Keys.Escape)
        WaitShown(Stages)
    End Sub

    <Fact>
    Public Sub SectionsShowTheStarsOfStartedSectionsAndOpenOnlyTheFirstNewOne()
        LogInNewLearner()
        Pass(1, 1)
        ' An exercise with half of 8 objects found, one wrong mark and the quiz in time: 2 stars.
        Post(1, 2, "poppingdifferentobjects=8", "gamingaskedobjects=4", "gamingfailurecount=1", "answersdurationms=5000", "answeringtimegoal=10000")
        OpenStages()
        App.Click(Item(Stages, "stage 1"))
        WaitShown(Sections)

        Assert.All(Enumerable.Range(1, 9), Sub(i) Assert.True(App.Ui(Function() Item(Sections, "section " & i).Visible)))
        Assert.False(IsOpen(Sections, "section 1"))
        Assert.Equal(5, App.GoldStars(1))
        ' Started sections are played again only once every stage is open.
        Assert.False(IsOpen(Sections, "section 2"))
        Assert.Equal(2, App.GoldStars(2))
        Assert.True(IsOpen(Sections, "section 3"))
        Assert.Equal(-1, App.GoldStars(3))
        Assert.All(Enumerable.Range(4, 6), Sub(i) Assert.False(IsOpen(Sections, "section " & i)))
        Assert.Equal(-1, App.GoldStars(9))
    End Sub

    <Fact>
    Public Sub FindObjectPlaysThroughToTheReviewAndItsStars()
        OpenGameOfStage(1)
        ' Game 1 paints its board over the form's background (FlexGameControl.Painter).
        Assert.NotNull(App.Ui(Function() TheCode.MainForm.BackgroundImage))
        PlayToLevel6()
        ' A k12 learner's score panel leaves out school and class (UserInfo column 11).
        Assert.False(App.Ui(Function() GameScore()("school").Visible))
        Assert.False(App.Ui(Function() GameScore()("class").Visible))
        ReviewStoredGame(1, 65)
    End Sub

    <Fact>
    Public Sub CatchNumberPlaysThroughToTheReviewAndItsStars()
        OpenGameOfStage(8)
        PlayToLevel6()
        ReviewStoredGame(8, 65)
    End Sub

    <Fact>
    Public Sub NumberSquarePlaysThroughToTheReviewAndItsStars()
        OpenGameOfStage(15)
        PlayToLevel6()
        ReviewStoredGame(15, 65)
    End Sub

    <Fact>
    Public Sub MatchObjectPlaysThroughToTheReviewAndItsStars()
        OpenGameOfStage(22)
        PlayToLevel6()
        ReviewStoredGame(22, 44)
    End Sub

    <Fact>
    Public Sub FindObjectCountsAFoundPictureOnceAndIgnoresAPressRightAfterAnother()
        OpenGameOfStage(1)
        App.Press(Keys.Space)
        WaitShown(Game)
        ' Level 1 is four rounds of one picture; level 2 asks for two in each round.
        For i As Integer = 1 To 4
            ClickNextTarget()
        Next
        Dim found As RectangleF = App.Ui(Function() NextTarget())
        App.Ui(Sub() ClickAt(found))
        Threading.Thread.Sleep(110)
        App.Ui(Sub() ClickAt(found))
        App.Ui(Sub() ClickAt(NextTarget()))
        Assert.Equal(2, App.Ui(Function() TheCode.CurrentGameLevel))
        Assert.Equal(5, App.Ui(Function() TheCode.ComboControl.FoundObjects))
        Assert.Equal(0L, App.Ui(Function() TheCode.ComboControl.FailureCount))
        App.Press(Keys.Escape)
        WaitShown(GameScore)
    End Sub

    <Fact>
    Public Sub CatchNumberEndsTheComboBeforeAFindThatCameTooLate()
        OpenGameOfStage(8)
        App.Press(Keys.Space)
        WaitShown(Game)
        For i As Integer = 1 To 5
            ClickNextTarget()
        Next
        ' Level 1 gives each find 1100 ms; the sixth comes later, so the combo of five ends
        ' without it and is too short to count.
        Threading.Thread.Sleep(1500)
        App.Ui(Sub() ClickAt(NextTarget()))
        Assert.Equal(5, App.Ui(Function() TheCode.ComboControl.LongestCombo))
        Assert.Equal(0L, App.Ui(Function() TheCode.ComboControl.CombosAchieved))
        App.Press(Keys.Escape)
        WaitShown(GameScore)
    End Sub

    <Fact>
    Public Sub ReviewPassesFromLevel6WithAStarPerLevelFrom7AndOneForAComboOf10()
        LogInNewLearner()
        App.Ui(Sub()
                   TheCode.CurrentStage = 1
                   TheCode.CurrentSection = 9
               End Sub)
        App.Run("StartFindObject")
        ' level, longest combo, stars (-1: the mandatory objective failed)
        For Each c In {({5, 12, -1}), ({6, 9, 0}), ({6, 10, 1}), ({8, 0, 2}), ({10, 10, 5})}
            App.Ui(Sub()
                       TheCode.CurrentGameLevel = c(0)
                       TheCode.ComboControl.LongestCombo = c(1)
                       TheCode.GameControl.ShowReview()
                   End Sub)
            Assert.True(App.Ui(Function() Review().Visible))
            Assert.Equal(If(c(2) < 0, "review_star_bell", "review_star_pop"), App.Ui(Function() Item(Review, "mandatory objective").AccessibleName))
            Assert.Equal(If(c(2) < 0, "review_applauses_fail", "review_applauses_" & c(2)), App.Ui(Function() Item(Review, "db motivation message").AccessibleName))
            Assert.Equal(Math.Max(c(2), 0), App.Ui(Function() Enumerable.Range(1, 5).Count(Function(k) AppFixture.Icon(Item(Review, "db star o" & k)) = BitmapProvider.IconEnum.Review_Star_On_Icon)))
        Next
    End Sub

    <Fact>
    Public Sub RankingsListTheBestGamesOfThePlaceAndPeriodChosen()
        ' Places of their own, so nobody else's games fall in them.
        Dim country As String = "Land " & Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim other As String = LogInNewLearner(country, "Beta")
        Post(15, 9, "gamingachievedlevel=8", "performancescore=900")
        Dim abroad As String = LogInNewLearner("Elsewhere " & country, "Gamma")
        Post(15, 9, "gamingachievedlevel=9", "performancescore=800")
        Dim me1 As String = LogInNewLearner(country, "Alpha")
        Post(15, 9, "gamingachievedlevel=7", "performancescore=700")

        ' Game 3 (stage 15's game, called as its section button would) left at once: nothing
        ' found, nothing posted, and the rankings of game 3 are shown.
        App.Ui(Sub()
                   TheCode.CurrentStage = 15
                   TheCode.CurrentSection = 9
               End Sub)
        App.Run("StartNumberSquare")
        App.Press(Keys.Space)
        WaitShown(Game)
        App.Press(Keys.Escape)
        WaitShown(GameScore)
        Assert.Equal(App.Ui(Function() AtFormScale(TheCode.GameRankControl.MyBounds)), App.Ui(Function() TheCode.GameRankControl.Bounds))

        App.Click(App.Ui(Function() TheCode.GameRanksCountry))
        App.Click(App.Ui(Function() TheCode.GameRanksAll))
        Assert.Equal({"country all 1 " & other, "country all 2 " & me1}, Ranked())
        App.Click(App.Ui(Function() TheCode.GameRanksCity))
        Assert.Equal({"city all 1 " & me1}, Ranked())
        App.Click(App.Ui(Function() TheCode.GameRanksWorld))
        App.Click(App.Ui(Function() TheCode.GameRanksDay))
        Dim world As List(Of String) = Ranked().Select(Function(r) r.Substring(r.LastIndexOf(" "c) + 1)).ToList
        Assert.All(Ranked(), Sub(r) Assert.StartsWith("world day ", r))
        Assert.True(world.IndexOf(abroad) >= 0 AndAlso world.IndexOf(abroad) < world.IndexOf(other) AndAlso world.IndexOf(other) < world.IndexOf(me1))
    End Sub

    ' ---- the way there ----

    ''' <summary>A new k12 learner, signed up with the command the sign-up screen posts, then logged in.</summary>
    Private Function LogInNewLearner(Optional country As String = "Ruritania", Optional city As String = "Alpha") As String
        Dim name As String = "pg" & Guid.NewGuid.ToString("N").Substring(0, 10)
        Dim form As New Dictionary(Of String, String) From {
            {"cmd", "createnewuser"}, {"username", name}, {"password", Password}, {"country", country}, {"province", "North"},
            {"city", city}, {"timezone", "UTC"}, {"namesurname", "Learner " & name}, {"nickname", name}, {"education", "k12"},
            {"school", "Hill School"}, {"grade", "4"}, {"class", "B"}, {"license", ""}, {"phone", "+1 555 000 0000"},
            {"mail", name & "@example.org"}, {"productcode", " "}, {"createdthru", "Bribetro"}}
        Using client As New Net.Http.HttpClient()
            Dim reply As String = client.PostAsync(SettingsProvider.RegistrationServerAddress & "/api/retrieve.aspx", New Net.Http.FormUrlEncodedContent(form)).Result.Content.ReadAsStringAsync.Result
            Assert.Contains("success without license", reply)
        End Using
        App.LogIn(name, Password)
        App.WaitFor(Function() Dashboard() IsNot Nothing AndAlso Dashboard().Visible AndAlso TheCode.UserInfo.Rows(0)(3) = name)
        Return name
    End Function

    ''' <summary>A result posted as the client posts it, for the logged-in learner.</summary>
    Private Sub Post(stage As Integer, section As Integer, ParamArray values As String())
        Dim v As Dictionary(Of String, String) = PostFields.ToDictionary(Function(f) f, Function(f) If(f = "readinggivenanswers" OrElse f = "gamelog", "", "0"))
        For Each pair In values
            v(pair.Split("="c)(0)) = pair.Split("="c)(1)
        Next
        Dim args As Object() = PostFields.Select(Function(f) CObj(v(f))).Concat({CObj(stage.ToString), CObj(section.ToString)}).ToArray
        App.Ui(Sub() CType(GetType(DataProvider).GetMethod("DB_RetrievePostPerformance").Invoke(Nothing, args), DataTable).Dispose())
    End Sub

    ''' <summary>A result with every star for the section's kind (reading, exercise or game).</summary>
    Private Sub Pass(stage As Integer, section As Integer)
        Select Case section
            Case 2, 3
                Post(stage, section, "poppingdifferentobjects=8", "gamingaskedobjects=8", "answersdurationms=5000", "answeringtimegoal=10000")
            Case 9
                Post(stage, section, "gamingachievedlevel=10", "gaminglongestcombolength=12")
            Case Else
                Post(stage, section, "readingcomprehension=100", "readinggivenanswers=TTTTTTTTTT", "performancedurationms=60000",
                     "performancetimegoal=90000", "answersdurationms=20000", "answeringtimegoal=30000")
        End Select
    End Sub

    ''' <summary>The sections of a stage, as getusersections lists them.</summary>
    Private Function SectionsOf(stage As Integer) As Integer()
        Return App.Ui(Function()
                          TheCode.CurrentStage = stage
                          Using rows As DataTable = DataProvider.DB_RetrieveUserSections()
                              Return rows.Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))).ToArray
                          End Using
                      End Function)
    End Function

    Private Sub OpenStages()
        App.Click(Item(Dashboard, "stages"))
        WaitShown(Stages)
    End Sub

    ''' <summary>
    ''' A new learner who passed the stage's other sections opens its game (section 9). Stage 1 is
    ''' opened with its button; a later stage is behind the licence, so the learner gets the state
    ''' the check guards (a PIN and the content language) and the stage's Sub is called as its
    ''' button would call it (the button stays locked while stage 1 is unfinished).
    ''' </summary>
    Private Sub OpenGameOfStage(stage As Integer)
        LogInNewLearner()
        For Each section In SectionsOf(stage).Where(Function(s) s <> 9)
            Pass(stage, section)
        Next
        OpenStages()
        If stage = 1 Then
            App.Click(Item(Stages, "stage 1"))
        Else
            App.Ui(Sub()
                       TheCode.UserInfo.Rows(0)(15) = 1
                       TheCode.UserInfo.Rows(0)(16) = "(" & SettingsProvider.ContentLanguage & ")"
                   End Sub)
            App.Run("RunAhobSections", Item(Stages, "stage " & stage), EventArgs.Empty)
        End If
        WaitShown(Sections)
        Assert.Equal("Stage " & stage, Shown(Sections, "section label"))
        App.Click(Item(Sections, "section 9"))
        WaitShown(GameInfo)
    End Sub

    ''' <summary>Space, then the right clicks on the board as the player sees it up to level 6, then Escape.</summary>
    Private Sub PlayToLevel6()
        App.Press(Keys.Space)
        WaitShown(Game)
        ' The board and the combo timer fill their places on the screen.
        Assert.Equal(App.Ui(Function() AtFormScale(TheCode.GameControl.MyBounds)), App.Ui(Function() TheCode.GameControl.Bounds))
        Assert.Equal(App.Ui(Function() AtFormScale(TheCode.ComboControl.MyBounds)), App.Ui(Function() TheCode.ComboControl.Bounds))
        For clicks As Integer = 1 To 500
            If App.Ui(Function() TheCode.CurrentGameLevel) >= 6 Then Exit For
            ClickNextTarget()
        Next
        Assert.Equal(6, App.Ui(Function() TheCode.CurrentGameLevel))
        App.Press(Keys.Escape)
        WaitShown(GameScore)
    End Sub

    ''' <summary>A click on the next right object, once the board takes presses again.</summary>
    Private Sub ClickNextTarget()
        ' The board ignores a press that comes less than 100 ms after the last one.
        Threading.Thread.Sleep(110)
        App.Ui(Sub() ClickAt(NextTarget()))
    End Sub

    ''' <summary>Runs on the UI thread: the bounds of the next right object on the board.</summary>
    Private Shared Function NextTarget() As RectangleF
        Dim target As RectangleF
        Select Case TheCode.CurrentGameNo
            Case 1
                ' one of the pictures the question column asks for
                target = Board(Of IEnumerable(Of GameObjectClass))("Game_01_Visible_Options").First(Function(o) o.Visible AndAlso o.IsMarked AndAlso Not o.IsClicked).EllipseBounds
            Case 2, 3
                ' the next number in order
                Dim nextNumber As Integer = Board(Of Integer)("Game_0" & TheCode.CurrentGameNo & "_NextNumber")
                Dim n As FloatingNumbersClass = Board(Of IEnumerable(Of FloatingNumbersClass))("Game_0" & TheCode.CurrentGameNo & "_Numbers").First(Function(x) x.Visible AndAlso x.ThisNumber = nextNumber)
                target = New RectangleF(n.Location, n.Size)
            Case 4
                ' a closed card, or the twin of the card left open
                Dim open As FloatingNumbersClass = Board(Of FloatingNumbersClass)("FlippedCard")
                Dim card As FloatingNumbersClass = Board(Of IEnumerable(Of FloatingNumbersClass))("Game_04_Objects").First(Function(x) x.Visible AndAlso x.IsFlipped AndAlso (open Is Nothing OrElse x.ObjName = open.ObjName))
                target = New RectangleF(card.Location, card.Size)
        End Select
        Return target
    End Function

    ''' <summary>Runs on the UI thread: a left click in the middle of the target.</summary>
    Private Shared Sub ClickAt(target As RectangleF)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, CInt(target.X + target.Width / 2), CInt(target.Y + target.Height / 2), 0)
        GetType(Control).GetMethod("OnMouseDown", Hidden).Invoke(TheCode.GameControl, {e})
        GetType(Control).GetMethod("OnMouseUp", Hidden).Invoke(TheCode.GameControl, {e})
    End Sub

    ''' <summary>
    ''' The game left at level 6 is stored with its stage and section 9; Tab shows the review, a pass
    ''' with a star only for a combo of 10 or more; Escape goes back to the stage's sections, where
    ''' the game's button shows the stars the stand-in counted.
    ''' </summary>
    Private Sub ReviewStoredGame(stage As Integer, found As Integer)
        Dim puid As String = App.Ui(Function() CStr(TheCode.UserInfo.Rows(0)(2)))
        Dim post As Dictionary(Of String, String) = App.Posts().Last(Function(p) p("puid") = puid)
        Assert.Equal({stage.ToString, "9", "6", found.ToString}, {post("stageno"), post("sectionno"), post("gamingachievedlevel"), post("gamingaskedobjects")})

        Dim stars As Integer = If(App.Ui(Function() TheCode.ComboControl.LongestCombo) >= 10, 1, 0)
        App.Press(Keys.Tab)
        WaitShown(Review)
        Assert.Equal("6", Shown(Review, "db achieved level"))
        Assert.Equal("review_star_pop", App.Ui(Function() Item(Review, "mandatory objective").AccessibleName))
        Assert.Equal("review_applauses_" & stars, App.Ui(Function() Item(Review, "db motivation message").AccessibleName))

        App.Press(Keys.Escape)
        WaitShown(Sections)
        Assert.Equal(stars, App.GoldStars(9))
    End Sub

    ' ---- what the screens show ----

    Private Function Item(screen As Func(Of FlexPanel), name As String) As FlexControl
        Return App.Ui(Function() CType(screen()(name), FlexControl))
    End Function

    Private Sub WaitShown(screen As Func(Of FlexPanel))
        App.WaitFor(Function() screen() IsNot Nothing AndAlso screen().Visible)
    End Sub

    ''' <summary>Whether the control is drawn as one that takes clicks.</summary>
    Private Function IsOpen(screen As Func(Of FlexPanel), name As String) As Boolean
        Return App.Ui(Function() Item(screen, name).IsEnabled)
    End Function

    ''' <summary>The text the control draws.</summary>
    Private Function Shown(screen As Func(Of FlexPanel), name As String) As String
        Return App.Ui(Function() CStr(GetType(FlexControl).GetMethod("GetMyText", Hidden).Invoke(Item(screen, name), Nothing)))
    End Function

    ''' <summary>The rows the rankings grid draws: class, rank and nickname.</summary>
    Private Function Ranked() As String()
        Return App.Ui(Function()
                          Dim ranks As DataTable = CType(GetType(FlexRankGridControl).GetField("RanksTable", Hidden).GetValue(TheCode.GameRankControl), DataTable)
                          Return ranks.DefaultView.Cast(Of DataRowView).Select(Function(r) CStr(r("RankClass") & " " & r("UserRank") & " " & r("NickName"))).ToArray
                      End Function)
    End Function

    ''' <summary>Design bounds (3840 x 2160) at the form's scale, in pixels.</summary>
    Private Shared Function AtFormScale(r As Rectangle) As Rectangle
        Dim scale As Double = Math.Min(TheCode.MainForm.ClientSize.Width / 3840, TheCode.MainForm.ClientSize.Height / 2160)
        Return New Rectangle(r.X * scale, r.Y * scale, r.Width * scale, r.Height * scale)
    End Function

    Private Shared Function Board(Of T)(field As String) As T
        Return CType(GetType(FlexGameControl).GetField(field, Hidden).GetValue(TheCode.GameControl), T)
    End Function

    Private Shared Function Certificates(folder As String) As String()
        Return If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder, "Certificate_*.png"), New String() {})
    End Function
End Class
