''' <summary>
''' The reading flow (StartReading, StartReadingQuiz, StartReadReview, the review on
''' ResultShowTimer and EvaluateReadingQuiz), from StartAhobRead through the program's own keys and
''' clicks, with the server's stand-in storing the posts.
''' </summary>
<Collection("App")>
Public Class ReadingTests
    Private ReadOnly App As AppFixture
    Private Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
    Private Shared ReadOnly Stars As String() = {"rt", "qt", "q1", "q2", "q3"}

    Public Sub New(app As AppFixture)
        Me.App = app
    End Sub

    <Fact>
    Public Sub AStoryReadAndAnsweredIsStoredAndItsStarsShowOnTheSections()
        App.OpenStage1Sections("student1", "reading2024")
        App.Click(App.Ui(Function() TheCode.AhobSectionsPanel("section 1")))
        App.WaitFor(Function() TheCode.ReadingInfoPanel IsNot Nothing AndAlso TheCode.ReadingInfoPanel.Visible, 30)
        Dim before As Integer = App.Posts().Count

        ' Eight right, one wrong, one left open.
        Dim given As String = ReadAndAnswer("RRRWRRR-RR")

        Dim story As Object() = App.Ui(Function() TheCode.Story.Rows(0).ItemArray)
        Dim words As Long = story(9)
        Assert.Equal(before + 1, App.Posts().Count)
        Dim post As Dictionary(Of String, String) = App.Posts().Last
        Assert.Equal({"student1", "1", "1", "80", story(1).ToString, given, story(36).ToString, story(37).ToString},
                     {post("loginname"), post("stageno"), post("sectionno"), post("readingcomprehension"), post("readingstoryid"),
                      post("readinggivenanswers"), post("performancetimegoal"), post("answeringtimegoal")})
        Dim ms As Long = CLng(post("performancedurationms"))
        Assert.InRange(ms, 300, 20000)
        Assert.InRange(CLng(post("answersdurationms")), 300, 20000)
        Dim speed As Double = 60000 * words / ms
        Assert.Equal({CLng(60000 * words / CLng(story(36))), CLng(speed), CLng(speed * 80 / 100)},
                     {CLng(post("readingwpmgoal")), CLng(post("readingwpm")), CLng(post("readingwpmassumption"))})

        ' The result shows the same figures, four stars (not all ten right) and their message.
        Assert.Equal({"1", "1", "8", "80", speed.ToString("#,##0"), (speed * 80 / 100).ToString("#,##0"), TextProvider.GoalText(ms, "t")},
                     {"db stage no", "db episode no", "db corrects", "db comprehension", "db reading speed", "db effective", "db reading time"}.Select(Function(n) Shown(TheCode.ReadingResultPanel, n)).ToArray)
        Assert.Equal("+****. 161 review_applauses_4", Review())

        ' Back on the sections panel the stand-in has given the section those four stars.
        App.Press(Keys.Escape)
        App.WaitFor(Function() TheCode.AhobSectionsPanel.Visible)
        Assert.Equal(4, App.GoldStars(1))
    End Sub

    <Fact>
    Public Sub RhythmicSectionReadsOnItsPanelThenHandsOverToTheQuiz()
        App.OpenStage1Sections("student1", "reading2024")
        StartSection(5)
        App.Ui(Sub() TheCode.Story.Rows(0).Item(14) = "One two three four five six seven")
        Dim rt As FlexTimer = App.Ui(Function() TheCode.ReadingPanel("db reading timer"))
        Dim qzt As FlexTimer = App.Ui(Function() TheCode.ReadingQuizPanel("db quiz timer"))

        App.Press(Keys.Space)
        Assert.True(App.Ui(Function() TheCode.RhythmicPanel.Visible AndAlso TheCode.RhythmicControl.Parent Is TheCode.RhythmicPanel AndAlso Not TheCode.ReadingPanel.Visible))
        ' No key: the end of the words starts the quiz.
        App.WaitFor(Function() TheCode.ReadingQuizPanel.Visible, 15)
        Assert.False(App.Ui(Function() TheCode.RhythmicPanel.Visible))
        ' The reading timer ran through the words (three beats at 300 bpm at least) and stopped;
        ' the quiz timer runs.
        Dim readMs As Double = App.Ui(Function() rt.TimeElapsed.TotalMilliseconds)
        Assert.InRange(readMs, 500, 15000)
        App.WaitFor(Function() qzt.TimeElapsed.TotalMilliseconds > 300)
        Assert.Equal(readMs, App.Ui(Function() rt.TimeElapsed.TotalMilliseconds))

        ' Section 5's reading goal is half as long again as the story's.
        App.Press(Keys.Tab)
        App.WaitFor(Function() TheCode.ReadingResultPanel.Visible)
        Dim post As Dictionary(Of String, String) = App.Posts().Last
        Assert.Equal({"5", CLng(readMs).ToString, CLng(CLng(App.Ui(Function() TheCode.Story.Rows(0).Item(36))) * 1.5).ToString},
                     {post("sectionno"), post("performancedurationms"), post("performancetimegoal")})
    End Sub

    <Fact>
    Public Sub ATeachersAOnTheResultShowsTheAnswersMarkedAndAStudentsDoesNothing()
        App.OpenStage1Sections("teacher1", "akademi2024")
        StartSection(1)
        Dim answers As String = "RW-WRRRRRR"
        Dim given As String = ReadAndAnswer(answers)

        App.Press(Keys.A)
        Assert.True(App.Ui(Function() TheCode.ReadingEvaluationPanel.Visible AndAlso Not TheCode.ReadingResultPanel.Visible))
        For i = 1 To 10
            Dim n As Integer = i
            Dim text As String = Shown(TheCode.ReadingEvaluationPanel, "db answer " & n)
            Select Case given(n - 1)
                Case "T"c : Assert.Equal(Shown(TheCode.ReadingQuizPanel, "db question true " & n), text)
                Case "F"c : Assert.Equal(Shown(TheCode.ReadingQuizPanel, "db question false " & n), text)
                Case Else : Assert.Equal("-", text)
            End Select
            Assert.Equal(If(answers(n - 1) = "R"c, BitmapProvider.IconEnum.Review_Check_Icon, BitmapProvider.IconEnum.Review_Cross_Icon),
                         App.Ui(Function() AppFixture.Icon(TheCode.ReadingEvaluationPanel("db answer " & n))))
        Next

        App.OpenStage1Sections("student1", "reading2024")
        StartSection(8)
        ReadAndAnswer("----------")
        App.Press(Keys.A)
        Assert.True(App.Ui(Function() TheCode.ReadingResultPanel.Visible AndAlso Not TheCode.ReadingEvaluationPanel.Visible))
    End Sub

    <Fact>
    Public Sub ResultStarsFollowTheCorrectAnswersAboveTheMandatoryFive()
        App.OpenStage1Sections("student1", "reading2024")
        ' answers; review: mandatory, stars rt qt q1 q2 q3, episode message, motivation (eight right: the first test)
        For Each c In {({"RRRRRRRRRR", "+***** 161 review_applauses_5"}),
                       ({"RRRRWWWWRR", "+***.. 161 review_applauses_3"}),
                       ({"RRRRRWWWW-", "+**... 161 review_applauses_2"}),
                       ({"RWRWRWRW--", "x..... 162 review_applauses_fail"}),
                       ({"----------", "x..... 162 review_applauses_fail"})}
            StartSection(8)
            Dim given As String = ReadAndAnswer(c(0))
            Dim right As Integer = c(0).Count(Function(a) a = "R"c)
            Assert.Equal(c(1), Review())
            Assert.Equal({right.ToString, (right * 10).ToString}, {Shown(TheCode.ReadingResultPanel, "db corrects"), Shown(TheCode.ReadingResultPanel, "db comprehension")})
            Dim post As Dictionary(Of String, String) = App.Posts().Last
            Assert.Equal({"8", given, (right * 10).ToString}, {post("sectionno"), post("readinggivenanswers"), post("readingcomprehension")})
        Next
    End Sub

    <Fact>
    Public Sub ScrambledStoriesChangeEveryLongWordAndKeepTokensWithoutLettersOnce()
        ' Section 7 scrambles: a five-letter core gets its second and third letters swapped.
        Assert.Equal("huose - 42 qiuck.", App.Ui(Function() Scrambled(7, 1, "house - 42 quick.")))
        ' Section 6 past stage 21 drops every inner vowel.
        Assert.Equal("grdn - 7", App.Ui(Function() Scrambled(6, 22, "garden - 7")))
    End Sub

    ' ---- the way there ----

    ''' <summary>Runs on the UI thread: the story text as the section and stage show it.</summary>
    Private Shared Function Scrambled(section As Integer, stage As Integer, text As String) As String
        TheCode.CurrentSection = section
        TheCode.CurrentStage = stage
        Return TheCode.ScrambleStory(text)
    End Function

    ''' <summary>
    ''' The section button's own handler (StartAhobSection) with the button as sender; a section
    ''' the panel keeps locked for this user is started as its button would start it.
    ''' </summary>
    Private Sub StartSection(section As Integer)
        App.StartSection(section)
        App.WaitFor(Function() TheCode.ReadingInfoPanel.Visible, 30)
    End Sub

    ''' <summary>
    ''' From the story card: Space, a moment of reading, Enter; on the quiz a click on the true or
    ''' false radio of each question ("R" the story's answer, "W" the other one, "-" none), then
    ''' Tab. Returns the answers as the post gives them (T, F, -).
    ''' </summary>
    Private Function ReadAndAnswer(answers As String) As String
        LetRun(App.Ui(Function() TheCode.ReadingPanel("db reading timer")), Keys.Space)
        Assert.True(App.Ui(Function() TheCode.ReadingPanel.Visible))
        LetRun(App.Ui(Function() TheCode.ReadingQuizPanel("db quiz timer")), Keys.Enter)
        Assert.True(App.Ui(Function() TheCode.ReadingQuizPanel.Visible))
        Dim given As String = ""
        For i = 1 To 10
            Dim n As Integer = i
            Dim truth As Boolean = App.Ui(Function() CBool(TheCode.Story.Rows(0).Item(24 + n)))
            If answers(n - 1) = "-"c Then
                given &= "-"
                Continue For
            End If
            Dim tick As Boolean = If(answers(n - 1) = "R"c, truth, Not truth)
            Dim radio As FlexControl = App.Ui(Function() TheCode.ReadingQuizPanel("db question " & If(tick, "true ", "false ") & n))
            App.Click(radio)
            Assert.True(App.Ui(Function() radio.Checked))
            given &= If(tick, "T", "F")
        Next
        App.Press(Keys.Tab)
        Assert.True(App.Ui(Function() TheCode.ReadingResultPanel.Visible))
        Return given
    End Function

    ''' <summary>
    ''' Presses the key that starts the timer, then waits until the timer has counted 300 ms (a new
    ''' value: until its first tick it keeps the last run's).
    ''' </summary>
    Private Sub LetRun(timer As FlexTimer, key As Keys)
        Dim before As Double = App.Ui(Function() timer.TimeElapsed.TotalMilliseconds)
        App.Press(key)
        App.WaitFor(Function() timer.TimeElapsed.TotalMilliseconds <> before AndAlso timer.TimeElapsed.TotalMilliseconds >= 300)
    End Sub

    ' ---- what the screens show ----

    ''' <summary>The text the control draws.</summary>
    Private Function Shown(panel As FlexPanel, name As String) As String
        Return App.Ui(Function() CStr(GetType(FlexControl).GetMethod("GetMyText", Hidden).Invoke(panel(name), Nothing)))
    End Function

    ''' <summary>
    ''' ReadingResultPanel as judged: "+" or "x" for the mandatory objective, "*" or "." for each
    ''' star rt..q3 (its objective row must agree), the episode message's text id and the
    ''' motivation message's sound.
    ''' </summary>
    Private Function Review() As String
        Return App.Ui(Function()
                          Dim p As FlexPanel = TheCode.ReadingResultPanel
                          Dim s As String = If(AppFixture.Icon(p("mandatory objective")) = BitmapProvider.IconEnum.Review_Check_Icon, "+", "x")
                          For i = 0 To 4
                              Dim star As Boolean = AppFixture.Icon(p("db star " & Stars(i))) = BitmapProvider.IconEnum.Review_Star_On_Icon
                              Assert.Equal(star, AppFixture.Icon(p("db optional objective " & i + 1)) = BitmapProvider.IconEnum.Review_Check_Icon)
                              s &= If(star, "*", ".")
                          Next
                          Return s & " " & CType(p("db episode message"), FlexControl).TextID & " " & p("db motivation message").AccessibleName
                      End Function)
    End Function
End Class
