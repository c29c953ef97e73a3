' Checks every field of the new-user form in a fixed order and marks each one with a green check,
' yellow exclamation or red cross on its validation control. At the end it enables the proceed
' control only if no check has cleared CanProceedToCreateNewUser. Controls are fetched by key
' string through CreateUser. The country, state/province and city combos form a cascade: the ID
' picked in each one (CO, PR, CI) decides what list the next combo loads. The city ID then drives
' the school list. In each combo, an ID of -2 switches to a free-text field and -1 counts as not
' yet chosen. SkipValidate stops nested runs while the routine rewrites field text.
Partial Module TheCode
    Private Sub ValidateCreateUser(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Assigning Text further down can raise change events again; while the flag is set, any
        ' such nested call returns at once instead of validating a half-updated form.
        If SkipValidate Then Exit Sub
        SkipValidate = True
        ' Starts optimistic; each failing check below only ever sets it to False, so a single
        ' failure anywhere keeps the proceed control disabled for this pass.
        CanProceedToCreateNewUser = True
        Dim NewUserField As TextBox
        Dim NewUserCombo As ComboBox

        Dim TC As TagClass

        Dim CBM As FlexControl
        Dim SP As Long
        ' The -2 start values matter: if a stage is skipped (for example, the country ID is
        ' negative so no province is read), PR and CI stay at -2. The later "< 0" tests then fall
        ' back to free-text entry for state, city and school.
        Dim CO As Long = -2, PR As Long = -2, CI As Long = -2


        NewUserField = CreateUser("newuser username")
        CBM = CreateUser("check username availability")
        TC = NewUserField.Tag
        ' Names shorter than 4 characters get a red cross, and the availability check control is
        ' disabled, since such a name is never worth checking.
        If NewUserField.Text.Length < 4 Then
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Cross_Red)
            TC.ValidationControl.ApplyChanges()
            CBM.SetEnabled(False)
            CBM.Invalidate()
            CanProceedToCreateNewUser = False
        Else
            ' ValidUserNames holds names separated by CR LF, so the name is searched with CR LF on
            ' both sides to match whole entries only. For example, with list CRLF "alice" CRLF
            ' "bob" CRLF, "bob" is found, but "ali" is not found inside "alice".
            If InStr(ValidUserNames, vbCrLf & NewUserField.Text & vbCrLf) > 0 Then
                ' Already confirmed names need no further availability check, so the check control
                ' is disabled and this field does not block proceeding.
                TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
                TC.ValidationControl.ApplyChanges()
                CBM.SetEnabled(False)
                CBM.Invalidate()
            Else
                If InStr(InvalidUserNames, vbCrLf & NewUserField.Text & vbCrLf) > 0 Then
                    'Invalid user name
                    TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Cross_Red)
                    TC.ValidationControl.ApplyChanges()
                    CBM.SetEnabled(False)
                    CBM.Invalidate()
                    CanProceedToCreateNewUser = False
                Else
                    ' A name that is neither known valid nor known invalid gets a yellow mark and
                    ' enables the availability check control. Proceeding stays blocked until the
                    ' name appears in ValidUserNames.
                    TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
                    TC.ValidationControl.ApplyChanges()
                    CBM.SetEnabled(True)
                    CBM.Invalidate()

                    CanProceedToCreateNewUser = False
                End If
            End If
        End If

        NewUserField = CreateUser("newuser password")
        TC = NewUserField.Tag
        ' A short password only gets a yellow warning, not a red cross, but it still blocks
        ' proceeding.
        If NewUserField.Text.Length < 4 Then
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
            TC.ValidationControl.ApplyChanges()
            CanProceedToCreateNewUser = False
        Else
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
            TC.ValidationControl.ApplyChanges()
        End If

        NewUserField = CreateUser("newuser namesurname")
        TC = NewUserField.Tag
        ' Setting Text moves the caret, so the position is saved and restored around the Proper
        ' rewrite to let the user keep typing where they were.
        SP = NewUserField.SelectionStart
        NewUserField.Text = Proper(NewUserField.Text, TextProvider.ProperTypeEnum.WordCaps, True)
        NewUserField.SelectionStart = SP
        ' Needs a space inside the trimmed text, which means at least two words, plus a length of
        ' 3 or more. For example, "Al B" passes while "Alice" fails.
        If InStr(Trim(NewUserField.Text), " ") > 0 AndAlso NewUserField.Text.Length >= 3 Then
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
            TC.ValidationControl.ApplyChanges()
        Else
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
            TC.ValidationControl.ApplyChanges()
            CanProceedToCreateNewUser = False
        End If

        NewUserField = CreateUser("newuser nickname")
        TC = NewUserField.Tag
        ' Any non-blank nickname passes; whitespace alone counts as empty because of the Trim.
        If NewUserField.Text.Trim().Length >= 1 Then
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
            TC.ValidationControl.ApplyChanges()
        Else
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
            TC.ValidationControl.ApplyChanges()
            CanProceedToCreateNewUser = False
        End If

        NewUserField = CreateUser("newuser phonenumber")
        TC = NewUserField.Tag
        ' The phone and e-mail formats are judged entirely by IsValid; only its True result gives
        ' a green mark.
        If IsValid(NewUserField.Text, TextProvider.ValidationFor.Phone) = True Then
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
            TC.ValidationControl.ApplyChanges()
        Else
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
            TC.ValidationControl.ApplyChanges()
            CanProceedToCreateNewUser = False
        End If

        NewUserField = CreateUser("newuser email")
        TC = NewUserField.Tag
        If IsValid(NewUserField.Text, TextProvider.ValidationFor.Mail) = True Then
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
            TC.ValidationControl.ApplyChanges()
        Else
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
            TC.ValidationControl.ApplyChanges()
            CanProceedToCreateNewUser = False
        End If

        NewUserCombo = CreateUser("newuser countrycombo")
        TC = NewUserCombo.Tag
        NewUserField = CreateUser("newuser countryname")
        ' The country list is loaded only on the first pass, while DataSource is still empty, and
        ' later passes reuse it.
        If NewUserCombo.DataSource Is Nothing Then
            NewUserCombo.DataSource = DataProvider.DB_RetrieveCountries()
            NewUserCombo.DisplayMember = "NameInSelectedLanguage"
        End If

        ' CountryID is read late-bound from the selected item. Its value picks one of three cases
        ' below.
        CO = NewUserCombo.SelectedValue("CountryID")

        ' -2 means the user will type the country, so the free-text field opens. -1 means nothing
        ' usable is chosen yet (yellow). Any other ID is a real country, so the free text is
        ' cleared and the combo shows green.
        Select Case CO
            Case -2
                NewUserField.Enabled = True
            Case -1
                NewUserField.Enabled = False
                NewUserField.Text = ""
                TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
                TC.ValidationControl.ApplyChanges()
                CanProceedToCreateNewUser = False
            Case Else
                NewUserField.Enabled = False
                NewUserField.Text = ""
                TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
                TC.ValidationControl.ApplyChanges()
        End Select

        ' TC still belongs to the country combo, so a typed country name of at least 3 characters
        ' is reported on the combo's own validation control.
        If NewUserField.Enabled = True Then
            SP = NewUserField.SelectionStart
            NewUserField.Text = Proper(NewUserField.Text, TextProvider.ProperTypeEnum.WordCaps, True)
            NewUserField.SelectionStart = SP
            If NewUserField.Text.Trim().Length >= 3 Then
                TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
                TC.ValidationControl.ApplyChanges()
            Else
                TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
                TC.ValidationControl.ApplyChanges()
                CanProceedToCreateNewUser = False
            End If

        End If

        NewUserCombo = CreateUser("newuser statecombo")
        TC = NewUserCombo.Tag
        NewUserField = CreateUser("newuser statename")
        ' With no real country ID (-1 or -2), there is no province list to offer. The state combo
        ' is emptied and disabled, and the typed state name is used instead.
        If CO < 0 Then
            NewUserCombo.DataSource = Nothing
            NewUserField.Enabled = True
            NewUserCombo.Enabled = False
        Else
            NewUserCombo.Enabled = True
            ' A province list is loaded on the first real country choice.
            If NewUserCombo.DataSource Is Nothing Then
                NewUserCombo.DataSource = DataProvider.DB_RetrieveProvinces(CO)
                NewUserCombo.DisplayMember = "StateProvinceName"
            Else
                ' If a list is already loaded, item 1 of its first row is compared with CO. For
                ' example, a list loaded for country 5 while CO is now 7 gets disposed and
                ' reloaded for 7.
                If NewUserCombo.DataSource.rows(0).item(1) <> CO Then
                    NewUserCombo.DataSource.dispose()
                    NewUserCombo.DataSource = DataProvider.DB_RetrieveProvinces(CO)
                    NewUserCombo.DisplayMember = "StateProvinceName"
                End If
            End If
            ' PR is only assigned here; on the free-text path it keeps its -2 start value, which
            ' later sends the city stage to free text too.
            PR = NewUserCombo.SelectedValue("StateProvinceID")

            ' The same three-way rule as for the country: -2 means type the name, -1 means not
            ' chosen, anything else is a real province.
            Select Case PR
                Case -2
                    NewUserField.Enabled = True
                Case -1
                    NewUserField.Enabled = False
                    NewUserField.Text = ""
                    TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
                    TC.ValidationControl.ApplyChanges()
                    CanProceedToCreateNewUser = False
                Case Else
                    NewUserField.Enabled = False
                    NewUserField.Text = ""
                    TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
                    TC.ValidationControl.ApplyChanges()
            End Select


        End If
        ' This runs for both the free-text path and the -2 path, so a typed state name needs at
        ' least 3 non-blank characters.
        If NewUserField.Enabled = True Then
            SP = NewUserField.SelectionStart
            NewUserField.Text = Proper(NewUserField.Text, TextProvider.ProperTypeEnum.WordCaps, True)
            NewUserField.SelectionStart = SP
            If NewUserField.Text.Trim().Length >= 3 Then
                TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
                TC.ValidationControl.ApplyChanges()
            Else
                TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
                TC.ValidationControl.ApplyChanges()
                CanProceedToCreateNewUser = False
            End If
        End If

        NewUserCombo = CreateUser("newuser citycombo")
        TC = NewUserCombo.Tag

        NewUserField = CreateUser("newuser cityname")
        ' Mirrors the state stage one level down: with no real province ID, the city combo is
        ' emptied and disabled and only the typed city name counts.
        If PR < 0 Then
            NewUserCombo.DataSource = Nothing
            NewUserField.Enabled = True
            NewUserCombo.Enabled = False
        Else
            NewUserCombo.Enabled = True
            If NewUserCombo.DataSource Is Nothing Then
                NewUserCombo.DataSource = DataProvider.DB_RetrieveCities(PR)
                NewUserCombo.DisplayMember = "CityDistrictName"
            Else
                ' Reloads the city list when item 1 of its first row no longer equals the current
                ' PR, that is, when the province has changed.
                If NewUserCombo.DataSource.rows(0).item(1) <> PR Then
                    NewUserCombo.DataSource.dispose()
                    NewUserCombo.DataSource = DataProvider.DB_RetrieveCities(PR)
                    NewUserCombo.DisplayMember = "CityDistrictName"
                End If
            End If
            ' CI feeds the school lookup below; if this branch is skipped, CI stays at -2.
            CI = NewUserCombo.SelectedValue("CityDistrictID")


            Select Case CI
                Case -2
                    NewUserField.Enabled = True
                Case -1
                    NewUserField.Enabled = False
                    NewUserField.Text = ""
                    TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
                    TC.ValidationControl.ApplyChanges()
                    CanProceedToCreateNewUser = False
                Case Else
                    NewUserField.Enabled = False
                    NewUserField.Text = ""
                    TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
                    TC.ValidationControl.ApplyChanges()
            End Select


        End If
        If NewUserField.Enabled = True Then
            SP = NewUserField.SelectionStart
            NewUserField.Text = Proper(NewUserField.Text, TextProvider.ProperTypeEnum.WordCaps, True)
            NewUserField.SelectionStart = SP
            If NewUserField.Text.Trim().Length >= 3 Then
                TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
                TC.ValidationControl.ApplyChanges()
            Else
                TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
                TC.ValidationControl.ApplyChanges()
                CanProceedToCreateNewUser = False
            End If
        End If

        Dim NewUserStudent As FlexControl = CreateUser("newuser student")
        Dim NewUserGraduate As FlexControl = CreateUser("newuser graduate")
        Dim NewUserTeacher As FlexControl = CreateUser("newuser teacher")
        Dim NewUserNoStudent As FlexControl = CreateUser("newuser nostudent")

        ' The student option's tag carries the one icon that stands for the whole group of four
        ' role options.
        TC = NewUserStudent.Tag

        ' Any one of the four options being checked is enough to mark the role group green.
        If (NewUserStudent.Checked Or NewUserGraduate.Checked Or NewUserTeacher.Checked Or NewUserNoStudent.Checked) Then
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
            TC.ValidationControl.ApplyChanges()

        Else
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
            TC.ValidationControl.ApplyChanges()
            CanProceedToCreateNewUser = False
        End If

        ' The ElseIf chain means only the first checked role in the order student, graduate,
        ' teacher is acted on. The final Else covers "no student" as well as no role at all.
        If NewUserStudent.Checked = True Then ' User is a STUDENT
            NewUserCombo = CreateUser("newuser schoolcombo")

            NewUserField = CreateUser("newuser schoolname")
            TC = NewUserField.Tag
            ' Without a real city ID there is no school list, so any old list is disposed and the
            ' school name must be typed.
            If CI < 0 Then
                If NewUserCombo.DataSource IsNot Nothing Then NewUserCombo.DataSource.dispose()
                NewUserCombo.DataSource = Nothing
                NewUserCombo.Enabled = False
                NewUserField.Enabled = True
            Else
                ' Right after loading, the free-text field is cleared and disabled until the user
                ' picks the -2 entry that asks for typed input.
                If NewUserCombo.DataSource Is Nothing Then
                    NewUserCombo.Enabled = True
                    NewUserCombo.DataSource = DataProvider.DB_RetrieveSchools(CI)
                    NewUserCombo.DisplayMember = "SchoolName"
                    NewUserField.Text = ""
                    NewUserField.Enabled = False
                ElseIf NewUserCombo.SelectedValue("CityDistrictID") <> CI Then
                    NewUserCombo.Enabled = True
                    NewUserCombo.DataSource.dispose()
                    NewUserCombo.DataSource = DataProvider.DB_RetrieveSchools(CI)
                    NewUserCombo.DisplayMember = "SchoolName"
                    NewUserField.Text = ""
                    NewUserField.Enabled = False
                ElseIf NewUserCombo.SelectedValue("SchoolID") = -2 Then
                    NewUserField.Enabled = True
                Else
                    NewUserField.Text = ""
                    NewUserField.Enabled = False
                End If
            End If

            If NewUserField.Enabled = True Then
                SP = NewUserField.SelectionStart
                NewUserField.Text = Proper(NewUserField.Text, TextProvider.ProperTypeEnum.WordCaps, True)
                NewUserField.SelectionStart = SP

            End If

            ' AndAlso binds tighter than Or, so this passes either when a real school (ID >= 0) is
            ' selected from a loaded list, or when a typed name is at least 5 characters long
            ' after trimming. For example, "Ridge" passes but "Rid" fails.
            If NewUserCombo.DataSource IsNot Nothing AndAlso NewUserCombo.SelectedValue("SchoolID") >= 0 Or NewUserField.Text.Trim.Length >= 5 Then
                TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
                TC.ValidationControl.ApplyChanges()
            Else
                TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
                TC.ValidationControl.ApplyChanges()
                CanProceedToCreateNewUser = False

            End If

            NewUserField = CreateUser("newuser grade")
            NewUserField.Enabled = True
            TC = NewUserField.Tag
            Dim S As String = ""
            ' Keeps only the digits of the grade. For example, "3a" becomes "3" and "1-2" becomes
            ' "12".
            For C As Integer = 1 To NewUserField.Text.Length
                If InStr("0123456789", Mid(NewUserField.Text, C, 1)) > 0 Then
                    S &= Mid(NewUserField.Text, C, 1)
                End If
            Next
            ' The text is written back only when something was removed, so plain digit input is
            ' left untouched.
            If S <> NewUserField.Text Then NewUserField.Text = S
            ' The "0" prefix lets Val read a numeric string in every case, and a grade must be
            ' above zero. For example, "3" gives 3 and passes, while "0" gives 0 and fails.
            If NewUserField.Text.Trim().Length >= 1 AndAlso Val("0" & NewUserField.Text) > 0 Then
                TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
                TC.ValidationControl.ApplyChanges()
            Else
                TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
                TC.ValidationControl.ApplyChanges()
                CanProceedToCreateNewUser = False
            End If

            NewUserField = CreateUser("newuser class")
            NewUserField.Enabled = True
            TC = NewUserField.Tag
            If NewUserField.Text.Trim().Length >= 1 Then
                TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
                TC.ValidationControl.ApplyChanges()
            Else
                TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
                TC.ValidationControl.ApplyChanges()
                CanProceedToCreateNewUser = False
            End If

        ElseIf NewUserGraduate.Checked = True Then ' User is a GRADUATE STUDENT
            ' A graduate picks or types a school exactly like a student, but has no grade or
            ' class, so those fields are cleared, disabled and shown green.
            NewUserCombo = CreateUser("newuser schoolcombo")

            NewUserField = CreateUser("newuser schoolname")
            TC = NewUserField.Tag
            If CI < 0 Then
                If NewUserCombo.DataSource IsNot Nothing Then NewUserCombo.DataSource.dispose()
                NewUserCombo.DataSource = Nothing
                NewUserCombo.Enabled = False
                NewUserField.Enabled = True
            Else
                If NewUserCombo.DataSource Is Nothing Then
                    NewUserCombo.Enabled = True
                    NewUserCombo.DataSource = DataProvider.DB_RetrieveSchools(CI)
                    NewUserCombo.DisplayMember = "SchoolName"
                    NewUserField.Text = ""
                    NewUserField.Enabled = False
                ElseIf NewUserCombo.SelectedValue("CityDistrictID") <> CI Then
                    NewUserCombo.Enabled = True
                    NewUserCombo.DataSource.dispose()
                    NewUserCombo.DataSource = DataProvider.DB_RetrieveSchools(CI)
                    NewUserCombo.DisplayMember = "SchoolName"
                    NewUserField.Text = ""
                    NewUserField.Enabled = False
                ElseIf NewUserCombo.SelectedValue("SchoolID") = -2 Then
                    NewUserField.Enabled = True
                Else
                    NewUserField.Text = ""
                    NewUserField.Enabled = False
                End If
            End If

            If NewUserField.Enabled = True Then
                SP = NewUserField.SelectionStart
                NewUserField.Text = Proper(NewUserField.Text, TextProvider.ProperTypeEnum.WordCaps, True)
                NewUserField.SelectionStart = SP

            End If

            If NewUserCombo.DataSource IsNot Nothing AndAlso NewUserCombo.SelectedValue("SchoolID") >= 0 Or NewUserField.Text.Trim.Length >= 5 Then
                TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
                TC.ValidationControl.ApplyChanges()
            Else
                TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
                TC.ValidationControl.ApplyChanges()
                CanProceedToCreateNewUser = False

            End If

            NewUserField = CreateUser("newuser grade")
            NewUserField.Text = ""
            NewUserField.Enabled = False

            TC = NewUserField.Tag
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
            TC.ValidationControl.ApplyChanges()

            NewUserField = CreateUser("newuser class")
            NewUserField.Text = ""
            NewUserField.Enabled = False
            TC = NewUserField.Tag
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
            TC.ValidationControl.ApplyChanges()

        ElseIf NewUserTeacher.Checked = True Then ' User is a TEACHER
            ' A teacher follows the same school rules as a graduate, and grade and class are
            ' likewise cleared and not required.
            NewUserCombo = CreateUser("newuser schoolcombo")

            NewUserField = CreateUser("newuser schoolname")
            TC = NewUserField.Tag
            If CI < 0 Then
                If NewUserCombo.DataSource IsNot Nothing Then NewUserCombo.DataSource.dispose()
                NewUserCombo.DataSource = Nothing
                NewUserCombo.Enabled = False
                NewUserField.Enabled = True
            Else
                If NewUserCombo.DataSource Is Nothing Then
                    NewUserCombo.Enabled = True
                    NewUserCombo.DataSource = DataProvider.DB_RetrieveSchools(CI)
                    NewUserCombo.DisplayMember = "SchoolName"
                    NewUserField.Text = ""
                    NewUserField.Enabled = False
                ElseIf NewUserCombo.SelectedValue("CityDistrictID") <> CI Then
                    NewUserCombo.Enabled = True
                    NewUserCombo.DataSource.dispose()
                    NewUserCombo.DataSource = DataProvider.DB_RetrieveSchools(CI)
                    NewUserCombo.DisplayMember = "SchoolName"
                    NewUserField.Text = ""
                    NewUserField.Enabled = False
                ElseIf NewUserCombo.SelectedValue("SchoolID") = -2 Then
                    NewUserField.Enabled = True
                Else
                    NewUserField.Text = ""
                    NewUserField.Enabled = False
                End If
            End If

            If NewUserField.Enabled = True Then
                SP = NewUserField.SelectionStart
                NewUserField.Text = Proper(NewUserField.Text, TextProvider.ProperTypeEnum.WordCaps, True)
                NewUserField.SelectionStart = SP

            End If

            If NewUserCombo.DataSource IsNot Nothing AndAlso NewUserCombo.SelectedValue("SchoolID") >= 0 Or NewUserField.Text.Trim.Length >= 5 Then
                TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
                TC.ValidationControl.ApplyChanges()
            Else
                TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Exclamation_Yellow)
                TC.ValidationControl.ApplyChanges()
                CanProceedToCreateNewUser = False

            End If

            NewUserField = CreateUser("newuser grade")
            NewUserField.Text = ""
            NewUserField.Enabled = False

            TC = NewUserField.Tag
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
            TC.ValidationControl.ApplyChanges()

            NewUserField = CreateUser("newuser class")
            NewUserField.Text = ""
            NewUserField.Enabled = False
            TC = NewUserField.Tag
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
            TC.ValidationControl.ApplyChanges()

        Else

            ' No school data is needed for this role or for no role at all: the school, grade and
            ' class fields are cleared, disabled and marked green so they do not block proceeding.
            NewUserCombo = CreateUser("newuser schoolcombo")

            NewUserField = CreateUser("newuser schoolname")
            NewUserField.Text = ""
            NewUserField.Enabled = False
            TC = NewUserField.Tag
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
            TC.ValidationControl.ApplyChanges()

            If NewUserCombo.DataSource IsNot Nothing Then NewUserCombo.DataSource.dispose()
            NewUserCombo.Enabled = False

            NewUserField = CreateUser("newuser grade")
            NewUserField.Text = ""
            NewUserField.Enabled = False

            TC = NewUserField.Tag
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
            TC.ValidationControl.ApplyChanges()

            NewUserField = CreateUser("newuser class")
            NewUserField.Text = ""
            NewUserField.Enabled = False
            TC = NewUserField.Tag
            TC.ValidationControl.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Check_Green)
            TC.ValidationControl.ApplyChanges()

        End If

        ' This runs after the role branches, so only an enabled class field (the student case) is
        ' rewritten with ALLCAPS, and the caret position is kept.
        NewUserField = CreateUser("newuser class")
        If NewUserField.Enabled Then
            SP = NewUserField.SelectionStart
            NewUserField.Text = Proper(NewUserField.Text, TextProvider.ProperTypeEnum.ALLCAPS, True)
            NewUserField.SelectionStart = SP
        End If

        ' The accumulated result of every check above decides whether the proceed control is
        ' enabled.
        CBM = CreateUser("proceed")
        CBM.SetEnabled(CanProceedToCreateNewUser)
        CBM.Invalidate()
        ' Releasing the guard last means edits made during this pass never start a second
        ' validation.
        SkipValidate = False
    End Sub

End Module
