''' <summary>
''' A user control that tracks a timed "find the object" game session: it keeps score, combo
''' streaks, lives and timing statistics, and draws a shrinking bar for the time left to extend the
''' current combo. StartSession resets all counters and starts a 30 ms timer. Each GoSuccess or
''' GoFail call updates the shared state, plays a sound effect and pushes the new values to the
''' score board controls through ArrangeScoreBoard. StopSession freezes the session end time and the
''' final statistics. PauseTimer and ResumeTimer shift the stored timestamps so that time spent
''' paused is not counted against the player.
''' </summary>
Public Class FlexComboTimer
    Inherits UserControl

    Dim MyScale As Single = 1
    Public TimerGoal As Long = 15000
    Public MyBounds As New Rectangle(0, 0, 200, 200)
    ''' <summary>
    ''' Each tick only requests a repaint, so at about 33 frames per second the combo bar shrinks
    ''' smoothly.
    ''' </summary>
    Private WithEvents CounterTimer As New Timer With {.Interval = 30, .Enabled = False}

    Dim PausedAt As DateTime
    Dim IsPaused As Boolean = False

    Dim SessionStart As DateTime = Now()
    Dim LastClicked As DateTime = Now()
    Dim ComboCount As Long = 0
    Dim SessionEnd As DateTime = Now()
    Dim LastFound As DateTime = Now()
    Public CurrentComboLength As Long = 0
    Public CurrentComboMultiplier As Single = 1

    Public TotalScore As Long = 0

    Public LongestCombo As Integer = 0
    Public LiveCount As Integer = 10
    Public ClickHistory As String = ""
    Public FoundObjects As Integer = 0
    Public TotalObjects As Integer = 0
    Public FailureCount As Long = 0

    Public BestFindingTimeMS As Long = 0
    Public WorstFindingTimeMS As Long = 0
    Public TotalFindingTimeMS As Long = 0
    Public AvgFindingTimeMS As Long = 0

    Public CombosAchieved As Long = 0
    Public ShortestComboLength As Long = 0
    Public AvgComboLentgh As Long = 0
    Public TotalCombosLength As Long = 0

    Public ClearRunLength As Long = 0
    Public ClearRunCount As Long = 0
    ''' <summary>
    ''' Divides with a floor of one so that a session without any counted run returns the raw length
    ''' instead of dividing by zero.
    ''' </summary>
    Public ReadOnly Property AvgClearRun As Single
        Get
            Return ClearRunLength / Math.Max(1, ClearRunCount)
        End Get
    End Property


    ''' <summary>
    ''' SessionEnd is only refreshed in StopSession, so this value is meaningful once the session
    ''' has been stopped.
    ''' </summary>
    Public ReadOnly Property SessionLength As Long
        Get
            Return (SessionEnd - SessionStart).TotalMilliseconds
        End Get
    End Property


    Private ComboGoal As Long = 0
    Private ScoreTimerGoal As Long = 0
#Region "Start Session"
    ''' <summary>
    ''' These two arrays work as a pair: the multiplier at index i applies once the combo length
    ''' reaches the level at the same index, and the levels must stay ascending for the backwards
    ''' search in GoSuccess.
    ''' </summary>
    Private ScoreMultipliers() As Single = {2, 2.5, 3, 3.5, 4, 4.5, 5, 5.5, 6, 6.5}
    Private ScoreMultiplierLevels() As Integer = {10, 19, 27, 34, 40, 45, 49, 52, 54, 55}
    Public Sub StartSession(ComboGoalTime As Long, Optional ScoreGoalTimer As Long = 10000)
        FoundObjects = 0
        SessionStart = Now()
        ComboCount = 0
        CurrentComboLength = 0
        ScoreTimerGoal = ScoreGoalTimer
        ClickHistory = ""
        TotalScore = 0
        CurrentComboMultiplier = 1
        LongestCombo = 0
        CounterTimer.Enabled = True
        LastFound = Now()
        LastClicked = LastFound
        ComboGoal = ComboGoalTime
        FailureCount = 0

        ' Large sentinel values let the first real measurement win the Math.Min comparisons;
        ' StopSession turns an unused ShortestComboLength sentinel back into 0.
        BestFindingTimeMS = 100000
        WorstFindingTimeMS = 0
        TotalFindingTimeMS = 0
        CombosAchieved = 0
        ShortestComboLength = 1000
        AvgComboLentgh = 0
        TotalCombosLength = 0
        ClearRunLength = 0
        ClearRunCount = 0
        ArrangeScoreBoard()
    End Sub
