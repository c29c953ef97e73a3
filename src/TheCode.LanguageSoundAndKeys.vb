' Keeps the on-screen state in step with user input: it refreshes multi-language controls after a
' language change, routes keyboard shortcuts to whichever screen panel is showing, mirrors the
' sound settings onto the volume widgets, and handles named button clicks. The two overloads of
' each refresh routine recurse through the control tree, starting at a form or at MainForm.
' ButtonClicked writes the new value to SettingsProvider first and then calls
' ArrangeVolumeControls, which reads it back to redraw the widgets.
Partial Public Module TheCode


  ''' <summary>
  ''' Depth-first walk over every control on the form. A control is matched by comparing its runtime
  ''' type name to the exact string, so a subclass of FlexControl is not matched. Matched controls
  ''' are redrawn only when IsMultiLanguage is set.
  ''' </summary>
  Private Sub RedrawAllForLanguage(F As Form)
    Dim C As FlexControl
    For Each o As Control In F.Controls
      If o.GetType.ToString() = "Bribetro.FlexControl" Then
        C = DirectCast(o, FlexControl)
        If C.IsMultiLanguage Then C.ApplyChanges()
      End If
      ' Each child, matched or not, is descended into through the Control overload below, so
      ' nested containers are covered.
      RedrawAllForLanguage(o)
    Next
  End Sub


  ''' <summary>
  ''' Same walk as the Form overload, applied to any container, and recursing into itself.
  ''' </summary>
  Private Sub RedrawAllForLanguage(F As Control)
    Dim C As FlexControl
    For Each o As Control In F.Controls
      If o.GetType.ToString() = "Bribetro.FlexControl" Then
        C = DirectCast(o, FlexControl)
        If C.IsMultiLanguage Then C.ApplyChanges()
      End If
      RedrawAllForLanguage(o)
    Next
  End Sub


