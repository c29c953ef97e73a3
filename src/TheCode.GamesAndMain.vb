' Runs the program's top-level flow: Main refuses to start unless the stored build matches the
' release constant, then builds a borderless full-screen form and enters the WinForms message
' loop. Screens change by hiding every top-level control of the form and showing one panel, as
' SwitchTo, Logout and ShowMessage do. The four game starters share one sequence: lazily create
' the info panels and the game control, fill the info panel's stage, episode, game-type and tip
' fields, switch to that panel, and record the game number with level 1; StartGame then shows the
' game panel and initialises the game. ShowMessage builds one reusable dialog and shows it over a
' dimmed snapshot of the calling panel. ScrambleStory rewrites story text by section and stage,
' splitting each word with GetPrefix, GetCoreW and GetSuffix.
Imports System.Drawing.Imaging

Partial Module TheCode

    ''' <summary>
    ''' Main compares this against the "build" global setting, and any difference, even in case,
    ''' stops the program before the form is created.
    ''' </summary>
    Private Const TheRelease As String = "V.5.2024.0004"

    ''' <summary>
    ''' Event handler whose arguments are ignored; any event wired to it just asks the rank control
    ''' to re-sort.
    ''' </summary>
    Private Sub ChangeHallOfFameClassification(ByVal sender As Object, ByVal e As EventArgs)
        GameRankControl.ArrangeRanks()
    End Sub

    ''' <summary>
    ''' The game control always gets the same fixed 2520 by 2160 rectangle at the origin, whatever
    ''' the screen size.
    ''' </summary>
    Private Sub CreateGameControl()
        GameControl = New FlexGameControl With {
            .Parent = GamePanel,
            .MyBounds = New Rectangle(0, 0, 2520, 2160)
        }
    End Sub

    ''' <summary>
    ''' Expects GameControl to exist already; the Start* methods below create it when it is missing,
    ''' so one of them must run first.
    ''' </summary>
    Private Sub StartGame()
        SwitchTo(GamePanel)
        GameControl.InitialiseGame()
    End Sub

    Private Sub StartFindObject()
        ' The info panels are built lazily on the first game start, and every later start reuses
        ' them.
        If GameInfoPanel Is Nothing Then CreateGamePanels()

        Dim thisfc As FlexControl = GameInfoPanel.FindControl("db stage no")
        Dim othersectionfc As FlexControl = GameInfoPanel.FindControl("db episode no")
        Dim labelstage As FlexControl = GameInfoPanel.FindControl("db stage label")
        Dim labelsection As FlexControl = GameInfoPanel.FindControl("db episode label")

        ' Stage 0 hides the stage and episode numbers and their labels. Any other stage shows
        ' them, and ApplyChanges is called after SetText so the new number is drawn.
        If CurrentStage = 0 Then
            thisfc.Visible = False
            othersectionfc.Visible = False
            labelstage.Visible = False
            labelsection.Visible = False
        Else
            labelstage.Visible = True
            labelsection.Visible = True
            thisfc.SetText(CurrentStage)
            thisfc.ApplyChanges()
            thisfc.Visible = True
            othersectionfc.SetText(CurrentSection)
            othersectionfc.Visible = True
            othersectionfc.ApplyChanges()

        End If

        ' The game-type and tip fields are the only parts that differ between the four starters:
        ' 129/193 here, 130/197, 131/197 and 132/198 in the others.
        thisfc = GameInfoPanel.FindControl("db game type")
        thisfc.TextID = 129
        thisfc.ApplyChanges()

        thisfc = GameInfoPanel.FindControl("db tips")
        thisfc.TextID = 193
        thisfc.ApplyChanges()

        If GameControl Is Nothing Then
            CreateGameControl()
        End If

        ' Every child of the game panel is hidden before the game begins, and the score control is
        ' then shown on its own.
        For Each c As Control In GamePanel.Controls
            c.Visible = False
        Next

        ScoreControl.Visible = True

        SwitchTo(GameInfoPanel)

        ' CurrentGameNo identifies which game the info panel leads into (1 to 4 across the
        ' starters), and the level always restarts at 1.
        CurrentGameNo = 1
        CurrentGameLevel = 1

    End Sub

    ''' <summary>
    ''' Same sequence as StartFindObject, but with game number 2 and its own game-type text.
    ''' </summary>
    Private Sub StartCatchNumber()
        If GameInfoPanel Is Nothing Then CreateGamePanels()
        Dim thisfc As FlexControl = GameInfoPanel.FindControl("db stage no")
        Dim othersectionfc As FlexControl = GameInfoPanel.FindControl("db episode no")
        Dim labelstage As FlexControl = GameInfoPanel.FindControl("db stage label")
        Dim labelsection As FlexControl = GameInfoPanel.FindControl("db episode label")

        If CurrentStage = 0 Then
            thisfc.Visible = False
            othersectionfc.Visible = False
            labelstage.Visible = False
            labelsection.Visible = False
        Else
            labelstage.Visible = True
            labelsection.Visible = True
            thisfc.SetText(CurrentStage)
            thisfc.ApplyChanges()
            thisfc.Visible = True
            othersectionfc.SetText(CurrentSection)
            othersectionfc.Visible = True
            othersectionfc.ApplyChanges()

        End If

        thisfc = GameInfoPanel.FindControl("db game type")
        thisfc.TextID = 130
        thisfc.ApplyChanges()

        thisfc = GameInfoPanel.FindControl("db tips")
        thisfc.TextID = 197
        thisfc.ApplyChanges()

        If GameControl Is Nothing Then
            CreateGameControl()
        End If

        For Each c As Control In GamePanel.Controls
            c.Visible = False
        Next

        ScoreControl.Visible = True

        SwitchTo(GameInfoPanel)

        CurrentGameNo = 2
        CurrentGameLevel = 1

    End Sub

    ''' <summary>
    ''' Same sequence as StartFindObject, with game number 3. It uses the same tip text as
    ''' StartCatchNumber but a different game-type text.
    ''' </summary>
    Private Sub StartNumberSquare()
        If GameInfoPanel Is Nothing Then CreateGamePanels()
        Dim thisfc As FlexControl = GameInfoPanel.FindControl("db stage no")
        Dim othersectionfc As FlexControl = GameInfoPanel.FindControl("db episode no")
        Dim labelstage As FlexControl = GameInfoPanel.FindControl("db stage label")
        Dim labelsection As FlexControl = GameInfoPanel.FindControl("db episode label")

        If CurrentStage = 0 Then
            thisfc.Visible = False
            othersectionfc.Visible = False
            labelstage.Visible = False
            labelsection.Visible = False
        Else
            labelstage.Visible = True
            labelsection.Visible = True
            thisfc.SetText(CurrentStage)
            thisfc.ApplyChanges()
            thisfc.Visible = True
            othersectionfc.SetText(CurrentSection)
            othersectionfc.Visible = True
            othersectionfc.ApplyChanges()

        End If

        thisfc = GameInfoPanel.FindControl("db game type")
        thisfc.TextID = 131
        thisfc.ApplyChanges()

        thisfc = GameInfoPanel.FindControl("db tips")
        thisfc.TextID = 197
        thisfc.ApplyChanges()

        If GameControl Is Nothing Then
            CreateGameControl()
        End If

        For Each c As Control In GamePanel.Controls
            c.Visible = False
        Next

        ScoreControl.Visible = True

        SwitchTo(GameInfoPanel)

        CurrentGameNo = 3
        CurrentGameLevel = 1

    End Sub

    ''' <summary>
    ''' Besides the shared setup, this starter first rebuilds the two card backgrounds at the
    ''' current scale.
    ''' </summary>
    Private Sub StartMatchObject()

        ' The old bitmaps are disposed before they are replaced, so repeated starts do not keep
        ' their GDI memory.
        If SeenGameObjBg IsNot Nothing Then SeenGameObjBg.Dispose()
        If UnSeenGameObjBg IsNot Nothing Then UnSeenGameObjBg.Dispose()

        ' Both bitmaps are 200*GlobalScale pixels square. For example, with GlobalScale 0.5 each
        ' is 100 by 100, and the 200 by 200 source area of the resource is drawn shrunk into it.
        SeenGameObjBg = New Bitmap(200 * GlobalScale, 200 * GlobalScale, PixelFormat.Format32bppArgb)
        UnSeenGameObjBg = New Bitmap(200 * GlobalScale, 200 * GlobalScale, PixelFormat.Format32bppArgb)

        Using g As Graphics = Graphics.FromImage(SeenGameObjBg)
            BitmapProvider.SetGraphics(g)
            g.DrawImage(My.Resources.match_seen_bg, New Rectangle(0, 0, SeenGameObjBg.Width, SeenGameObjBg.Height), New Rectangle(0, 0, 200, 200), GraphicsUnit.Pixel)

        End Using

        Using g As Graphics = Graphics.FromImage(UnSeenGameObjBg)
            BitmapProvider.SetGraphics(g)
            g.DrawImage(My.Resources.match_unseen_bg, New Rectangle(0, 0, SeenGameObjBg.Width, SeenGameObjBg.Height), New Rectangle(0, 0, 200, 200), GraphicsUnit.Pixel)

        End Using

        If GameInfoPanel Is Nothing Then CreateGamePanels()
        Dim thisfc As FlexControl = GameInfoPanel.FindControl("db stage no")
        Dim othersectionfc As FlexControl = GameInfoPanel.FindControl("db episode no")
        Dim labelstage As FlexControl = GameInfoPanel.FindControl("db stage label")
        Dim labelsection As FlexControl = GameInfoPanel.FindControl("db episode label")

        If CurrentStage = 0 Then
            thisfc.Visible = False
            othersectionfc.Visible = False
            labelstage.Visible = False
            labelsection.Visible = False
        Else
            labelstage.Visible = True
            labelsection.Visible = True
            thisfc.SetText(CurrentStage)
            thisfc.ApplyChanges()
            thisfc.Visible = True
            othersectionfc.SetText(CurrentSection)
            othersectionfc.Visible = True
            othersectionfc.ApplyChanges()

        End If

        thisfc = GameInfoPanel.FindControl("db game type")
        thisfc.TextID = 132
        thisfc.ApplyChanges()

        thisfc = GameInfoPanel.FindControl("db tips")
        thisfc.TextID = 198
        thisfc.ApplyChanges()

        If GameControl Is Nothing Then
            CreateGameControl()
        End If

        For Each c As Control In GamePanel.Controls
            c.Visible = False
        Next

        ScoreControl.Visible = True
        SwitchTo(GameInfoPanel)

        CurrentGameNo = 4
        CurrentGameLevel = 1

    End Sub

    ''' <summary>
    ''' Disposes the user info, hides every top-level control of the form, including any open
    ''' message, and leaves only the main panel visible.
    ''' </summary>
    Public Sub Logout(sender As Object, e As EventArgs)
        If UserInfo IsNot Nothing Then UserInfo.Dispose()

        For Each c As Control In MainForm.Controls
            c.Visible = False
        Next

        MainPanel.Visible = True
    End Sub

    ''' <summary>
    ''' Builds the dialog the first time it is called. Later calls only reposition and re-text it.
    ''' Bounds is in the dialog's own coordinates, and the children are laid out from its width and
    ''' height.
    ''' </summary>
    Public Sub ShowMessage(OwnerPanel As Control, ReturnPanel As Control, Bounds As Rectangle, TitleIcon As BitmapProvider.IconEnum, TitleText As Long, TitleParameters() As String, MessageText As Long, MessageParameters() As String)
        Dim c As FlexControl

        ' The child controls are created only inside this block and are found again by name, so
        ' the names "MessageHolder", "MessageTitle", "MessageBody" and "dialogok" must stay
        ' unchanged.
        If FlexMessage Is Nothing Then
            FlexMessage = New FlexPanel With {
                .Parent = MainForm,
                .BackColor = Color.Transparent,
                .Dock = DockStyle.Fill,
                .Visible = False,
                .BackgroundImageLayout = ImageLayout.Stretch
            }

            ' The holder is a disabled button used only as a rounded, framed card. Being disabled,
            ' it takes no clicks itself.
            c = New FlexControl With {
                .Parent = FlexMessage
            }
            c.Name = "MessageHolder"
            c.SetControlType(FlexControl.ControlTypeEnum.Button)
            c.SetEnabled(False)
            c.SetRadius(New RadiusClass(75, 75, 75, 75))
            c.SetFrameWidth(30)
            c.SetFrameBedWidth(0)
            c.SetFaceBedWidth(0)
            c.SetDownedShift(0)
            c.SetCheckedShift(0)
            c.SetLensEffect(False)
            c.SetFrameChromeEffect(False)
            c.SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 0, 204, 255), Color.FromArgb(255, 0, 204, 255))
            c.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))

            Dim fc As New FlexControl With {
                .Parent = c
            }
            fc.Name = "MessageTitle"
            fc.SetControlType(FlexControl.ControlTypeEnum.Button)
            fc.SetEnabled(False)
            fc.SetRadius(New RadiusClass(41, 41, 0, 0))
            fc.SetFrameWidth(0)
            fc.SetFrameBedWidth(0)
            fc.SetFaceBedWidth(0)
            fc.SetLensEffect(True)
            fc.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))

            fc.SetIconBounds(New Rectangle(20, 20, 60, 60))
            fc.SetMultiLanguage(True)
            fc.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36, FontStyle.Regular)
            fc.SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            fc = New FlexControl With {
                .Parent = c
            }
            fc.Name = "MessageBody"
            fc.SetControlType(FlexControl.ControlTypeEnum.Button)
            fc.SetEnabled(False)
            fc.SetRadius(New RadiusClass(0, 0, 0, 0))
            fc.SetFrameWidth(0)
            fc.SetFrameBedWidth(0)
            fc.SetFaceBedWidth(0)
            fc.SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
            fc.SetMultiLanguage(True)
            fc.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 28, FontStyle.Regular)
            fc.SetFontGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
            fc.SetLensEffect(False)
            ' The OK button is the only enabled child. Its click handler is attached once, here,
            ' so repeated calls do not stack handlers.
            fc = New FlexControl With {
                .Parent = c
            }
            fc.Name = "dialogok"
            fc.SetControlType(FlexControl.ControlTypeEnum.Button)
            fc.SetRadius(New RadiusClass(50, 50, 50, 50))
            fc.SetFrameWidth(10)
            fc.TextID = 56
            fc.SetMultiLanguage(True)

            fc.SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
            fc.SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))

            fc.SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
            fc.SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 28, FontStyle.Regular)
            fc.SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            AddHandler fc.Click, AddressOf HideMessage

        End If

        c = FlexMessage.FindControl("MessageHolder")
        c.SetFlexBounds(Bounds)
        c.ApplyChanges()

        c = FlexMessage.FindControl("MessageTitle")
        ' The title is inset 34 on each side. With Bounds 1200 by 800 it is 1132 by 100 at (34,
        ' 34), and the 100-pixel left padding below keeps its text clear of the 60-pixel icon.
        c.SetFlexBounds(New Rectangle(34, 34, Bounds.Width - 68, 100))
        c.SetIconImage(FlexControl.ControlStateEnum.All, TitleIcon)
        c.TextID = TitleText
        c.TextParameters = TitleParameters
        c.SetTextOrientation(New Padding(100, 10, 10, 10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
        c.ApplyChanges()

        c = FlexMessage.FindControl("MessageBody")
        ' With Bounds 1200 by 800 the body is 1000 by 450 at (100, 150). This leaves 200 pixels at
        ' the bottom for the button, so Bounds.Height must exceed 350 or the height goes negative.
        c.SetFlexBounds(New Rectangle(100, 150, Bounds.Width - 200, Bounds.Height - 350))
        c.TextID = MessageText
        c.TextParameters = MessageParameters
        c.SetTextOrientation(New Padding(50), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFit, 0)

        c.ApplyChanges()

        c = FlexMessage.FindControl("dialogok")
        ' The button is 600 wide and centred. With a width of 1200 it sits at x = 300, y = 616.
        ' Bounds.Width / 2 is a floating division, so for odd widths the half is rounded when
        ' converted back to an integer.
        c.SetFlexBounds(New Rectangle((Bounds.Width / 2) - 300, Bounds.Height - 184, 600, 100))
        c.SetTextOrientation(New Padding(10), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
        c.ApplyChanges()

        ' The return panel is stored in the dialog panel's Tag, so each call replaces the value
        ' from the previous one.
        FlexMessage.Tag = ReturnPanel

        ' The previous snapshot is disposed before a new one is assigned, so at most one snapshot
        ' bitmap is held.
        If FlexMessage.BackgroundImage IsNot Nothing Then FlexMessage.BackgroundImage.Dispose()

        ' The snapshot is taken while OwnerPanel is still visible. It is then darkened with black
        ' at alpha 196 (about 77 percent) to make the dimmed backdrop behind the dialog.
        Using tempimage As New Bitmap(OwnerPanel.Width, OwnerPanel.Height, PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(tempimage)
                Using dimm As New SolidBrush(Color.FromArgb(196, 0, 0, 0))
                    OwnerPanel.DrawToBitmap(tempimage, New Rectangle(0, 0, tempimage.Width, tempimage.Height))
                    BitmapProvider.SetGraphics(g)
                    g.FillRectangle(dimm, 0, 0, tempimage.Width, tempimage.Height)

                    ' A clone is assigned because tempimage is disposed when its Using block ends,
                    ' and the background must outlive it.
                    FlexMessage.BackgroundImage = tempimage.Clone()

                End Using

            End Using

        End Using

        ' Hiding the owner and showing the full-dock dialog panel makes the snapshot stand in for
        ' the real panel while the message is open.
        OwnerPanel.Visible = False
        FlexMessage.Visible = True

    End Sub

    ''' <summary>
    ''' F is expected to be a direct child of MainForm. Because the dialog panel is also a form
    ''' child, any open message is hidden by this as well.
    ''' </summary>
    Public Sub SwitchTo(F As FlexPanel)

        For Each c As Control In MainForm.Controls
            c.Visible = False
        Next

        F.Visible = True

    End Sub

    ''' <summary>
    ''' The choice depends only on CurrentSection and CurrentStage. Sections 1 and 8 give plain
    ''' text. Sections 4 and 5 stay plain up to stage 14, then hide one vowel for stages 15 to 21,
    ''' then scramble. Section 6 hides one vowel up to stage 21, then all inner vowels. Section 7
    ''' always scrambles. Any other section matches no case, so the result is an empty string.
    ''' </summary>
    Public Function ScrambleStory(Src As String) As String
        Dim fl As String = ""
        Dim scrambleoption As String = ""

        Select Case CurrentSection
            Case 1, 8
                scrambleoption = "none"
            Case 4, 5
                Select Case CurrentStage
                    Case 1, 2, 3, 4, 5, 6, 7
                        scrambleoption = "none"
                    Case 8, 9, 10, 11, 12, 13, 14
                        scrambleoption = "none"
                    Case 15, 16, 17, 18, 19, 20, 21
                        scrambleoption = "hide first"
                    Case Else
                        scrambleoption = "scramble"
                End Select

            Case 6

                Select Case CurrentStage
                    Case 1, 2, 3, 4, 5, 6, 7
                        scrambleoption = "hide first"
                    Case 8, 9, 10, 11, 12, 13, 14
                        scrambleoption = "hide first"
                    Case 15, 16, 17, 18, 19, 20, 21
                        scrambleoption = "hide first"
                    Case Else
                        scrambleoption = "hide all"
                End Select
            Case 7
                scrambleoption = "scramble"

        End Select

        Select Case scrambleoption
            Case "none"
                fl = Src

            Case "hide first"
                ' The text is split on single spaces, so two spaces in a row give an empty token.
                ' An empty token is kept as a short word and adds an extra space to the output.
                Dim srcarray As String() = Src.Split(" ")
                For k As Integer = 0 To srcarray.Length - 1
                    Dim p As String = GetPrefix(srcarray.GetValue(k))
                    Dim s As String = GetSuffix(srcarray.GetValue(k))
                    Dim w As String = GetCoreW(srcarray.GetValue(k))
                    ' Cores shorter than 3 letters, including tokens with no letters at all, are
                    ' copied unchanged with their punctuation.
                    If w.Length < 3 Then
                        fl = fl & " " & srcarray.GetValue(k)
                    Else
                        ' Only inner letters are checked, never the first or last, and the first
                        ' vowel found is marked with a dot and removed. If 'e' is in AllVowels,
                        ' "reading" becomes "rading".
                        For j As Integer = 2 To w.Length - 1
                            If InStr(DictionaryProvider.AllVowels, Mid(w, j, 1)) > 0 Then
                                Mid(w, j, 1) = "."
                                Exit For
                            End If
                        Next
                        ' The dot is only a marker, so any dot already inside the core is removed
                        ' by the same Replace.
                        fl = fl & " " & p & w.Replace(".", "") & s
                    End If
                Next

            ' Same as "hide first", except that every inner vowel is marked. If a, e and i are
            ' vowels, "reading" becomes "rdng" and "cat" becomes "ct".
            Case "hide all"
                Dim srcarray As String() = Src.Split(" ")
                For k As Integer = 0 To srcarray.Length - 1
                    Dim p As String = GetPrefix(srcarray.GetValue(k))
                    Dim s As String = GetSuffix(srcarray.GetValue(k))
                    Dim w As String = GetCoreW(srcarray.GetValue(k))
                    If w.Length < 3 Then
                        fl = fl & " " & srcarray.GetValue(k)
                    Else
                        For j As Integer = 2 To w.Length - 1
                            If InStr(DictionaryProvider.AllVowels, Mid(w, j, 1)) > 0 Then
                                Mid(w, j, 1) = "."
                            End If
                        Next
                        fl = fl & " " & p & w.Replace(".", "") & s
                    End If
                Next

            Case "scramble"
                Dim srcarray As String() = Src.Split(" ")
                For k As Integer = 0 To srcarray.Length - 1
                    Dim p As String = GetPrefix(srcarray.GetValue(k))
                    Dim s As String = GetSuffix(srcarray.GetValue(k))
                    Dim w As String = GetCoreW(srcarray.GetValue(k))
                    ' Cores under 4 letters stay as they are. Four-letter cores swap their two
                    ' middle letters, so "word" becomes "wrod".
                    If w.Length < 4 Then
                        fl = fl & " " & srcarray.GetValue(k)
                    Else
                        If w.Length = 4 Then
                            w = Mid(w, 1, 1) & Mid(w, 3, 1) & Mid(w, 2, 1) & Mid(w, 4, 1)
                            fl = fl & " " & p & w & s
                        Else
                            ' Longer cores get Length*2+1 random swaps. The GoTo draws the pair
                            ' again when both positions are equal, and this does not use up a loop
                            ' pass.
                            Dim cutfirst, cutsecond As Integer
                            Dim tempstring As String = ""
                            For j As Integer = 1 To w.Length * 2 + 1
generate:
                                ' MyRandom.Next excludes its upper bound, so only positions 2
                                ' through Length-2 are swapped: the first letter and the last two
                                ' letters stay in place. For a 7-letter word that is positions 2
                                ' to 5, shuffled by 15 swaps.
                                cutfirst = MyRandom.Next(2, w.Length - 1)
                                cutsecond = MyRandom.Next(2, w.Length - 1)
                                If cutfirst = cutsecond Then GoTo generate
                                tempstring = Mid(w, cutfirst, 1)
                                Mid(w, cutfirst, 1) = Mid(w, cutsecond, 1)
                                Mid(w, cutsecond, 1) = tempstring
                            Next
                            fl = fl & " " & p & w & s
                        End If
                    End If
                Next
        End Select


        ' Each word was added with a leading space, so Trim removes the one in front of the first
        ' word.
        Return fl.Trim
    End Function

    ''' <summary>
    ''' Returns the characters before the first letter found in AllLetters. For "(hello)," that is
    ''' "(". If the token has no letters, the whole token is returned.
    ''' </summary>
    Public Function GetPrefix(Src As String) As String
        Dim fl As String = ""

        For j As Integer = 1 To Src.Length
            If InStr(DictionaryProvider.AllLetters, Mid(Src, j, 1)) > 0 Then Exit For
            fl = fl & Mid(Src, j, 1)

        Next

        Return fl
    End Function

    ''' <summary>
    ''' Cuts from the first letter to the last letter, so "(hello)," gives "hello". A token with no
    ''' letters gives an empty string, which the callers treat as a short word.
    ''' </summary>
    Public Function GetCoreW(Src As String) As String
        Dim fl As String = ""

        For j As Integer = 1 To Src.Length
            If InStr(DictionaryProvider.AllLetters, Mid(Src, j, 1)) > 0 Then
                fl = Mid(Src, j)
                Exit For
            End If
        Next

        For j As Integer = fl.Length To 1 Step -1
            If InStr(DictionaryProvider.AllLetters, Mid(fl, j, 1)) > 0 Then
                fl = Mid(fl, 1, j)
                Exit For
            End If
        Next

        Return fl
    End Function

    ''' <summary>
    ''' Collects characters from the end back to the last letter. For "(hello)," that is "),". A
    ''' token with no letters is returned whole.
    ''' </summary>
    Public Function GetSuffix(Src As String) As String
        Dim fl As String = ""

        For j As Integer = Src.Length To 1 Step -1
            If InStr(DictionaryProvider.AllLetters, Mid(Src, j, 1)) > 0 Then
                Exit For
            End If
            fl = Mid(Src, j, 1) & fl

        Next

        Return fl
    End Function

    ''' <summary>
    ''' Takes no input and always returns three spaces. Its counterpart below always returns 0.
    ''' </summary>
    Public Function DecToNinetyFive() As String

        Return "   "
    End Function
    Public Function NinetyFiveToDec() As Long

        Return 0
    End Function

    ''' <summary>
    ''' WinForms needs a single-threaded apartment on the main thread for the form and its controls.
    ''' </summary>
    <STAThread>
    Public Sub Main()

        ' A build mismatch shows a localised message, opens the project web page for the current
        ' interface language, and ends the process without creating any UI.
        If DataProvider.DB_GetGlobalSetting("build") <> TheRelease Then
            MsgBox(DictionaryProvider.Message(191, SettingsProvider.LanguagesEnum.current), MsgBoxStyle.Exclamation, DictionaryProvider.Message(190, SettingsProvider.LanguagesEnum.current))
            OpenWebPage(New ProcessStartInfo("https://www.puzzlehouse.example?lng=" & SettingsProvider.UiLanguage) With {.UseShellExecute = True})
            End
        End If

        ' The form is maximised and borderless, and its bounds are then set to the whole primary
        ' screen, so it covers the taskbar as well.
        MainForm = New Form With {
            .WindowState = FormWindowState.Maximized,
            .FormBorderStyle = FormBorderStyle.None,
            .Name = "Bribetro",
            .Text = "Bribetro",
            .Icon = My.Resources.bribetro,
            .BackgroundImageLayout = ImageLayout.None,
            .KeyPreview = True
        }
        ' DblBuffer is applied before any handlers or controls are added, so every later repaint
        ' of the form goes through it.
        DblBuffer(MainForm)
        ' The resize handler is attached before the bounds are set, so the change of bounds
        ' already triggers a background rebuild.
        AddHandler MainForm.ClientSizeChanged, AddressOf ArrangeBackGround
        MainForm.Bounds = Screen.PrimaryScreen.Bounds

        AddHandler MainForm.Load, AddressOf StartMainProcess
        AddHandler MainForm.PreviewKeyDown, AddressOf PreviewKeyHandler
        ' Blocks until the form closes. StartMainProcess runs from the Load event inside this
        ' call.
        Application.Run(MainForm)

    End Sub

    ''' <summary>
    ''' Disposes the old background, then builds a new tiled background at the client size, but only
    ''' while CurrentProcess is Greeting.
    ''' </summary>
    Private Sub ArrangeBackGround(sender As Object, e As EventArgs)
        If MainForm Is Nothing Then Exit Sub
        If MainForm.BackgroundImage IsNot Nothing Then MainForm.BackgroundImage.Dispose()

        Select Case CurrentProcess

            Case CurrentProcessEnum.Greeting
                MainForm.BackgroundImage = Bitmaps_Provider.ScaleBitmap(My.Resources.bg001, MainForm.ClientSize, Bitmaps_Provider.BitmapLayoutEnum.Tile, Nothing)

        End Select


    End Sub

    ''' <summary>
    ''' Greeting is the only process value ArrangeBackGround handles.
    ''' </summary>
    Public Enum CurrentProcessEnum
        Greeting = 0
    End Enum

End Module