#End Region

    Public Sub StopSession()
        SessionEnd = Now()
        CounterTimer.Enabled = False
        ' The combo still running when the session stops counts towards the longest one.
        LongestCombo = Math.Max(LongestCombo, CurrentComboLength)
        If ShortestComboLength = 1000 Then
            ShortestComboLength = 0
        End If
        ArrangeScoreBoard()
    End Sub
    Public Sub GoSuccess(ComboGoalTime As Long)
        ClearRunLength += 1
        TheCode.BGM.PlayFx("sfx_RightAnswer", 1000, -1)
        ' The previous multiplier is kept so that the sound played later can tell a level-up from
        ' a reset.
        Dim PrevMult = CurrentComboMultiplier
        CurrentComboMultiplier = 1

        Dim i As Integer
        ' The multiplier is chosen from the length before this find is added. Past the last level
        ' it keeps growing by 1 per 5 finds, e.g. length 60 gives (60-55)/5+6.5 = 7.5. Otherwise
        ' the search runs from the highest level down, e.g. 27 gives 3; below 10 it stays 1.
        If CurrentComboLength > ScoreMultiplierLevels(ScoreMultiplierLevels.Length - 1) Then
            CurrentComboMultiplier = (CurrentComboLength - ScoreMultiplierLevels(ScoreMultiplierLevels.Length - 1)) / 5 + ScoreMultipliers(ScoreMultipliers.Length - 1)
        Else
            For i = ScoreMultiplierLevels.Length - 1 To 0 Step -1
                If CurrentComboLength >= ScoreMultiplierLevels(i) Then
                    CurrentComboMultiplier = ScoreMultipliers(i)
                    Exit For
                End If
            Next
        End If


        CurrentComboLength += 1
        BestFindingTimeMS = Math.Min(BestFindingTimeMS, (Now - LastFound).TotalMilliseconds)
        WorstFindingTimeMS = Math.Max(WorstFindingTimeMS, (Now - LastFound).TotalMilliseconds)
        TotalFindingTimeMS += (Now - LastFound).TotalMilliseconds

        ' A find slower than the combo window breaks the streak. The increment is undone so that
        ' the finished streak is recorded at its true length, then the counter restarts at 1 for
        ' this find. Only streaks longer than 5 count as achieved combos.
        If ComboGoal - (Now - LastFound).TotalMilliseconds < 0 Then
            CurrentComboLength -= 1
            LongestCombo = Math.Max(LongestCombo, CurrentComboLength)
            If CurrentComboLength > 5 Then
                CombosAchieved += 1
                ShortestComboLength = Math.Min(ShortestComboLength, CurrentComboLength)
                TotalCombosLength += CurrentComboLength
            End If
            CurrentComboLength = 1
            CurrentComboMultiplier = 1
        End If
        If CurrentComboMultiplier > PrevMult Then
            TheCode.BGM.PlayFx("sfx_ComboLevelUp", 1000, -1)
        ElseIf PrevMult > CurrentComboMultiplier Then
            TheCode.BGM.PlayFx("sfx_ComboReset", 1000, -1)
        End If
        ' Faster finds earn more, and the score never goes negative. For example, a goal of 10000
        ' ms, 4000 ms taken and multiplier 2 add 12000 points. A find slower than the goal adds 0.
        Dim AddedScore As Long = Math.Max(0, (ScoreTimerGoal - (Now - LastFound).TotalMilliseconds) * CurrentComboMultiplier)
        TotalScore += AddedScore
        ClickHistory += " "
        LastFound = Now()
        LastClicked = LastFound
        ' The window passed in applies to the next find, while StartSession supplies the first
        ' one.
        ComboGoal = ComboGoalTime
        FoundObjects += 1
        ' The division yields a Double that is rounded into the Long field. Averages are
        ' recomputed after every find rather than only at StopSession.
        AvgFindingTimeMS = TotalFindingTimeMS / FoundObjects
        AvgComboLentgh = TotalCombosLength / Math.Max(1, CombosAchieved)
        ArrangeScoreBoard()
    End Sub
    Private Sub ArrangeScoreBoard()

        ' Each panel element is looked up by name and must be a FlexControl. ApplyChanges follows
        ' every update so the change is shown.
        With CType(TheCode.GamePanel("db game level"), FlexControl)
            .SetText(TheCode.CurrentGameLevel.ToString.Replace(Chr(0), "0"))
            .ApplyChanges()
        End With
        Dim i As Integer
        ' Ten life icons are shown; icon i is lit while LiveCount is at least i.
        For i = 1 To 10
            With CType(TheCode.GamePanel("db live" & i), FlexControl)
                If LiveCount >= i Then
                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Game_Live_On_Icon)
                Else
                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Game_Live_Off_Icon)
                End If
                .ApplyChanges()
            End With
        Next

        With CType(TheCode.GamePanel("db game progress bar"), FlexControl)
            ' The bar scales to a full width of 1120 by the fraction found, e.g. 5 of 20 gives
            ' 280. The inner Max avoids dividing by zero, and the outer one keeps the width at
            ' least 1.
            .SetFlexBounds(New Rectangle(0, 0, Math.Max(1, 1120 * FoundObjects / Math.Max(1, TotalObjects)), 110))
            .ApplyChanges()
        End With

        With CType(TheCode.GamePanel("db game progress"), FlexControl)
            .SetText(FoundObjects.ToString.Replace(Chr(0), "0") & " / " & TotalObjects.ToString.Replace(Chr(0), "0"))
            .ApplyChanges()
        End With

        With CType(TheCode.GamePanel("db game score"), FlexControl)
            .SetText(TotalScore.ToString("#,##0"))
            .ApplyChanges()
        End With

        With CType(TheCode.GamePanel("db game combo length"), FlexControl)
            .SetText(CurrentComboLength.ToString.Replace(Chr(0), "0"))
            .ApplyChanges()
        End With

        With CType(TheCode.GamePanel("db game score multiplier"), FlexControl)
            .SetText(CurrentComboMultiplier.ToString("#,##0.00").Replace(Chr(0), "0"))
            .ApplyChanges()
        End With

        With CType(TheCode.GamePanel("db game longest combo"), FlexControl)
            .SetText(LongestCombo.ToString.Replace(Chr(0), "0"))
            .ApplyChanges()
        End With


    End Sub
    Public Sub GoFail()
        TheCode.BGM.PlayFx("sfx_WrongAnswer", 1000, -1)
        ' A failure ends a clear run only when more than one object had been found in the streak.
        If CurrentComboLength > 1 Then
            ClearRunCount += 1
        End If
        LongestCombo = Math.Max(LongestCombo, CurrentComboLength)
        If CurrentComboLength > 5 Then
            CombosAchieved += 1
            ShortestComboLength = Math.Min(ShortestComboLength, CurrentComboLength)
            TotalCombosLength += CurrentComboLength
        End If
        CurrentComboLength = 1
        CurrentComboMultiplier = 1

        ' The multiplier was just reset to 1, so the penalty is 1.5 times the milliseconds since
        ' the last click, e.g. 2000 ms costs 3000 points. It is capped at the current score so the
        ' total cannot drop below zero.
        Dim AddedScore As Long = Math.Min(TotalScore, (Now - LastClicked).TotalMilliseconds * CurrentComboMultiplier * 1.5)
        If TheCode.CurrentGameNo < 4 Then 'Only the first 3 games loose score on wrong answer (not survival)....
            TotalScore -= AddedScore
        End If
        ' Lives are lost in games below 4, and in game 4 only above level 5. Reaching zero lives
        ' ends the game through GameControl.
        If TheCode.CurrentGameNo < 4 Or (TheCode.CurrentGameNo = 4 And TheCode.CurrentGameLevel > 5) Then
            LiveCount -= 1
            If LiveCount <= 0 Then
                TheCode.GameControl.FinishGame()
            End If
        End If

        ' Moving LastClicked away from LastFound hides the combo bar in Painter until the next
        ' success lines them up again.
        LastClicked = Now()
        FailureCount += 1
        ClickHistory += " "
        ArrangeScoreBoard()
    End Sub
