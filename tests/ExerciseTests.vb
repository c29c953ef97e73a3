''' <summary>
''' The eye exercises (free exercise menu, stage sections 2 and 3), their results and the rhythmic
''' reading mode of FlexExerciseControl, driven through the program's screens, keys and Subs.
''' </summary>
<Collection("App")>
Public Class ExerciseTests
    Private ReadOnly App As AppFixture
    Public Sub New(app As AppFixture)
        Me.App = app
    End Sub

    Private Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    Private Shared Function Field(o As Object, name As String) As Object
        Dim t As Type = o.GetType
        Do Until t.GetField(name, Hidden) IsNot Nothing
            t = t.BaseType
        Loop
        Return t.GetField(name, Hidden).GetValue(o)
    End Function

    ''' <summary>
    ''' The label's last drawing was made from what is set on it now: ApplyChanges ran after the
    ''' last change. Call it on the UI thread.
    ''' </summary>
    Private Shared Sub AssertDrawnAsSet(label As FlexControl)
        Assert.Equal(label.DNA, CStr(Field(label, "LastAppliedDna")))
    End Sub

    ''' <summary>
    ''' Clicks quiz objects as a user does: the first <paramref name="found"/> that were popped and
    ''' <paramref name="wrong"/> that were not.
    ''' </summary>
    Private Sub Mark(found As Integer, wrong As Integer)
        Dim places As List(Of Point) = App.Ui(Function()
                                                  Dim c As FlexExerciseControl = TheCode.ExcControl
                                                  Dim items As List(Of Integer) = Field(c, "QuizItems")
                                                  Dim objects As List(Of BmpObjectClass) = Field(c, "Objects")
                                                  Return items.Where(Function(i) i < c.ObjectCount).Take(found).
                                                      Concat(items.Where(Function(i) i >= c.ObjectCount).Take(wrong)).
                                                      Select(Function(i) Point.Round(New PointF(objects(i).Location.X + objects(i).Size.Width / 2, objects(i).Location.Y + objects(i).Size.Height / 2))).ToList
                                              End Function)
        Assert.Equal(found + wrong, places.Count)
        For Each p In places
            App.Ui(Sub() GetType(Control).GetMethod("OnMouseDown", Hidden).Invoke(TheCode.ExcControl, {New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)}))
        Next
    End Sub

    ''' <summary>
    ''' ExcResultPanel as judged: "+" or "x" for the mandatory objective, then "*" or "." for each
    ''' star oo1..oo5 (its objective row must agree), then the episode message's text id.
    ''' </summary>
    Private Function Review() As String
        Return App.Ui(Function()
                          Dim p As FlexPanel = TheCode.ExcResultPanel
                          Dim icon = Function(name As String) CType(Field(p(name), "IconImage_nono"), BitmapProvider.IconEnum)
                          Dim s As String = If(icon("mandatory objective") = BitmapProvider.IconEnum.Review_Check_Icon, "+", "x")
                          For i = 1 To 5
                              Dim star As Boolean = icon("db star oo" & i) = BitmapProvider.IconEnum.Review_Star_On_Icon
                              Assert.Equal(star, icon("db optional objective " & i) = BitmapProvider.IconEnum.Review_Check_Icon)
                              s &= If(star, "*", ".")
                          Next
                          ' Drawn with this run's counts, not those of an earlier run.
                          AssertDrawnAsSet(p("db objects"))
                          Return s & " " & CType(p("db episode message"), FlexControl).TextID
                      End Function)
    End Function

    ''' <summary>
    ''' A free exercise set up as the menu's start button does (stage 0, four objects, one colour,
    ''' one second of left-right at 300 bpm), ready on ExcInfoPanel.
    ''' </summary>
    Private Sub PrepareShortExercise()
        App.Ui(Sub()
                   TheCode.CurrentStage = 0
                   TheCode.CurrentSection = 2
                   AppFixture.RunSub("StartAhobExercise", True)
                   With TheCode.ExcControl
                       .ObjectCount = 4
                       .ColourCount = 1
                       .LeftRightDuration = 1
                       .UpDownDuration = 0
                       .CornerDuration = 0
                       .RotationDuration = 0
                       .RandomDuration = 0
                       .EyeCoordinationDuration = 0
                       .BPM = 300
                   End With
                   AppFixture.RunSub("StartAhobExercise", False)
               End Sub)
        App.WaitFor(Function() TheCode.ExcInfoPanel.Visible)
    End Sub

    Private Function Quiz(found As Integer, wrong As Integer, Optional slow As Boolean = False) As String
        PrepareShortExercise()
        App.Press(Keys.Space)
        App.WaitFor(Function() TheCode.ExcControl.CanProceed, 10)
        Mark(found, wrong)
        If slow Then App.WaitFor(Function() TheCode.ExcControl.QuizTimer.TimeElapsed.TotalMilliseconds > TheCode.ExcControl.QuizGoal + 200, 40)
        App.Press(Keys.Tab)
        App.WaitFor(Function() TheCode.ExcResultPanel.Visible)
        Return Review()
    End Function

    <Fact>
    Public Sub FreeExerciseFromTheMenuEndsOnItsResultWithItsPostStored()
        App.LogIn("student1", "reading2024")
        App.WaitFor(Function() TheCode.AhobMainPanel IsNot Nothing AndAlso TheCode.AhobMainPanel.Visible, 30)
        App.Click(App.Ui(Function() TheCode.AhobMainPanel("excercises")))
        App.WaitFor(Function() TheCode.ExercisesMenuPanel IsNot Nothing AndAlso TheCode.ExercisesMenuPanel.Visible, 30)
        ' Four objects, two colours, ten seconds of left-right only, at 300 bpm.
        For Each choice In {"objects 1", "colors 2", "leftright 2", "updown 1", "corners 1", "rotation 1", "random 1", "coordination 1", "tempo 16"}
            App.Click(App.Ui(Function() TheCode.ExercisesMenuPanel(choice)))
        Next
        App.Click(App.Ui(Function() TheCode.ExercisesMenuPanel("start")))
        App.WaitFor(Function() TheCode.ExcInfoPanel IsNot Nothing AndAlso TheCode.ExcInfoPanel.Visible)
        Dim before As Integer = App.Posts().Count

        App.Press(Keys.Space)
        Assert.True(App.Ui(Function() TheCode.ExcPanel.Visible AndAlso Not TheCode.ExcControl.CanProceed))
        App.Press(Keys.Tab)
        Assert.True(App.Ui(Function() TheCode.ExcPanel.Visible))
        App.WaitFor(Function() TheCode.ExcControl.CanProceed, 20)
        Mark(2, 1)
        App.Press(Keys.Tab)
        App.WaitFor(Function() TheCode.ExcResultPanel.Visible)

        Dim all = App.Posts()
        Assert.Equal(before + 1, all.Count)
        Dim post = all.Last
        Assert.Equal({"0", "2", "50", "4", "200", "2", "1", "10000", App.Ui(Function() TheCode.ExcControl.QuizGoal).ToString},
                     {post("stageno"), post("sectionno"), post("poppingtotalobjects"), post("poppingdifferentobjects"), post("popinterval"),
                      post("gamingaskedobjects"), post("gamingfailurecount"), post("performancetimegoal"), post("answeringtimegoal")})
        Assert.InRange(CLng(post("performancedurationms")), 9500, 20000)
        Assert.Contains("300", post("gamelog"))
        Assert.Contains("2", App.Ui(Function() CStr(Field(TheCode.ExcResultPanel("db found objects"), "MyText"))))
        ' The briefing's tempo is this run's, and each label is drawn with what the run set on it.
        Assert.StartsWith("300 ", App.Ui(Function() CStr(Field(TheCode.ExcInfoPanel("db bpm"), "MyText"))))
        App.Ui(Sub()
                   AssertDrawnAsSet(TheCode.ExcInfoPanel("db bpm"))
                   AssertDrawnAsSet(TheCode.ExcResultPanel("db quiz time"))
                   AssertDrawnAsSet(TheCode.ExcResultPanel("db objects"))
               End Sub)
    End Sub

    <Fact>
    Public Sub StageSectionsDeriveTheirExerciseFromTheStageHarderAsStagesRise()
        App.OpenStage1Sections("student1", "reading2024")
        Dim menuObjects As Integer() = {4, 8, 12, 16, 20, 24, 28, 32}
        Dim menuTempos As Integer() = {60, 80, 90, 100, 110, 120, 130, 140, 150, 160, 180, 200, 220, 240, 260, 300}
        Dim menuDurations As Integer() = {0, 10, 20, 30, 40, 50, 60, 90}
        Dim previous As Integer()() = {Nothing, Nothing, Nothing, Nothing}

        For stage = 1 To 28
            For section = 2 To 3
                ' CurrentStage as RunAhobSections leaves it once the licence check passes (stage 1
                ' came through the panel), then the section button's own handler.
                Dim s As Integer = stage, sec As Integer = section
                App.Ui(Sub() TheCode.CurrentStage = s)
                App.StartSection(sec)
                App.WaitFor(Function() TheCode.ExcInfoPanel.Visible)
                Dim v As Integer() = App.Ui(Function()
                                                With TheCode.ExcControl
                                                    Return New Integer() {.ObjectCount, .ColourCount, .BPM, .TotalExcerciseTime, .TotalObjectCount, CInt(.QuizGoal), CInt(.TextID),
                                                        .LeftRightDuration, .UpDownDuration, .CornerDuration, .RotationDuration, .RandomDuration, .EyeCoordinationDuration,
                                                        CInt(.QuizTimer.TimerGoal), CInt(CType(TheCode.ExcInfoPanel("db timing"), FlexControl).TextParameters(0))}
                                                End With
                                            End Function)
                Dim durations = v.Skip(7).Take(6).ToArray
                Assert.Contains(v(0), menuObjects)
                Assert.InRange(v(1), 1, 8)
                Assert.Contains(v(2), menuTempos)
                Assert.All(durations, Sub(d) Assert.Contains(d, menuDurations))
                Assert.Equal(121 + section, v(6))
                If section = 2 Then
                    Assert.True(durations.Take(5).All(Function(d) d > 0) AndAlso durations(5) = 0, stage & "/2 trains the first five movements")
                Else
                    Assert.True(durations.Take(5).All(Function(d) d = 0) AndAlso durations(5) > 0, stage & "/3 is eye coordination alone")
                End If
                Assert.Equal(durations.Sum, v(3))
                Assert.Equal(durations.Sum(Function(d) d * v(2) \ 60), v(4))
                Assert.Equal(v(3), v(14))
                Assert.True(v(5) > 0 AndAlso v(5) = v(13), "QuizGoal is the quiz timer's goal")
                If stage = 1 AndAlso section = 3 Then Assert.Equal({4, 1, 60, 30, 30}, v.Take(5).ToArray)
                If stage = 1 AndAlso section = 2 Then Assert.Equal({4, 1, 60, 50, 50}, v.Take(5).ToArray)
                ' Harder as stages rise: nothing easier than the stage before, and stage 28 above stage 1.
                If previous(section) IsNot Nothing Then
                    For k = 0 To 5
                        Assert.True(v(k) >= previous(section)(k), "stage " & stage & "/" & section & " value " & k & " below the stage before")
                    Next
                End If
                If stage = 28 Then Assert.True(v(0) > 4 AndAlso v(2) > 60 AndAlso v(4) > 30, "stage 28 is harder than stage 1")
                previous(section) = v
            Next
        Next
    End Sub

    <Fact>
    Public Sub RhythmicReadingHandsOverToTheQuizAndEscapeStopsIt()
        App.OpenStage1Sections("student1", "reading2024")
        Dim shortStory As String = "One two three four five six"

        App.StartSection(4)
        App.WaitFor(Function() TheCode.ReadingInfoPanel IsNot Nothing AndAlso TheCode.ReadingInfoPanel.Visible, 30)
        App.Ui(Sub() TheCode.Story.Rows(0).Item(14) = shortStory)
        App.Press(Keys.Space)
        Assert.True(App.Ui(Function() TheCode.RhythmicPanel.Visible))
        App.WaitFor(Function() TheCode.ReadingQuizPanel.Visible, 15)
        ' One word a beat: six beats at the fastest song (300 bpm) take at least 1.2 s.
        Dim readMs As Double = App.Ui(Function() CType(TheCode.ReadingPanel("db reading timer"), FlexTimer).TimeElapsed.TotalMilliseconds)
        Assert.InRange(readMs, 1200, 15000)
        Assert.False(App.Ui(Function() TheCode.RhythmicPanel.Visible))

        Dim before As Integer = App.Posts().Count
        App.StartSection(5)
        App.WaitFor(Function() TheCode.ReadingInfoPanel.Visible, 30)
        App.Ui(Sub() TheCode.Story.Rows(0).Item(14) = shortStory)
        App.Press(Keys.Space)
        Assert.True(App.Ui(Function() TheCode.RhythmicPanel.Visible))
        App.Press(Keys.Escape)
        App.WaitFor(Function() TheCode.AhobSectionsPanel.Visible, 30)
        ' Longer than the short story takes: the words stopped, so no quiz comes and nothing is stored.
        Threading.Thread.Sleep(readMs + 1000)
        Assert.True(App.Ui(Function() TheCode.AhobSectionsPanel.Visible AndAlso Not TheCode.ReadingQuizPanel.Visible AndAlso Not TheCode.RhythmicPanel.Visible))
        Assert.Equal(before, App.Posts().Count)
    End Sub

    <Fact>
    Public Sub QuizStarsFollowTheObjectivesAndEscapeBeforeTheQuizPostsNothing()
        App.LogIn("student1", "reading2024")
        App.WaitFor(Function() TheCode.AhobMainPanel IsNot Nothing AndAlso TheCode.AhobMainPanel.Visible, 30)
        ' Four objects: a quarter is 1, a half 2, three quarters 3; QuizGoal is the quiz time limit.
        Assert.Equal("x..... 162", Quiz(0, 0))            ' mandatory failed: no star, though no wrong mark and fast
        Assert.Equal("+...** 161", Quiz(1, 0))            ' a quarter passes the mandatory only
        Assert.Equal("+*...* 161", Quiz(2, 1))            ' half; a wrong mark loses oo4
        Assert.Equal("+**.** 161", Quiz(3, 0))            ' three quarters
        Assert.Equal("+****. 161", Quiz(4, 0, slow:=True)) ' every object, but the quiz over its goal

        Dim before As Integer = App.Posts().Count
        PrepareShortExercise()
        App.Press(Keys.Space)
        App.Press(Keys.Escape)
        App.WaitFor(Function() TheCode.ExercisesMenuPanel IsNot Nothing AndAlso TheCode.ExercisesMenuPanel.Visible)
        ' Longer than the one-second popping: stopped, it never reaches the quiz or the result.
        Threading.Thread.Sleep(2000)
        Assert.True(App.Ui(Function() TheCode.ExercisesMenuPanel.Visible AndAlso Not TheCode.ExcControl.CanProceed AndAlso Not TheCode.ExcResultPanel.Visible))
        Assert.Equal(before, App.Posts().Count)
    End Sub
End Class