''' <summary>
''' Panels are tested in a fixed order, and the first visible one owns the key. Its branch always
''' ends with Exit Sub, even when the key matches none of its cases, so no later panel is checked.
''' The Nothing tests let panels that have not been created yet be skipped.
''' </summary>
Public Sub PreviewKeyHandler(sender As Object, e As PreviewKeyDownEventArgs)
  ' Escape goes back to LastSection and plays the pop sound; Space starts the reading.
  If Not (ReadingInfoPanel Is Nothing) AndAlso ReadingInfoPanel.Visible Then
    Select Case e.KeyCode
      Case Keys.Escape
        RunAhobSections(LastSection, Nothing)
        BGM.PlayP(thm_pop_ins)
      Case Keys.Space
        StartReading()
    End Select
    Exit Sub
  End If

  If Not (ReadingPanel Is Nothing) AndAlso ReadingPanel.Visible Then
    Select Case e.KeyCode
      Case Keys.Enter
        StartReadingQuiz()
      Case Keys.Escape
        RunAhobSections(LastSection, Nothing)
        BGM.PlayP(thm_pop_ins)
    End Select
    Exit Sub
  End If

  If Not (ReadingQuizPanel Is Nothing) AndAlso ReadingQuizPanel.Visible Then
    Select Case e.KeyCode
      Case Keys.Tab
        StartReadReview()
      Case Keys.Escape
        RunAhobSections(LastSection, Nothing)
        BGM.PlayP(thm_pop_ins)
    End Select
    Exit Sub
  End If

  If Not (ReadingResultPanel Is Nothing) AndAlso ReadingResultPanel.Visible Then
    Select Case e.KeyCode
      Case Keys.Escape
        RunAhobSections(LastSection, Nothing)
        BGM.PlayP(thm_pop_ins)
      ' A only triggers the evaluation when a teacher is logged in; otherwise the key is
      ' swallowed.
      Case Keys.A
        If AteacherLoggedIn Then EvaluateReadingQuiz()
    End Select
    Exit Sub
  End If

  If Not (ExcInfoPanel Is Nothing) AndAlso ExcInfoPanel.Visible Then
    Select Case e.KeyCode
      Case Keys.Escape
        ' With CurrentStage 0, Escape returns to the exercises menu; at any other stage it returns
        ' to LastSection.
        If CurrentStage = 0 Then
          RunExercisesMenu()
          BGM.PlayP(thm_pop_ins)
        Else
          RunAhobSections(LastSection, Nothing)
          BGM.PlayP(thm_pop_ins)
        End If
      Case Keys.Space
        ' The exercise panel is shown before StartPop is called on its control.
        SwitchTo(ExcPanel)
        ExcControl.StartPop()
    End Select
    Exit Sub
  End If

  If Not (ExcPanel Is Nothing) AndAlso ExcPanel.Visible Then
    Select Case e.KeyCode
      Case Keys.Tab
        ' Tab ends the quiz only when CanProceed is true; otherwise the key does nothing.
        If Not (ExcControl.CanProceed) Then Exit Sub
        ExcControl.EndQuiz()
      Case Keys.Escape
        ' Escape ends the quiz unconditionally, before navigating away.
        ExcControl.EndQuiz()
        If CurrentStage = 0 Then
          RunExercisesMenu()
          BGM.PlayP(thm_pop_ins)
        Else
          RunAhobSections(LastSection, Nothing)
          BGM.PlayP(thm_pop_ins)
        End If
    End Select
    Exit Sub

  End If

  If Not (ExcResultPanel Is Nothing) AndAlso ExcResultPanel.Visible Then
    Select Case e.KeyCode
      Case Keys.Escape
        If CurrentStage = 0 Then
          RunExercisesMenu()
          BGM.PlayP(thm_pop_ins)
        Else
          RunAhobSections(LastSection, Nothing)
          BGM.PlayP(thm_pop_ins)
        End If
    End Select
    Exit Sub

  End If

  If Not (GameInfoPanel Is Nothing) AndAlso GameInfoPanel.Visible Then
    Select Case e.KeyCode
      Case Keys.Escape
        RunAhobSections(LastSection, Nothing)
      Case Keys.Space
        StartGame()
    End Select
    Exit Sub
  End If

  If Not (GamePanel Is Nothing) AndAlso GamePanel.Visible Then
    Select Case e.KeyCode
      Case Keys.Escape
        ' Escape only calls FinishGame; this branch changes no panel itself.
        GameControl.FinishGame()
    End Select
    Exit Sub
  End If

  If Not (GameScorePanel Is Nothing) AndAlso GameScorePanel.Visible Then
    Select Case e.KeyCode
      Case Keys.Tab
        ' Review is offered only when CurrentStage is not 0.
        If Not (CurrentStage = 0) Then GameControl.ShowReview()
    End Select
    Exit Sub
  End If

  If Not (GameResultPanel Is Nothing) AndAlso GameResultPanel.Visible Then
    Select Case e.KeyCode
      Case Keys.Escape
        RunAhobSections(LastSection, Nothing)
        BGM.PlayP(thm_pop_ins)
    End Select
    Exit Sub
  End If

  If Not (CertificatePanel Is Nothing) AndAlso CertificatePanel.Visible Then
    Select Case e.KeyCode
      Case Keys.Escape
        RunAHOBStages()
    End Select
    Exit Sub
  End If

  If Not (RhythmicPanel Is Nothing) AndAlso RhythmicPanel.Visible Then
    Select Case e.KeyCode
      Case Keys.Escape
        RhythmicControl.StopRhythmic()
        RunAhobSections(LastSection, Nothing)
        BGM.PlayP(thm_pop_ins)
    End Select
    Exit Sub
  End If

  If Not (ReadingEvaluationPanel Is Nothing) AndAlso ReadingEvaluationPanel.Visible Then
    Select Case e.KeyCode
      Case Keys.Escape
        RunAhobSections(LastSection, Nothing)
        BGM.PlayP(thm_pop_ins)
    End Select
    Exit Sub
  End If

  ' No keys are handled here; the branch only stops the search.
  If Not (AhobMainPanel Is Nothing) AndAlso AhobMainPanel.Visible Then
    Select Case e.KeyCode
    End Select
    Exit Sub
  End If
End Sub


''' <summary>
''' Syncs every control below MainForm whose Name matches a volume widget with SettingsProvider. The
''' check boxes are updated only when their state differs from the setting.
''' </summary>
Private Sub ArrangeVolumeControls()
  For Each o As Control In MainForm.Controls
   Select Case o.Name
    Case "music on/off"
     With DirectCast(o, FlexControl)
      If Not (.Checked = SettingsProvider.MusicOn) Then
       .SetChecked(SettingsProvider.MusicOn)
      End If
     End With
    Case "sfx on/off"
     With DirectCast(o, FlexControl)
      If Not (.Checked = SettingsProvider.SoundOn) Then
       .SetChecked(SettingsProvider.SoundOn)
      End If
     End With
    Case "volume meter"
     With DirectCast(o, FlexControl)
      ' The level picks one of eleven icons in steps of ten. For example, 0 gives Volume_000, 7
      ' gives Volume_010, 45 gives Volume_050, and 91 or more gives Volume_100. A negative level
      ' also falls into the Is < 11 case. ApplyChanges runs after the icon is set so the new image
      ' is drawn.
      Select Case SettingsProvider.VolumeLevel
       Case 0 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_000)
       Case Is < 11 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_010)
       Case Is < 21 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_020)
       Case Is < 31 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_030)
       Case Is < 41 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_040)
       Case Is < 51 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_050)
       Case Is < 61 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_060)
       Case Is < 71 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_070)
       Case Is < 81 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_080)
       Case Is < 91 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_090)
       Case Else : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_100)
      End Select : .ApplyChanges()
     End With
    ' Only controls whose names match none of the cases are descended into.
    Case Else : ArrangeVolumeControls(o)
   End Select
  Next
 End Sub


 ''' <summary>
 ''' Recursive part of the sync, used for the children of any nested container.
 ''' </summary>
 Private Sub ArrangeVolumeControls(c As Control)
  For Each o As Control In c.Controls
   Select Case o.Name
    Case "music on/off"
     With DirectCast(o, FlexControl)
      If Not (.Checked = SettingsProvider.MusicOn) Then
       .SetChecked(SettingsProvider.MusicOn)
      End If
     End With
    Case "sfx on/off"
     With DirectCast(o, FlexControl)
      If Not (.Checked = SettingsProvider.SoundOn) Then
       .SetChecked(SettingsProvider.SoundOn)
      End If
     End With
    Case "volume meter"
     With DirectCast(o, FlexControl)
      Select Case SettingsProvider.VolumeLevel
       Case 0 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_000)
       Case Is < 11 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_010)
       Case Is < 21 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_020)
       Case Is < 31 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_030)
       Case Is < 41 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_040)
       Case Is < 51 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_050)
       Case Is < 61 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_060)
       Case Is < 71 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_070)
       Case Is < 81 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_080)
       Case Is < 91 : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_090)
       Case Else : .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Volume_100)
      End Select : .ApplyChanges()
     End With
    Case Else : ArrangeVolumeControls(o)
   End Select
  Next
 End Sub