#Region "Frame logic"
    Private Sub PainterTimer(sender As Object, e As EventArgs) Handles CounterTimer.Tick
        If IsPaused = False Then
            Invalidate()
        End If

    End Sub

    Private Sub Painter(sender As Object, e As PaintEventArgs) Handles Me.Paint
        BitmapProvider.SetGraphics(e.Graphics)
        Dim RemainingGoal As Single = 0
        ' The bar is drawn only while no failure has happened since the last find. Its width is
        ' the remaining share of the combo window, e.g. 1500 ms left of 3000 on a 400 px control
        ' gives 200 px.
        If LastClicked = LastFound Then
            RemainingGoal = Math.Max(0, ComboGoal - (Now - LastClicked).TotalMilliseconds)
        End If
        If RemainingGoal > 0 Then
            RemainingGoal = RemainingGoal / ComboGoal * Width
            Using Br As New SolidBrush(Color.FromArgb(255, 255, 0, 102))
                e.Graphics.FillRectangle(Br, 0, 0, RemainingGoal, Height)
            End Using
        End If


    End Sub

    Public Sub PauseTimer()
        ' The check keeps a second pause call from moving PausedAt forward and losing part of the
        ' paused time.
        If IsPaused = False Then
            PausedAt = Now
            IsPaused = True
        End If
    End Sub
    Public Sub ResumeTimer()
        If IsPaused = True Then
            ' Both timestamps move forward by the pause length, so elapsed times, scores and the
            ' combo bar ignore the pause.
            Dim PauseLength As TimeSpan = Now - PausedAt
            LastClicked += PauseLength
            LastFound += PauseLength
            IsPaused = False
        End If
    End Sub

    Private Sub Initialisator(sender As Object, e As EventArgs) Handles Me.Load
        ' The scale is recomputed whenever the parent or the form size changes, and once more when
        ' the form loads or the control is first shown.
        AddHandler ParentChanged, AddressOf ChangeScale
        AddHandler ParentForm.SizeChanged, AddressOf ChangeScale
        AddHandler ParentForm.Load, AddressOf BeginInitialisation
        AddHandler PreviewKeyDown, AddressOf TheCode.PreviewKeyHandler


        Me.WhenFirstShown(AddressOf BeginInitialisation)
    End Sub
    Private Sub BeginInitialisation()
        ChangeScale(Nothing, Nothing)
    End Sub
    Private Sub ChangeScale(sender As Object, e As EventArgs)
        If Parent IsNot Nothing Then
            BackColor = Color.Transparent
            ' Layout is designed for 3840x2160, and the smaller ratio keeps proportions. For
            ' example, a 1920x1080 client gives 0.5, turning the default 200x200 bounds into
            ' 100x100.
            MyScale = Math.Min(ParentForm.ClientSize.Width / 3840, ParentForm.ClientSize.Height / 2160)
            Bounds = New Rectangle(MyBounds.X * MyScale, MyBounds.Y * MyScale, MyBounds.Width * MyScale, MyBounds.Height * MyScale)
        End If
    End Sub
#End Region


End Class
