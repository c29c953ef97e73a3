' Drives the new-user registration screen. A button handler either returns to the login panel or
' builds a form-encoded POST from the form's fields, sends it to the registration server and shows
' a message chosen by the server's reply. Each location or school value comes from its combo box
' unless the list is empty or the selected row's first column is -2; then the matching text box is
' read instead. Other handlers toggle password masking, bring back the control kept in
' FlexMessage.Tag, and record checked user names in ValidUserNames or InvalidUserNames before
' calling ValidateCreateUser.
Imports System.Net.Http

Partial Module TheCode

    Private Sub CreateUserButtonHandler(sender As Object, e As EventArgs)
        ' The sender's name is read late-bound, so any sender with a name property works. Names
        ' other than the two below do nothing.
        Select Case sender.name
            Case "go back"
                CreateUser.Visible = False
                AhobLoginPanel.Visible = True
            Case "proceed"
                DoCreateUser()
        End Select
    End Sub

    Public Sub DoCreateUser()
        Dim country As String
        Dim CountryComboBox = DirectCast(CreateUser("newuser countrycombo"), ComboBox)
        Dim CountryNameTextBox = DirectCast(CreateUser("newuser countryname"), TextBox)
        ' The typed name is used when the list is empty, or when the selected row's first column
        ' is -2. AndAlso skips SelectedValue when there are no items. Otherwise the country comes
        ' from column 4 of the selected row, not from the displayed text.
        If (CountryComboBox.Items.Count > 0 AndAlso CountryComboBox.SelectedValue(0) = -2) Or CountryComboBox.Items.Count = 0 Then
            country = CountryNameTextBox.Text
        Else
            country = CountryComboBox.SelectedValue(4)
        End If

        Dim state As String
        Dim StateComboBox = DirectCast(CreateUser("newuser statecombo"), ComboBox)
        Dim StateNameTextBox = DirectCast(CreateUser("newuser statename"), TextBox)
        If (StateComboBox.Items.Count > 0 AndAlso StateComboBox.SelectedValue(0) = -2) Or StateComboBox.Items.Count = 0 Then
            state = StateNameTextBox.Text
        Else
            ' Unlike country, state and city take the combo's displayed text rather than a column
            ' of the selected row.
            state = StateComboBox.Text
        End If

        Dim city As String
        Dim CityComboBox = DirectCast(CreateUser("newuser citycombo"), ComboBox)
        Dim CityNameTextBox = DirectCast(CreateUser("newuser cityname"), TextBox)
        If (CityComboBox.Items.Count > 0 AndAlso CityComboBox.SelectedValue(0) = -2) Or CityComboBox.Items.Count = 0 Then
            city = CityNameTextBox.Text
        Else
            city = CityComboBox.Text
        End If

        Dim student = DirectCast(CreateUser("newuser student"), FlexControl)
        Dim graduate = DirectCast(CreateUser("newuser graduate"), FlexControl)
        Dim teacher = DirectCast(CreateUser("newuser teacher"), FlexControl)
        Dim nostudent = DirectCast(CreateUser("newuser nostudent"), FlexControl)

        Dim education As String
        Dim school As String
        Dim Grade As String
        Dim _class As String

        ' The check boxes are tested in the order student, graduate, teacher. If several are
        ' checked, the first one in that order decides. If none is checked, the user is sent as
        ' "adult".
        If student.Checked Then
            education = "k12"
            Dim SchoolComboBox = DirectCast(CreateUser("newuser schoolcombo"), ComboBox)
            Dim SchoolNameTextBox = DirectCast(CreateUser("newuser schoolname"), TextBox)
            If (SchoolComboBox.Items.Count > 0 AndAlso SchoolComboBox.SelectedValue(0) = -2) Or SchoolComboBox.Items.Count = 0 Then
                school = SchoolNameTextBox.Text
            Else
                school = SchoolComboBox.Text
            End If
            Dim GradeTextBox = DirectCast(CreateUser("newuser grade"), TextBox)
            ' Only students supply a grade. Every other branch sends the fixed value "16".
            Grade = GradeTextBox.Text
            Dim ClassTextBox = DirectCast(CreateUser("newuser class"), TextBox)
            _class = ClassTextBox.Text
        ElseIf graduate.Checked Then
            education = "university"
            Dim SchoolComboBox = DirectCast(CreateUser("newuser schoolcombo"), ComboBox)
            Dim SchoolNameTextBox = DirectCast(CreateUser("newuser schoolname"), TextBox)
            If (SchoolComboBox.Items.Count > 0 AndAlso SchoolComboBox.SelectedValue(0) = -2) Or SchoolComboBox.Items.Count = 0 Then
                school = SchoolNameTextBox.Text
            Else
                school = SchoolComboBox.Text
            End If
            Grade = "16"
            Dim ClassTextBox = DirectCast(CreateUser("newuser class"), TextBox)
            _class = ClassTextBox.Text
        ElseIf teacher.Checked Then
            education = "teacher"
            Dim SchoolComboBox = DirectCast(CreateUser("newuser schoolcombo"), ComboBox)
            Dim SchoolNameTextBox = DirectCast(CreateUser("newuser schoolname"), TextBox)
            If (SchoolComboBox.Items.Count > 0 AndAlso SchoolComboBox.SelectedValue(0) = -2) Or SchoolComboBox.Items.Count = 0 Then
                school = SchoolNameTextBox.Text
            Else
                school = SchoolComboBox.Text
            End If
            Grade = "16"
            Dim ClassTextBox = DirectCast(CreateUser("newuser class"), TextBox)
            _class = ClassTextBox.Text
        Else
            ' Adults send an empty school and class, so no school controls are read.
            education = "adult"
            school = ""
            Grade = "16"
            _class = ""
        End If

        Dim InfoTextBox = DirectCast(CreateUser("newuser username"), TextBox)
        Dim username = InfoTextBox.Text
        InfoTextBox = DirectCast(CreateUser("newuser password"), TextBox)
        Dim password = InfoTextBox.Text

        InfoTextBox = DirectCast(CreateUser("newuser timezone"), TextBox)
        Dim timezone = InfoTextBox.Text
        InfoTextBox = DirectCast(CreateUser("newuser namesurname"), TextBox)
        Dim namesurname = InfoTextBox.Text
        InfoTextBox = DirectCast(CreateUser("newuser nickname"), TextBox)
        Dim nickname = InfoTextBox.Text
        InfoTextBox = DirectCast(CreateUser("newuser phonenumber"), TextBox)
        Dim phonenumber = InfoTextBox.Text
        InfoTextBox = DirectCast(CreateUser("newuser email"), TextBox)
        Dim mail = InfoTextBox.Text

        ' The license is always sent empty. The product code is sent as a single space.
        Dim license As String = ""

        Dim wpostinfo = New Dictionary(Of String, String) From {
            {"cmd", "createnewuser"},
            {"username", username},
            {"password", password},
            {"country", country},
            {"province", state},
            {"city", city},
            {"timezone", timezone},
            {"namesurname", namesurname},
            {"nickname", nickname},
            {"education", education},
            {"school", school},
            {"grade", Grade},
            {"class", _class},
            {"license", license},
            {"phone", phonenumber},
            {"mail", mail},
            {"productcode", " "},
            {"createdthru", "Bribetro"}
        }
        ' Send is the synchronous HttpClient call, and reading .Result also blocks. The calling
        ' thread waits until the full reply arrives.
        Using client As New Net.Http.HttpClient()
            Using request As New HttpRequestMessage(HttpMethod.Post, SettingsProvider.RegistrationServerAddress & "/api/retrieve.aspx") With {
                .Content = New FormUrlEncodedContent(wpostinfo)
            }
                Using response As HttpResponseMessage = client.Send(request)
                    ' The reply text is parsed into a table. Only the first cell of the first row
                    ' is checked below.
                    Dim ResultTable = DataProvider.ParseResults("username", response.Content.ReadAsStringAsync.Result, "S", "creationresult")
                    ' Any reply other than "success without license" keeps CreateUser as the
                    ' second argument and uses message numbers 52 and 53. Success passes
                    ' AhobLoginPanel instead, along with numbers 54 and 55.
                    If ResultTable.Rows(0)(0) <> "success without license" Then
                        ShowMessage(CreateUser, CreateUser, New Rectangle(1460, 790, 920, 580), BitmapProvider.IconEnum.Info_Icon, 52L, Nothing, 53L, Nothing)
                    Else
                        ShowMessage(CreateUser, AhobLoginPanel, New Rectangle(1110, 590, 1620, 980), BitmapProvider.IconEnum.Info_Icon, 54L, Nothing, 55L, Nothing)
                    End If
                    ' The table is disposed by hand because it is not wrapped in a Using block.
                    ResultTable.Dispose()
                End Using
            End Using
        End Using
    End Sub

    Public Sub HideMessage(sender As Object, e As EventArgs)
        ' The Tag is expected to hold the control to show again. It is shown only after the
        ' message panel is hidden.
        Dim st = CType(FlexMessage.Tag, Control)
        FlexMessage.Visible = False
        st.Visible = True
    End Sub

    ''' <summary>
    ''' This handler and the next one form a pair. Together they switch the password box between
    ''' plain and masked text.
    ''' </summary>
    Private Sub ShowCreateUserPassword(sender As Object, e As EventArgs)
        Dim tb = DirectCast(CreateUser("newuser password"), TextBox)
        tb.UseSystemPasswordChar = False
    End Sub
    Private Sub HideCreateUserPassword(sender As Object, e As EventArgs)
        Dim tb = DirectCast(CreateUser("newuser password"), TextBox)
        tb.UseSystemPasswordChar = True
    End Sub

    Private Sub CheckUserNameAvailability(sender As Object, e As EventArgs)
        Dim DebugLevel As Boolean = True
        Dim UserNameTextBox = DirectCast(CreateUser("newuser username"), TextBox)
        Dim B = DirectCast(sender, FlexControl)
        ' The sender button is disabled before the server check runs, so it cannot be pressed
        ' again while the check is in progress.
        B.SetEnabled(False)
        Dim TestResult = DataProvider.DB_ValidateNewUserName(UserNameTextBox.Text)
        If TestResult Then
            ' DebugLevel is always True here, so every true result passes this test. Each name is
            ' appended to ValidUserNames followed by CRLF.
            If TestResult = DebugLevel Then
                ValidUserNames &= UserNameTextBox.Text & vbCrLf
            End If
        Else
            ' Rejected names are collected the same way, one per line.
            InvalidUserNames &= UserNameTextBox.Text & vbCrLf
        End If
        ' Form validation runs only after the name has been added to one of the lists.
        ValidateCreateUser(sender, e)
    End Sub

End Module
