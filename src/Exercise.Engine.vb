' Computes a difficulty score from the options checked in the exercises menu panel and shows it on
' that panel's "difficulty" control. Depending on which control raised the event, it then also
' starts the exercise, goes back, or stores the clicked setting. A Nothing sender only refreshes
' the score. RunAHOBStages lets the parameterless RunAHOBStages be used as an event handler.
Imports Bribetro.TheCode

Partial Module TheCode

    Private Sub ExerciseDifficultyCalculator(sender As Object, e As EventArgs)
        If SkipExerciseCalculate Then Exit Sub
        Dim ObjectVarietyLevel As Integer
        Dim ColorVarietyLevel As Integer
        Dim LeftRightSpeed As Integer
        Dim UpDownSpeed As Integer
        Dim CornerSpeed As Integer
        Dim RotationSpeed As Integer
        Dim RandomSpeed As Integer
        Dim EyeCoordination As Integer
        Dim BPM As Integer
        Dim EffectiveConcentrationDuration As Integer
        Dim Difficulty As Long = 0
        Dim control As FlexControl
        ' Indices 1 to 8 are checked for every group, and 1 to 16 only for tempo. If several
        ' options in a group are checked, the highest index wins because later matches overwrite
        ' earlier ones. A group with nothing checked stays at 0.
        For i = 1 To 16
            If i < 9 Then
                control = ExercisesMenuPanel("objects " & i)
                If control.Checked = True Then ObjectVarietyLevel = ExerciseObjectVariations(i)
                control = ExercisesMenuPanel("colors " & i)
                If control.Checked = True Then ColorVarietyLevel = ExerciseColorVariations(i)
                control = ExercisesMenuPanel("leftright " & i)
                If control.Checked = True Then LeftRightSpeed = ExerciseDurations(i)
                control = ExercisesMenuPanel("updown " & i)
                If control.Checked = True Then UpDownSpeed = ExerciseDurations(i)
                control = ExercisesMenuPanel("corners " & i)
                If control.Checked = True Then CornerSpeed = ExerciseDurations(i)
                control = ExercisesMenuPanel("rotation " & i)
                If control.Checked = True Then RotationSpeed = ExerciseDurations(i)
                control = ExercisesMenuPanel("random " & i)
                If control.Checked = True Then RandomSpeed = ExerciseDurations(i)
                control = ExercisesMenuPanel("coordination " & i)
                If control.Checked = True Then EyeCoordination = ExerciseDurations(i)
            End If
            control = ExercisesMenuPanel("tempo " & i)
            If control.Checked = True Then BPM = ExerciseTempos(i)
        Next
        EffectiveConcentrationDuration = LeftRightSpeed + UpDownSpeed + CornerSpeed + RotationSpeed + RandomSpeed + EyeCoordination
        Difficulty = EffectiveConcentrationDuration * 25
        ' For example, durations summing to 200 with object variety 3 give 200*25 = 5000 plus
        ' 800*3*2.5 = 6000. Fractional products are rounded when stored into the Long.
        Difficulty = Difficulty + ((1000 - EffectiveConcentrationDuration) * ObjectVarietyLevel * 2.5)
        Difficulty = Difficulty + ((1000 - EffectiveConcentrationDuration) * ColorVarietyLevel * 2.5)
        Difficulty = Difficulty + (BPM * 2.5)
        control = ExercisesMenuPanel("difficulty")
        control.TextParameters = {Difficulty.ToString("#,##0")}
        control.ApplyChanges()
        control.Invalidate()
        ' With no sender, the call was only made to refresh the displayed score.
        If sender Is Nothing Then Exit Sub
        Dim Settingname As String
        Dim SettingValue As Integer
        Select Case sender.name
            Case = "start"
                CurrentStage = 0
                CurrentSection = 2
                ' ExcControl is filled in between the True and False calls, using the values
                ' collected above.
                StartAhobExercise(True)
                With ExcControl
                    .ObjectCount = ObjectVarietyLevel
                    .ColourCount = ColorVarietyLevel
                    .LeftRightDuration = LeftRightSpeed
                    .UpDownDuration = UpDownSpeed
                    .CornerDuration = CornerSpeed
                    .RotationDuration = RotationSpeed
                    .RandomDuration = RandomSpeed
                    .EyeCoordinationDuration = EyeCoordination
                    .BPM = BPM
                End With
                StartAhobExercise(False)
            Case = "go back"
                StartAhob()

            Case Else
                ' Other control names have the form "<setting> <index>" and are split at the first
                ' space. For example, "tempo 12" stores 12 in ExerciseSetting("tempo", 0). The
                ' name must contain a space.
                Settingname = Mid(sender.name, 1, InStr(sender.name, " ") - 1)
                SettingValue = Mid(sender.name, InStr(sender.name, " ") + 1)
                ExerciseSetting(Settingname, 0) = SettingValue
        End Select
    End Sub

    Private Sub RunAHOBStages(sender As Object, e As EventArgs)
        ' Discards sender and e and forwards to the parameterless overload.
        RunAHOBStages()
    End Sub
End Module