Private Sub ButtonClicked(sender As Object, e As EventArgs)
 ' The Name property is read late-bound from an Object, so this dispatch relies on late binding
 ' being allowed.
 Select Case sender.name
  Case "quit"
   End

  Case "music on/off"
   ' The setting takes the Checked value that the control already holds when the click arrives.
   ' The music is then refreshed and the widgets resynced.
   SettingsProvider.MusicOn = DirectCast(sender, FlexControl).Checked
   PlayMusic(Nothing)
   ArrangeVolumeControls()

  Case "sfx on/off"
   SettingsProvider.SoundOn = DirectCast(sender, FlexControl).Checked
   ArrangeVolumeControls()

  Case "volume up"
   ' Volume is snapped down to a multiple of ten, raised one step and capped at 100. For example,
   ' 47 gives Int(4.7)=4, then 5, then 50; 100 gives 10, min(10, 11)=10, then 100.
   Dim l As Integer = SettingsProvider.VolumeLevel
   l = Int(l / 10)
   l = Math.Min(10, l + 1)
   l = l * 10
   SettingsProvider.VolumeLevel = l
   ArrangeVolumeControls()
   ' The player volume is set after the settings and icons are updated, using the stored, snapped
   ' value.
   BGM.SetVolume(SettingsProvider.VolumeLevel)

  Case "volume down"
   ' Mirror of volume up, floored at 0. For example, 47 gives 4, then 3, then 30; 0 gives max(0,
   ' -1)=0, so it stays at 0.
   Dim l As Integer = SettingsProvider.VolumeLevel
   l = Int(l / 10)
   l = Math.Max(0, l - 1)
   l = l * 10
   SettingsProvider.VolumeLevel = l
   ArrangeVolumeControls()
   BGM.SetVolume(SettingsProvider.VolumeLevel)

  Case "ahob k1"
   ' Running is set to the button's own name before StartCL is called; the four cases differ only
   ' in that value.
   Running = "ahob k1"
   StartCL()

  Case "ahob k2"
   Running = "ahob k2"
   StartCL()

  Case "ahob k3"
   Running = "ahob k3"
   StartCL()

  Case "ahob k4"
   Running = "ahob k4"
   StartCL()
 End Select
End Sub

End Module
