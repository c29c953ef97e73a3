' Builds and refreshes the screen that lists the nine sections of one stage, then sends a click on
' a section tile to the matching activity. RunAhobSections reads the stage number from the clicked
' control's name, checks two values in the first row of UserInfo before any stage past the first,
' and builds the panel with its label, back button, tiles and stars only on the first call. On
' every call it reloads the user's section rows and restyles each listed tile as done, current or
' locked. StartAhobSection later reads the tile's name and CurrentStage, which this method sets,
' to choose what to start.
Partial Module TheCode

  Private Sub RunAhobSections(ByVal sender As Object, ByVal e As EventArgs)
    ' LastSection keeps the clicked control, so it holds the back button as well when that was the
    ' sender.
    LastSection = sender
    If sender.Name = "go back" Then
      StartAhob()
    Else
      ' The stage number is the text after the first space of the sender's name, so a name of "x
      ' 12" gives 12.
      CurrentStage = CInt(Mid(sender.Name, InStr(sender.Name, " ") + 1))
      ' Stage 1 is never checked; for later stages, a zero in column 15 or a column 16 that lacks
      ' the current content language in parentheses shows a message and leaves the panel
      ' unchanged.
      If CurrentStage > 1 Then
        If UserInfo.Rows(0)(15) = 0 Then
          ShowMessage(AhobStagesPanel, AhobStagesPanel, New Rectangle(960, 540, 1920, 1080), BitmapProvider.IconEnum.Reading_MandatoryObjective, 240, {}, 241, {})
          Exit Sub
        ElseIf InStr(UserInfo.Rows(0)(16), "(" & SettingsProvider.ContentLanguage & ")") = 0 Then
          ShowMessage(AhobStagesPanel, AhobStagesPanel, New Rectangle(960, 540, 1920, 1080), BitmapProvider.IconEnum.Reading_MandatoryObjective, 242, {}, 243, {})
          Exit Sub
        End If
      End If
      Dim FlexControl As FlexControl
      ' The panel and all its children are built once and reused; later calls only change
      ' visibility, text and styling below.
      If AhobSectionsPanel Is Nothing Then
        AhobSectionsPanel = New FlexPanel With {
          .Parent = MainForm,
          .BackColor = Color.Transparent,
          .Dock = DockStyle.Fill,
          .Visible = False,
          .BackgroundImageLayout = ImageLayout.Stretch
        }
        FlexControl = New FlexControl With {.Parent = AhobSectionsPanel, .Name = "section label"}
        With FlexControl
          ' The label fills the top 150 units of the 3840-wide layout, and the back button below
          ' fills the bottom 150 units (2010 to 2160).
          .SetFlexBounds(New Rectangle(0, 0, 3840, 150))
          .SetRadius(New RadiusClass(0, 0, 50, 50))
          .SetFrameWidth(0)
          .SetFrameBedWidth(0)
          .SetFaceBedWidth(0)
          .SetEnabled(False)
          .SetControlType(FlexControl.ControlTypeEnum.Button)
          .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
          .TextID = 133
          ' The current stage number is passed as the parameter of text 133; it is set again on
          ' every call further down.
          .TextParameters = New String() {CurrentStage.ToString}
          .SetMultiLanguage(True)
          .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40)
          .SetTextOrientation(New Padding(40), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine)
          .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
        End With
        FlexControl = New FlexControl With {.Parent = AhobSectionsPanel, .Name = "go back"}
        With FlexControl
          .SetFlexBounds(New Rectangle(0, 2010, 3840, 150))
          .SetRadius(New RadiusClass(50, 50, 0, 0))
          .SetFrameWidth(20)
          .SetFrameBedWidth(2)
          .SetFaceBedWidth(2)
          .SetDownedShift(1)
          .SetControlType(FlexControl.ControlTypeEnum.Button)
          .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
          .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
          .TextID = 8
          .SetMultiLanguage(True)
          .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 40)
          .SetTextOrientation(New Padding(40), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine)
          .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255))
          ' The back button goes to the stage list, not to RunAhobSections, so the "go back" name
          ' check above is only reached when another caller passes that control.
          AddHandler FlexControl.Clicked, AddressOf RunAHOBStages
        End With
        ' Nine 500 by 500 tile positions: four across the top row, one in the middle at y 830 and
        ' four across the bottom at y 1420.
        Dim Coordinates() As Point = {New Point(90, 240), New Point(680, 240), New Point(1270, 240), New Point(1860, 240), New Point(1670, 830), New Point(1480, 1420), New Point(2070, 1420), New Point(2660, 1420), New Point(3250, 1420)}
        ' Five star positions inside a tile, each 84 units square, laid out in an arc from
        ' (50,208) up to (208,50) and down to (366,208).
        Dim StarOffsets() As Point = {New Point(50, 208), New Point(96, 96), New Point(208, 50), New Point(320, 96), New Point(366, 208)}
        Dim StageIcons() As BitmapProvider.IconEnum = {BitmapProvider.IconEnum.Stage_Read_Icon,
                                                       BitmapProvider.IconEnum.Stage_Eye_Train_Icon,
                                                       BitmapProvider.IconEnum.Stage_Eye_Coordination_Icon,
                                                       BitmapProvider.IconEnum.Stage_Rhytmic_One_Icon,
                                                       BitmapProvider.IconEnum.Stage_Rhytmic_Multi_Icon,
                                                       BitmapProvider.IconEnum.Stage_Read_Missing_Icon,
                                                       BitmapProvider.IconEnum.Stage_Read_Confused_Icon,
                                                       BitmapProvider.IconEnum.Stage_Read_Icon,
                                                       BitmapProvider.IconEnum.Stage_Game_Icon}
        ' Texts exist only for sections 1 to 8; section 9 takes its text from the stage below.
        Dim StageTexts() As Long = {122, 123, 124, 125, 126, 127, 128, 122}
        For I = 1 To 9
          FlexControl = New FlexControl With {.Parent = AhobSectionsPanel, .Name = "section " & I}
          With FlexControl
            .SetFlexBounds(New Rectangle(Coordinates(I - 1).X, Coordinates(I - 1).Y, 500, 500))
            .SetRadius(New RadiusClass(250, 250, 50, 50))
            .SetFrameWidth(30)
            .SetFrameBedWidth(2)
            .SetFaceBedWidth(2)
            .SetDownedShift(1)
            .SetIconImage(FlexControl.ControlStateEnum.All, StageIcons(I - 1))
            .SetIconBounds(New Rectangle(150, 150, 200, 200))
            .SetTextOrientation(New Padding(44, 336, 44, 44), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit)
            .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 22)
            .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            If I < 9 Then
              .TextID = StageTexts(I - 1)
            Else
              ' Stages fall into groups of seven: stage 1 gives 129 + Int(0/7) = 129, stage 8
              ' gives 130, stage 15 gives 131 and stage 22 gives 132, the same grouping
              ' StartAhobSection uses to pick the game.
              .TextID = 129 + Int((CurrentStage - 1) / 7)
            End If
            .SetMultiLanguage(True)
            AddHandler FlexControl.Clicked, AddressOf StartAhobSection
          End With
          For J = 1 To 5
            Dim SubControl = New FlexControl With {.Parent = FlexControl, .Name = "section " & I & " star " & J, .ActAsLabel = True}
            With SubControl
              .SetFlexBounds(New Rectangle(StarOffsets(J - 1).X, StarOffsets(J - 1).Y, 84, 84))
              .SetRadius(New RadiusClass(30, 30, 30, 30))
              .SetLensEffect(False)
              .SetFrameWidth(0)
              .SetFrameBedWidth(0)
              .SetFaceBedWidth(0)
              .SetDownedShift(0)
              .SetCheckedShift(0)
              .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
              .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Stage_Star_Gold_Icon)
              .SetIconBounds(New Rectangle(0, 0, 84, 84))
              .SetEmbed(True)
            End With
          Next
        Next
      End If
      ' Column 0 of each row is the section number, column 2 is zero for a section not yet
      ' started, and column 3 is the star count.
      Using UserSections As DataTable = DataProvider.DB_RetrieveUserSections()
        Dim Blocked As Boolean = False
        ' Sections 4 to 7 are hidden first and appear only if a row lists them; sections 1, 2, 3,
        ' 8 and 9 stay visible.
        For I = 4 To 7
          FlexControl = AhobSectionsPanel.Item("section " & I)
          FlexControl.Visible = False
        Next
        FlexControl = AhobSectionsPanel.Item("section 9")
        ' The panel may have been built for another stage, so the section 9 text and the label
        ' parameter are set again here.
        FlexControl.TextID = 129 + Int((CurrentStage - 1) / 7)
        FlexControl.ApplyChanges()
        FlexControl = AhobSectionsPanel.Item("section label")
        FlexControl.TextParameters = New String() {CurrentStage.ToString}
        FlexControl.ApplyChanges()
        ' Rows are handled in table order: rows before the first not-yet-started row show their
        ' stars, that row is highlighted as the next one, and Blocked then greys out and disables
        ' every row after it.
        For J = 0 To UserSections.Rows.Count - 1
          FlexControl = AhobSectionsPanel.Item("section " & UserSections.Rows(J)(0))
          FlexControl.Visible = True
          FlexControl.ApplyChanges()
          ' Locked tiles lose their frame, get a faint translucent face and text, and their stars
          ' are disabled.
          If Blocked Then
            For K = 1 To 5
              Dim StarControl As FlexControl = AhobSectionsPanel.Item("section " & UserSections.Rows(J)(0) & " star " & K)
              StarControl.Enabled = False
            Next
            FlexControl.SetFrameWidth(0)
            FlexControl.SetFrameBedWidth(0)
            FlexControl.SetFaceBedWidth(0)
            FlexControl.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(32, 0, 0, 0), Color.FromArgb(32, 0, 0, 0))
            FlexControl.SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(32, 255, 255, 255), Color.FromArgb(32, 255, 255, 255))
            FlexControl.SetEnabled(False)
            FlexControl.ApplyChanges()
          ElseIf UserSections.Rows(J)(2) = 0 Then
            ' new section
            Blocked = True
            For K = 1 To 5
              Dim StarControl As FlexControl = AhobSectionsPanel.Item("section " & UserSections.Rows(J)(0) & " star " & K)
              StarControl.Enabled = False
            Next
            FlexControl.SetFrameWidth(30)
            FlexControl.SetFrameBedWidth(2)
            FlexControl.SetFaceBedWidth(2)
            FlexControl.SetDownedShift(1)
            FlexControl.SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 0, 102))
            FlexControl.SetFrameChromeEffect(False)
            FlexControl.SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 255, 204, 0), Color.FromArgb(255, 255, 204, 0))
            FlexControl.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
            FlexControl.SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            FlexControl.SetEnabled(True)
            FlexControl.ApplyChanges()
          Else
            For K = 1 To 5
              Dim StarControl As FlexControl = AhobSectionsPanel.Item("section " & UserSections.Rows(J)(0) & " star " & K)
              StarControl.Enabled = True
              ' A star is gold when its index is within the count in column 3; a count of 3 gives
              ' gold stars 1 to 3 and dimmed stars 4 and 5.
              If UserSections.Rows(J)(3) >= K Then
                StarControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Stage_Star_Gold_Icon)
              Else
                StarControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Stage_Star_Off_Icon)
              End If
              StarControl.ApplyChanges()
            Next
            With FlexControl
              .SetFrameWidth(30)
              .SetFrameBedWidth(2)
              .SetFaceBedWidth(2)
              .SetDownedShift(1)
              .SetFrameChromeEffect(False)
              ' A section with all five stars is disabled and drawn in gold; a partly finished one
              ' stays clickable only when AllUnlocked is True.
              If UserSections.Rows(J)(3) = 5 Then
                .SetEnabled(False)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 145, 90, 1), Color.FromArgb(255, 253, 242, 167))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 253, 242, 167), Color.FromArgb(255, 145, 90, 1))
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
              Else
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 51, 204, 102), Color.FromArgb(255, 51, 204, 102))
                .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 0, 102, 51), Color.FromArgb(255, 0, 102, 51))
                .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 51, 102, 51), Color.FromArgb(255, 51, 102, 51))
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                .SetEnabled(AllUnlocked)
              End If
              .ApplyChanges()
            End With
          End If
        Next
      End Using
      ' The panel is shown only after every tile has been restyled.
      SwitchTo(AhobSectionsPanel)
    End If
  End Sub

  Private Sub StartAhobSection(ByVal sender As Object, ByVal e As EventArgs)
    ' The section number is the last character of the tile's name, so "section 7" gives 7; this
    ' relies on tiles being numbered 1 to 9.
    CurrentSection = CInt(Mid(sender.Name, Len(sender.Name), 1))
    ' Sections 1 and 4 to 8 start reading, sections 2 and 3 start an exercise, and section 9
    ' starts a game that depends on the stage.
    Select Case CurrentSection
      Case 1, 4, 5, 6, 7, 8
        StartAhobRead()
      Case 2, 3
        StartAhobExercise(False)
      Case 9
        ' The stage groups of seven match the section 9 text chosen in RunAhobSections; a stage
        ' outside 1 to 28 starts nothing.
        Select Case CurrentStage
          Case 1 To 7
            StartFindObject()
          Case 8 To 14
            StartCatchNumber()
          Case 15 To 21
            StartNumberSquare()
          Case 22 To 28
            StartMatchObject()
        End Select
    End Select
  End Sub

End Module
