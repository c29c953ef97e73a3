' Provides the login dialog: text checks and capitalisation helpers, a builder for the login
' panel, and two handlers on its text boxes. LoginToSystem creates LoginPanel on its first call,
' hooks each text box's KeyPress to LoginTrier and TextChanged to LoginValidator, and links each
' box to its status icon through the TagClass in its Tag. On each call, for the four listed
' Running values, it shows the panel over a darkened snapshot of AhobLoginPanel and resets both
' fields. LoginValidator enables the OK button only while both fields hold at least four
' characters and the pair is not in previousloginattempts. LoginTrier submits on Enter through
' that same button state.
Imports System.Text.RegularExpressions

Partial Module TheCode

    ''' <summary>
    ''' Checks S against the rule chosen by T. The PhoneNumber value gets a character-count test,
    ''' and every other value of T falls through to the e-mail pattern.
    ''' </summary>
    Public Function IsValid(S As String, T As TextProvider.ValidationFor) As Boolean

        If T = TextProvider.ValidationFor.PhoneNumber Then
            Dim X = ""
            ' Characters outside this set are dropped, not rejected, so letters in the input do
            ' not fail the check by themselves. Only the kept characters count toward the length.
            Dim LegalChars = "0123456789+-() #*"
            For L As Integer = 1 To S.Length
                If InStr(LegalChars, Mid(S, L, 1)) > 0 Then X &= Mid(S, L, 1)
            Next
            ' Example: "Tel: (555) 123-4567" keeps " (555) 123-4567", which trims to "(555)
            ' 123-4567", 14 characters, so it is valid. "ab 12 34" becomes "12 34", 5 characters,
            ' so it is invalid. Spaces, brackets and dashes all count toward the 10.
            X = X.Trim()
            ' Loops until no double space remains, so every run of spaces is down to one before
            ' the length is measured.
            Do While InStr(X, "  ") > 0
                X = X.Replace("  ", " ")
            Loop
            Return X.Length >= 10

        Else

            Return Regex.IsMatch(S, "^([0-9a-zA-Z]([-\.\w]*[0-9a-zA-Z])*@([0-9a-zA-Z][-\w]*[0-9a-zA-Z]\.)+[a-zA-Z]{2,9})$")


        End If

    End Function

    ''' <summary>
    ''' Returns S trimmed, with internal runs of spaces collapsed to one and the casing chosen by T
    ''' applied. If LeaveSpaces is True and S ended in a space, exactly one trailing space is put
    ''' back, however many S had. Otherwise the result has no trailing space.
    ''' </summary>
    Public Function Proper(S As String, T As TextProvider.ProperTypeEnum, LeaveSpaces As Boolean) As String
        Dim R As String
        Dim B As String

        R = Trim(S)
        B = ""
        ' Tested on S, not R, because R is already trimmed and can no longer show the trailing
        ' space.
        If Right(S, 1) = " " Then
            If LeaveSpaces = True Then
                B = " "
            Else
                B = ""
            End If
        End If
        While InStr(R, "  ") > 0
            R = R.Replace("  ", " ")
        End While
        ' A value of T with no case here leaves R trimmed and collapsed, with its casing
        ' unchanged.
        Select Case T
            Case TextProvider.ProperTypeEnum.ALLCAPS
                R = UCase(R)
            Case TextProvider.ProperTypeEnum.nocaps
                R = LCase(R)
            Case TextProvider.ProperTypeEnum.WordCaps
                Dim X As String = ""
                ' Splitting on a single space works because the loop above has collapsed every
                ' run. Example: "hELLO   wORLD" becomes "hELLO wORLD", then "Hello World". Mid on
                ' an empty word returns "", so no exception is raised.
                For Each word As String In R.Split(" ")
                    X &= UCase(Mid(word, 1, 1)) & LCase(Mid(word, 2)) & " "
                Next
                ' Removes the separator space appended after the last word.
                R = X.Trim
            Case TextProvider.ProperTypeEnum.Sentencecaps
                Dim X As String = ""
                ' Split on "." drops the dots, so each part except the last gets one back below.
                Dim Parts As String() = R.Split(".")
                For I As Integer = 0 To Parts.Length - 1
                    ' The leading spaces removed here are put back by Space(...) in front of the
                    ' capitalised sentence, which keeps the spacing after each dot. Example:
                    ' "hello. WORLD" splits into "hello" and " WORLD" and is rebuilt as "Hello."
                    ' plus " World", giving "Hello. World".
                    Dim sentence As String = Parts(I).TrimStart
                    X &= Space(Parts(I).Length - sentence.Length) & UCase(Mid(sentence, 1, 1)) & LCase(Mid(sentence, 2)) & If(I < Parts.Length - 1, ".", "")
                Next
                R = X.Trim
        End Select
        Return R & B
    End Function

    ''' <summary>
    ''' Builds the login panel on first use, then, for the four listed Running values, shows it and
    ''' resets its fields. Controls are later fetched from LoginPanel with the Name values set here,
    ''' so renaming one breaks LoginTrier, LoginValidator and the reset at the end.
    ''' </summary>
    Private Sub LoginToSystem()

        Dim Z As FlexControl
        Dim FC As FlexControl
        Dim FT As FlexControl
        Dim FV As FlexControl

        Dim FU As TextBox
        Dim Fp As TextBox

        ' Construction happens only once, so controls and event handlers are never created or
        ' wired twice. Later calls reuse the same panel and only run the show/reset block.
        If LoginPanel Is Nothing Then
            LoginPanel = New FlexPanel
            With LoginPanel
                .Parent = MainForm
                .BackColor = Color.Transparent
                .Dock = DockStyle.Fill
                ' Starts hidden and is shown through SwitchTo below.
                .Visible = False
                .BackgroundImageLayout = ImageLayout.Stretch
            End With
            FC = New FlexControl
            With FC
                .Parent = LoginPanel
                .ActAsLabel = True
                .Name = "windowholder"
                .TabStop = True
                .TabIndex = 0
                .SetControlType(FlexControl.ControlTypeEnum.Button)
                .SetEnabled(False)
                .SetRadius(New RadiusClass(75, 75, 75, 75))
                .SetFrameWidth(30)
                .SetFrameBedWidth(0)
                .SetFaceBedWidth(0)
                .SetDownedShift(0)
                .SetCheckedShift(0)
                .SetLensEffect(False)
                .SetFrameChromeEffect(False)
                .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 0, 204, 255), Color.FromArgb(255, 0, 204, 255))
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 242, 242, 242))
                ' Every child control below sets Parent = FC, so this control holds the whole
                ' dialog.
                .SetFlexBounds(New Rectangle(1290, 635, 1260, 890))
                With New FlexControl
                    .Parent = FC
                    .ActAsLabel = True
                    .Name = "logintitle"
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetEnabled(False)
                    .SetRadius(New RadiusClass(41, 41, 0, 0))
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetLensEffect(True)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    .SetIconBounds(New Rectangle(20, 20, 60, 60))
                    .SetMultiLanguage(True)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 36, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                    ' The title's width of 1192 leaves 34 units on each side of FC's 1260 width,
                    ' matching its 34 offset.
                    .SetFlexBounds(New Rectangle(34, 34, 1192, 100))
                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Personal_Info)
                    .TextID = 7
                    .SetTextOrientation(New Padding(100, 20, 20, 20), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine)
                End With

                With New FlexControl
                    .Parent = FC
                    .Name = "username label"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(160, 160, 940, 100))
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetLensEffect(False)
                    .TextID = 57
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
                    .SetTextOrientation(New Padding(0, 30, 0, 10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Bottom, TextProvider.TextScalingEnum.ScaleToFitSingleLine)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 0, 0, 0), Color.FromArgb(255, 0, 0, 0))
                    .SetMultiLanguage(True)
                End With

                With New FlexControl
                    .Parent = FC
                    .Name = "username icon"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(80, 260, 60, 60))
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetEnabled(False)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(True)
                    .SetRadius(New RadiusClass(30, 30, 30, 30))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.UserName_Blue)
                    .SetIconBounds(New Rectangle(0, 0, 60, 60))
                    .SetMultiLanguage(False)
                End With

                ' FT and FU are reused for the password row later, so all work that needs the
                ' username box must happen before they are reassigned.
                FT = New FlexControl
                With FT
                    .Parent = FC
                    .Name = "username holder"
                    .ActAsLabel = True
                    .SetTabStop = True
                    ' The username holder takes TabIndex 0 and the password holder 1, so Tab moves
                    ' from username to password. Each text box is TabIndex 0 inside its own
                    ' holder.
                    .TabIndex = 0
                    .SetFlexBounds(New Rectangle(160, 260, 940, 60))
                    .SetFrameWidth(2)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetEnabled(False)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetRadius(New RadiusClass(5, 5, 5, 5))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                    .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                    FU = New TextBox
                    With FU
                        .Parent = FT
                        .BorderStyle = BorderStyle.None
                        .Name = "username"
                        .TabStop = True
                        .TabIndex = 0
                        ' The TagClass carries the box's layout and font. LoginValidator later
                        ' reads its ValidationControl to find the icon to update.
                        .Tag = New TagClass With {.Bounds = New Rectangle(5, 5, 930, 50), .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), .FontStyle = FontStyle.Regular, .FontSize = 40, .FontColor = Color.FromArgb(255, 255, 0, 102)}
                        .MaxLength = 50
                        ' Both text boxes share these two handlers, and LoginValidator tells them
                        ' apart by sender.
                        AddHandler .KeyPress, AddressOf LoginTrier
                        AddHandler .TextChanged, AddressOf LoginValidator
                    End With
                    FT.TextBoxCollection.Add(FU)
                End With

                FV = New FlexControl
                With FV
                    .Parent = FC
                    .Name = "username validation icon"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(1120, 260, 60, 60))
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetEnabled(False)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(True)
                    .SetRadius(New RadiusClass(30, 30, 30, 30))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
                    .SetIconBounds(New Rectangle(0, 0, 60, 60))
                    .SetMultiLanguage(False)
                    ' Links the username box to this icon. FU still refers to the username box
                    ' here because the password row has not been built yet.
                    DirectCast(FU.Tag, TagClass).ValidationControl = FV
                End With

                With New FlexControl
                    .Parent = FC
                    .Name = "username explanation"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(160, 320, 940, 110))
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetLensEffect(False)
                    .TextID = 58
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
                    .SetTextOrientation(New Padding(0, 10, 0, 0), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Top, TextProvider.TextScalingEnum.NoScale)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 0, 0, 0), Color.FromArgb(255, 0, 0, 0))
                    .SetMultiLanguage(True)
                End With

                With New FlexControl
                    .Parent = FC
                    .Name = "password label"
                    .ActAsLabel = True
                    ' The password rows repeat the username rows shifted down by 270: the label
                    ' moves from 160 to 430, the icon and holder from 260 to 530, and the
                    ' explanation from 320 to 590.
                    .SetFlexBounds(New Rectangle(160, 160 + 270, 940, 100))
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetLensEffect(False)
                    .TextID = 59
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
                    .SetTextOrientation(New Padding(0, 30, 0, 10), TextProvider.TextHorizontalAlignEnum.Left, TextProvider.TextVerticalAlignEnum.Bottom, TextProvider.TextScalingEnum.ScaleToFitSingleLine)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 0, 0, 0), Color.FromArgb(255, 0, 0, 0))
                    .SetMultiLanguage(True)
                End With

                With New FlexControl
                    .Parent = FC
                    .Name = "password icon"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(80, 530, 60, 60))
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetEnabled(False)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(True)
                    .SetRadius(New RadiusClass(30, 30, 30, 30))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Password_Blue)
                    .SetIconBounds(New Rectangle(0, 0, 60, 60))
                    .SetMultiLanguage(False)
                End With

                FT = New FlexControl
                With FT
                    .Parent = FC
                    .Name = "password holder"
                    .ActAsLabel = True
                    .SetTabStop = True
                    .TabIndex = 1
                    .SetFlexBounds(New Rectangle(160, 160 + 370, 940, 60))
                    .SetFrameWidth(2)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetEnabled(False)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(False)
                    .SetRadius(New RadiusClass(5, 5, 5, 5))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                    .SetFrameGradient(FlexControl.ControlStateEnum.All, Color.Black, Color.Black)
                    FU = New TextBox
                    With FU
                        .Parent = FT
                        .BorderStyle = BorderStyle.None
                        .Name = "password"
                        ' Masks the typed characters with the system password character.
                        .UseSystemPasswordChar = True
                        .TabStop = True
                        .TabIndex = 0
                        .Tag = New TagClass With {.Bounds = New Rectangle(5, 5, 930, 50), .FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), .FontStyle = FontStyle.Regular, .FontSize = 40, .FontColor = Color.FromArgb(255, 255, 0, 102)}
                        .MaxLength = 50
                        AddHandler .KeyPress, AddressOf LoginTrier
                        AddHandler .TextChanged, AddressOf LoginValidator
                    End With
                    FT.TextBoxCollection.Add(FU)

                End With

                FV = New FlexControl
                With FV
                    .Parent = FC
                    .Name = "password validation icon"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(1120, 160 + 370, 60, 60))
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetEnabled(False)
                    .SetFrameChromeEffect(False)
                    .SetLensEffect(True)
                    .SetRadius(New RadiusClass(30, 30, 30, 30))
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                    .SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
                    .SetIconBounds(New Rectangle(0, 0, 60, 60))
                    .SetMultiLanguage(False)
                    ' FU is now the password box, so this icon becomes the one LoginValidator
                    ' updates when the password changes.
                    DirectCast(FU.Tag, TagClass).ValidationControl = FV
                End With

                With New FlexControl
                    .Parent = FC
                    .Name = "password explanation"
                    .ActAsLabel = True
                    .SetFlexBounds(New Rectangle(160, 160 + 430, 940, 110))
                    .SetEnabled(False)
                    .SetFrameWidth(0)
                    .SetFrameBedWidth(0)
                    .SetFaceBedWidth(0)
                    .SetFrameChromeEffect(False)
                    .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.Transparent, Color.Transparent)
                    .SetRadius(New RadiusClass(0, 0, 0, 0))
                    .SetLensEffect(False)
                    .TextID = 60
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
                    .SetTextOrientation(New Padding(0, 10, 0, 0), TextProvider.TextHorizontalAlignEnum.Justify, TextProvider.TextVerticalAlignEnum.Top, TextProvider.TextScalingEnum.NoScale)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(255, 0, 0, 0), Color.FromArgb(255, 0, 0, 0))
                    .SetMultiLanguage(True)
                End With

                With New FlexControl
                    .Parent = FC
                    .Name = "dialogok"
                    ' Starts enabled here, but it is disabled on every show below and re-enabled
                    ' only by LoginValidator.
                    .SetFlexBounds(New Rectangle(700, 726, 400, 108))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetRadius(New RadiusClass(54, 54, 54, 54))
                    .SetFrameWidth(10)
                    .TextID = 56 : .SetMultiLanguage(True)
                    .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    ' Only the OK button gets a disabled face, because it is the button that is
                    ' switched on and off.
                    .SetFaceGradient(FlexControl.ControlStateEnum.Disabled, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 96, 96, 96))
                    .SetTextOrientation(New Padding(0, 0, 0, 0), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.NoScale)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                    ' OK and Cancel share LoginButtonHandler, which receives the clicked control
                    ' as sender. LoginTrier also calls it directly, passing the OK control and
                    ' Nothing for the event arguments.
                    AddHandler .Clicked, AddressOf LoginButtonHandler
                End With

                With New FlexControl
                    .Parent = FC
                    .Name = "dialogcancel"
                    .SetFlexBounds(New Rectangle(160, 726, 400, 108))
                    .SetControlType(FlexControl.ControlTypeEnum.Button)
                    .SetRadius(New RadiusClass(50, 50, 50, 50))
                    .SetFrameWidth(10)
                    .TextID = 61 : .SetMultiLanguage(True)
                    .SetFaceGradient(FlexControl.ControlStateEnum.NonHover_All, Color.FromArgb(255, 255, 102, 51), Color.FromArgb(255, 255, 102, 51))
                    .SetFaceGradient(FlexControl.ControlStateEnum.Hover_All, Color.FromArgb(255, 255, 0, 102), Color.FromArgb(255, 255, 0, 102))
                    .SetTextOrientation(New Padding(0, 0, 0, 0), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.NoScale)
                    .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 30, FontStyle.Regular)
                    .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
                    AddHandler .Clicked, AddressOf LoginButtonHandler
                End With

            End With

        End If

        ' When Running matches none of these values, the panel is still built on the first call
        ' but is not shown or reset.
        Select Case Running
            Case "ahob k1", "ahob k2", "ahob k3", "ahob k4"
                ' Takes a snapshot of AhobLoginPanel at its current size to use as the login
                ' backdrop.
                Using Bmp As New Bitmap(AhobLoginPanel.Width, AhobLoginPanel.Height, Imaging.PixelFormat.Format32bppArgb)
                    Using Gx As Graphics = Graphics.FromImage(Bmp)
                        Using Br As New SolidBrush(Color.FromArgb(196, 0, 0, 0))
                            AhobLoginPanel.DrawToBitmap(Bmp, New Rectangle(0, 0, Bmp.Width, Bmp.Height))
                            BitmapProvider.SetGraphics(Gx)
                            ' Paints black at alpha 196 of 255 over the snapshot, so about
                            ' (255-196)/255, roughly 23 percent, of the original brightness shows
                            ' through.
                            Gx.FillRectangle(Br, 0, 0, Bmp.Width, Bmp.Height)
                            Dim OldImage As Image = LoginPanel.BackgroundImage
                            ' A clone is assigned because Bmp is disposed when its Using block
                            ' ends. The previous background is disposed only after it is replaced,
                            ' so the panel never holds a disposed image.
                            LoginPanel.BackgroundImage = Bmp.Clone
                            If OldImage IsNot Nothing Then OldImage.Dispose()
                        End Using
                    End Using
                End Using
                Call SwitchTo(LoginPanel)
                Z = DirectCast(LoginPanel("dialogok"), FlexControl)
                ' OK is disabled before the fields are cleared. Any TextChanged raised by the
                ' clearing runs LoginValidator, which finds both fields short and leaves the
                ' button disabled.
                Z.SetEnabled(False)
                Fp = DirectCast(LoginPanel("password"), TextBox)
                ' The password is cleared before the username, and focus goes to the username box
                ' last.
                Fp.Text = ""
                FU = DirectCast(LoginPanel("username"), TextBox)
                FU.Text = ""
                FU.Focus()

        End Select

    End Sub

    ''' <summary>
    ''' Treats Enter in either box as a submit request. Any other key returns at once and is left
    ''' unhandled.
    ''' </summary>
    Private Sub LoginTrier(sender As Object, e As KeyPressEventArgs)
        Dim FT As TextBox, FC As FlexControl

        If e.KeyChar <> Chr(13) Then Return

        FT = DirectCast(LoginPanel("username"), TextBox)
        ' Uses the same four-character minimum as LoginValidator. On a short field, Enter is
        ' marked handled and focus moves to the first short field. Username is checked first, so
        ' Enter in the password box can send focus back to username.
        If FT.Text.Length < 4 Then
            e.Handled = True
            FT.Focus()
            Return
        End If
        FT = DirectCast(LoginPanel("password"), TextBox)
        If FT.Text.Length < 4 Then
            e.Handled = True
            FT.Focus()
            Return
        End If
        FC = DirectCast(LoginPanel("dialogok"), FlexControl)
        ' Goes by the button's enabled state instead of repeating the checks, so the
        ' previous-attempt rule in LoginValidator applies here too.
        If FC.IsEnabled Then Call LoginButtonHandler(FC, Nothing)
    End Sub

    ''' <summary>
    ''' Runs on every text change in either box. It first updates the changed box's own status icon,
    ''' then works out from both boxes whether OK may be enabled.
    ''' </summary>
    Private Sub LoginValidator(sender As Object, e As EventArgs)
        Dim T As TagClass
        Dim FO As FlexControl
        Dim FT As TextBox
        Dim OK As Boolean
        Dim U As String, P As String

        ' sender is the text box that changed, and its Tag is the TagClass set at construction.
        ' The late-bound .tag access relies on that.
        FT = sender : T = sender.tag
        ' Four or more characters show the green check and fewer show the yellow exclamation. Only
        ' the changed box's icon is updated.
        If FT.Text.Length >= 4 Then
            T.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
            T.ValidationControl.ApplyChanges()
        Else
            T.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
            T.ValidationControl.ApplyChanges()
        End If

        OK = True
        FT = DirectCast(LoginPanel("username"), TextBox)
        If FT.Text.Length < 4 Then OK = False
        FT = DirectCast(LoginPanel("password"), TextBox)
        If FT.Text.Length < 4 Then OK = False

        U = DirectCast(LoginPanel("username"), TextBox).Text
        P = DirectCast(LoginPanel("password"), TextBox).Text
        ' The pair is searched for as CRLF, username, tab, password, CRLF, so only a whole-line
        ' match of both values disables OK. Example: if previousloginattempts contains CRLF &
        ' "user1" & Tab & "pass1" & CRLF, typing those two values keeps OK off until either
        ' changes. An entry is found only if a CRLF comes before it.
        If InStr(previousloginattempts, vbCrLf & U & vbTab & P & vbCrLf) > 0 Then OK = False

        FO = DirectCast(LoginPanel("dialogok"), FlexControl)
        ' The button is only touched when its state actually changes, which avoids a repaint on
        ' every keystroke.
        If FO.IsEnabled <> OK Then
            FO.SetEnabled(OK)
            FO.ApplyChanges()
            FO.Invalidate()
        End If

    End Sub

End Module
