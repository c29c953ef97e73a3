''' <summary>
''' Drives the program's account flows end to end: the build check at start, signing up through the
''' form, the login lock, switching users and a refused licence key. Every test acts through the
''' shared AppFixture, whose Ui runs a step on the program's UI thread, WaitFor polls until a panel
''' shows and Click fakes a left press in a control's middle. SignUp builds on FillSignUp, which
''' walks from the greeting screen to a filled form using Pick for each list, and ShownMessage reads
''' back the message panel's title and body text IDs. The first test instead starts a second program
''' process against a listener of its own.
''' </summary>
<Collection("App")>
Public Class AccountsTests
    Private ReadOnly App As AppFixture
    Public Sub New(app As AppFixture)
        Me.App = app
    End Sub

    <Fact>
    Public Sub StartWithAnotherBuildShowsTheUpdateMessageOpensTheUpdatePageAndEnds()
        ' The stand-in always holds the client's build, so this start gets a server of its own that
        ' answers getsetting with another build and the dictionary from the stand-in's data.
        Dim texts As String() = IO.File.ReadAllLines(IO.Path.Combine(App.Root, "stubs", "server", "data", "dictionary", "eng.txt")).
            Select(Function(l) l.Substring(l.IndexOf(vbTab) + 1).Replace("\n", vbCrLf)).ToArray
        ' Each line of eng.txt keeps only what follows its first tab, with literal \n turned into
        ' line breaks, so texts(id) is the text with that id; the reply repeats every text under
        ' each language name.
        Dim dictionary As New Text.StringBuilder("([{sot}])")
        For Each lng In [Enum].GetNames(GetType(SettingsProvider.LanguagesEnum)).Where(Function(n) n <> "current")
            For id As Integer = 0 To texts.Length - 1
                dictionary.Append(id & "([{eoc}])" & lng & "([{eoc}])" & texts(id) & "([{eoc}])([{eor}])")
            Next
        Next
        dictionary.Append("([{eot}])")
        Dim port As Integer = AppFixture.FreePort()
        Dim server As New Net.HttpListener
        server.Prefixes.Add("http://127.0.0.1:" & port & "/")
        server.Start()
        Dim serve As New Threading.Thread(
            Sub()
                ' A request whose body contains cmd=dictionary gets the built dictionary; any
                ' other request gets the one-row build reply.
                Try
                    Do
                        Dim c As Net.HttpListenerContext = server.GetContext()
                        Dim asked As String = New IO.StreamReader(c.Request.InputStream).ReadToEnd()
                        Dim reply As Byte() = Text.Encoding.UTF8.GetBytes(
                            If(asked.Contains("cmd=dictionary"), dictionary.ToString, "([{sot}])V.5.2024.0003([{eoc}])([{eor}])([{eot}])"))
                        c.Response.ContentType = "text/plain; charset=utf-8"
                        c.Response.OutputStream.Write(reply, 0, reply.Length)
                        ' Stop in the Finally makes GetContext throw, which is how the empty Catch
                        ' ends this loop; IsBackground keeps the thread from holding the test
                        ' process open.
                        c.Response.Close()
                    Loop
                Catch ' the listener was stopped
                End Try
            End Sub) With {.IsBackground = True}
        serve.Start()

        ' A browser that only notes the page it is asked to open.
        Dim bin As String = IO.Path.Combine(IO.Path.GetTempPath(), "bribetro-browser-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(bin)
        Dim opened As String = IO.Path.Combine(bin, "opened.txt")
        ' The script writes its first argument to opened.txt; echo ends it with a line feed, which
        ' the wait below uses to tell a finished write from a partial one.
        IO.File.WriteAllText(IO.Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > """ & opened & """" & vbLf)
        ' Without the execute bit the PATH lookup could not run the script.
        Process.Start("chmod", "+x """ & IO.Path.Combine(bin, "xdg-open") & """").WaitForExit()

        ' UseShellExecute must be False for the EnvironmentVariables below to reach the child
        ' process.
        Dim start As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Bribetro.exe") & """") With {.UseShellExecute = False}
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        ' Overrides the variable the child would otherwise inherit from the fixture, so it talks
        ' to this listener.
        start.EnvironmentVariables("BRIBETRO_SERVER") = "http://127.0.0.1:" & port
        ' bin comes first in PATH, so this script shadows any real xdg-open.
        start.EnvironmentVariables("PATH") = bin & ":" & Environment.GetEnvironmentVariable("PATH")
        Dim program As Process = Process.Start(start)
        Dim dismiss As Process = Nothing
        Try
            ' The message box is found by its title (text 190) and dismissed with Return.
            dismiss = Process.Start(New ProcessStartInfo("xdotool", "search --sync --name """ & texts(190) & """ key Return") With {.UseShellExecute = False})
            Assert.True(dismiss.WaitForExit(60000), "no window titled " & texts(190))
            Assert.True(program.WaitForExit(30000), "the program did not end after the message")
            Dim until As Date = Now.AddSeconds(10)
            ' AndAlso binds tighter than OrElse, so the loop ends once the file holds a full line
            ' or ten seconds have passed, whichever comes first.
            Do Until IO.File.Exists(opened) AndAlso IO.File.ReadAllText(opened).EndsWith(vbLf) OrElse Now > until
                Threading.Thread.Sleep(100)
            Loop
            ' After a timeout the file may not exist; the message then carries the exit code for
            ' diagnosis.
            Assert.True(IO.File.Exists(opened), "no page was opened; the program ended with code " & program.ExitCode)
            ' The expected page ends in the UI language as the in-process program reports it, read
            ' on its UI thread.
            Assert.Equal("https://www.puzzlehouse.example?lng=" & App.Ui(Function() SettingsProvider.UiLanguage), IO.File.ReadAllText(opened).Trim)
            Assert.Equal(0, program.ExitCode)
        Finally
            ' Cleanup runs even when an assert fails: leftover processes are killed, the listener
            ' stopped and the script folder removed.
            If dismiss IsNot Nothing AndAlso Not dismiss.HasExited Then dismiss.Kill()
            If Not program.HasExited Then program.Kill()
            server.Stop()
            IO.Directory.Delete(bin, True)
        End Try
    End Sub

    <Fact>
    Public Sub SignUpThroughTheFormStoresTheUserWhoCanThenLogIn()
        Dim name As String = NewName()
        SignUp(name, "pass1234")
        ' Text ID 54 titles the message the sign-up ends on.
        Assert.Equal(54L, App.Ui(Function() CType(TheCode.FlexMessage("MessageTitle"), FlexControl).TextID))
        ' HideMessage is called as its event handler would be, with no sender or args.
        App.Ui(Sub() TheCode.HideMessage(Nothing, Nothing))
        Assert.True(App.Ui(Function() TheCode.AhobLoginPanel.Visible))
        ' The new name no longer passes the new-name check, so the user was stored.
        Assert.False(App.Ui(Function() DataProvider.DB_ValidateNewUserName(name)))

        App.LogIn(name, "pass1234")
        App.WaitFor(Function() TheCode.AhobMainPanel IsNot Nothing AndAlso TheCode.AhobMainPanel.Visible)
        ' Column 3 of the user row holds the logged-in name.
        Assert.Equal(name, App.Ui(Function() TheCode.UserInfo.Rows(0).Item(3)))
        Assert.Equal(0L, App.Ui(Function() TheCode.UserInfo.Rows(0).Item(15)))
    End Sub

    <Fact>
    Public Sub AStudentWhoseCityIsTypedInsteadHasNoSchoolUntilOneIsTyped()
        FillSignUp(NewName(), "pass1234")
        ' The student form is chosen here, unlike SignUp, which clicks "newuser nostudent".
        App.Click(App.Ui(Function() TheCode.CreateUser("newuser student")))
        ' A Func, so each call re-reads the OK state after the latest change.
        Dim proceed As Func(Of Boolean) = Function() App.Ui(Function() CType(TheCode.CreateUser("proceed"), FlexControl).IsEnabled)
        App.Ui(Sub()
                   TheCode.CreateUser("newuser grade").Text = "4"
                   TheCode.CreateUser("newuser class").Text = "B"
                   Pick("newuser schoolcombo", 2)
               End Sub)
        Assert.True(proceed())
        ' "Other" city: the city is typed, and the school list of the city picked before is gone.
        App.Ui(Sub()
                   ' Index 1 is the "other" row, which switches the city to a typed name.
                   Pick("newuser citycombo", 1)
                   TheCode.CreateUser("newuser cityname").Text = "Gamma"
               End Sub)
        ' The school picked earlier no longer counts, so proceed is disabled until a school name
        ' is typed.
        Assert.False(proceed())
        App.Ui(Sub() TheCode.CreateUser("newuser schoolname").Text = "Lake School")
        Assert.True(proceed())
    End Sub

    <Fact>
    Public Sub LoginOpensTheDashboardRefusesAndBlocksAWrongPairAndLocksAfterRepeatedFailures()
        ' A user of its own, so that locking it disturbs no other test.
        Dim name As String = NewName()
        SignUp(name, "right123")
        App.LogIn(name, "right123")
        App.WaitFor(Function() TheCode.AhobMainPanel IsNot Nothing AndAlso TheCode.AhobMainPanel.Visible)
        Assert.Equal(name, App.Ui(Function() TheCode.UserInfo.Rows(0).Item(3)))

        App.LogIn(name, "wrong1")
        ' The wrong password shows title 62 and body 63 and leaves the dashboard hidden.
        Assert.Equal({62L, 63L}, ShownMessage())
        Assert.False(App.Ui(Function() TheCode.AhobMainPanel.Visible))
        App.Ui(Sub() TheCode.HideMessage(Nothing, Nothing))
        ' The failed pair cannot be sent again; another password can.
        Assert.False(TypePassword("wrong1"))
        Assert.True(TypePassword("wrong2"))

        ' The fifth failure in a row locks the name, so even the right password is refused then,
        ' with the lock's time left.
        For Each pw In {"wrong2", "wrong3", "wrong4", "wrong5"}
            ' Its result is ignored here: with wrong1 earlier this is failures two to five, the
            ' fifth giving the lock.
            TypePassword(pw)
            App.Click(App.Ui(Function() TheCode.LoginPanel("dialogok")))
            Assert.Equal({62L, 63L}, ShownMessage())
            App.Ui(Sub() TheCode.HideMessage(Nothing, Nothing))
        Next
        TypePassword("right123")
        App.Click(App.Ui(Function() TheCode.LoginPanel("dialogok")))
        ' Once locked, even the right password shows title 64 and body 65.
        Assert.Equal({64L, 65L}, ShownMessage())
        ' The body's first parameter starts with 0, text 68, then 14 or 15, text 72 and a number,
        ' so the check holds whichever of the two the program shows.
        Assert.Matches("^0 " & App.Ui(Function() DictionaryProvider.Message(68)) & " 1[45] " & App.Ui(Function() DictionaryProvider.Message(72)) & " \d+ ",
                       App.Ui(Function() CType(TheCode.FlexMessage("MessageBody"), FlexControl).TextParameters(0)))
        Assert.False(App.Ui(Function() TheCode.AhobMainPanel.Visible))
    End Sub

    <Fact>
    Public Sub ChangeUserFromATeacherToAStudentLeavesTeacherMode()
        App.LogIn("teacher1", "akademi2024")
        App.WaitFor(Function() TheCode.AhobMainPanel IsNot Nothing AndAlso TheCode.AhobMainPanel.Visible)
        Assert.True(App.Ui(Function() TheCode.AteacherLoggedIn))

        App.Click(App.Ui(Function() TheCode.AhobMainPanel("change user")))
        App.WaitFor(Function() TheCode.LoginPanel.Visible)
        App.Ui(Sub()
                   TheCode.LoginPanel("username").Text = "student1"
                   TheCode.LoginPanel("password").Text = "reading2024"
               End Sub)
        App.Click(App.Ui(Function() TheCode.LoginPanel("dialogok")))
        App.WaitFor(Function() TheCode.AhobMainPanel.Visible)
        Assert.Equal("student1", App.Ui(Function() TheCode.UserInfo.Rows(0).Item(3)))
        ' Switching to a student clears the teacher flag, not just the shown name.
        Assert.False(App.Ui(Function() TheCode.AteacherLoggedIn))
    End Sub

    <Fact>
    Public Sub LicenceActivationIsRefusedAndTheUserStaysInTrial()
        App.LogIn("student1", "reading2024")
        App.WaitFor(Function() TheCode.AhobMainPanel IsNot Nothing AndAlso TheCode.AhobMainPanel.Visible)
        ' 29 characters of a new GUID's hex, upper-cased, so no earlier run has sent this key.
        Dim key As String = Guid.NewGuid.ToString("N").Substring(0, 29).ToUpper
        App.Click(App.Ui(Function() TheCode.AhobMainPanel("purchase/activate")))
        App.WaitFor(Function() TheCode.LicensePanel IsNot Nothing AndAlso TheCode.LicensePanel.Visible)
        App.Ui(Sub() TheCode.LicensePanel("license").Text = key)
        App.Click(App.Ui(Function() TheCode.LicensePanel("dialogok")))

        Assert.Equal({211L, 212L}, ShownMessage())
        App.Ui(Sub() TheCode.HideMessage(Nothing, Nothing))
        ' The dashboard is back with its trial indicator, and column 15 of the user row is still
        ' 0.
        Assert.True(App.Ui(Function() TheCode.AhobMainPanel.Visible AndAlso TheCode.AhobMainPanel("trialmode indicator").Visible))
        Assert.Equal(0L, App.Ui(Function() TheCode.UserInfo.Rows(0).Item(15)))
        ' The refused key cannot be sent again in this session.
        App.Click(App.Ui(Function() TheCode.AhobMainPanel("purchase/activate")))
        App.WaitFor(Function() TheCode.LicensePanel.Visible)
        App.Ui(Sub() TheCode.LicensePanel("license").Text = key)
        ' OK stays disabled while the refused key is in the field.
        Assert.False(App.Ui(Function() CType(TheCode.LicensePanel("dialogok"), FlexControl).IsEnabled))
        App.Click(App.Ui(Function() TheCode.LicensePanel("dialogcancel")))
    End Sub

    Private Shared Function NewName() As String
        ' For example "reader1a2b3c4d": eight hex characters of a new GUID keep names apart
        ' between runs.
        Return "reader" & Guid.NewGuid.ToString("N").Substring(0, 8)
    End Function

    ''' <summary>Waits for the message panel and gives its title and body text IDs.</summary>
    Private Function ShownMessage() As Long()
        ' WaitFor's default twenty seconds applies.
        App.WaitFor(Function() TheCode.FlexMessage IsNot Nothing AndAlso TheCode.FlexMessage.Visible)
        Return App.Ui(Function() {CType(TheCode.FlexMessage("MessageTitle"), FlexControl).TextID, CType(TheCode.FlexMessage("MessageBody"), FlexControl).TextID})
    End Function

    ''' <summary>Retypes the password in the login dialog; gives whether its OK is enabled then.</summary>
    Private Function TypePassword(pw As String) As Boolean
        Return App.Ui(Function()
                          ' Clearing first means setting pw always changes the text, even when it
                          ' equals what is already there, so the dialog's change handling runs
                          ' each time.
                          TheCode.LoginPanel("password").Text = ""
                          TheCode.LoginPanel("password").Text = pw
                          Return CType(TheCode.LoginPanel("dialogok"), FlexControl).IsEnabled
                      End Function)
    End Function

    ''' <summary>
    ''' Greeting screen, course, "new user", the form filled as a user does (the name checked with
    ''' its button, a place picked in each list) and "proceed"; ends on the message it shows.
    ''' </summary>
    Private Sub SignUp(name As String, password As String)
        FillSignUp(name, password)
        App.Click(App.Ui(Function() TheCode.CreateUser("newuser nostudent")))
        ' Fails early, with a clear message, if a field the form needs was not accepted.
        Assert.True(App.Ui(Function() CType(TheCode.CreateUser("proceed"), FlexControl).IsEnabled), "the form did not accept its fields")
        App.Click(App.Ui(Function() TheCode.CreateUser("proceed")))
        ' Ends with the message still shown; callers read it or hide it.
        App.WaitFor(Function() TheCode.FlexMessage IsNot Nothing AndAlso TheCode.FlexMessage.Visible)
    End Sub

    ''' <summary>Runs on the UI thread: picks a list's entry as a user does.</summary>
    Private Shared Sub Pick(list As String, index As Integer)
        Dim c = CType(TheCode.CreateUser(list), ComboBox)
        c.SelectedIndex = index
        ' Setting SelectedIndex alone does not raise SelectionChangeCommitted, which only user
        ' input does, so the protected raiser is invoked by reflection.
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
    End Sub

    Private Sub FillSignUp(name As String, password As String)
        ' SwitchTo brings the greeting screen back from whatever screen an earlier test left.
        App.Ui(Sub() TheCode.SwitchTo(TheCode.MainPanel))
        App.Click(App.Ui(Function() TheCode.MainPanel("ahob k1")))
        App.WaitFor(Function() TheCode.AhobLoginPanel IsNot Nothing AndAlso TheCode.AhobLoginPanel.Visible)
        App.Click(App.Ui(Function() TheCode.AhobLoginPanel("newuser")))
        App.WaitFor(Function() TheCode.CreateUser IsNot Nothing AndAlso TheCode.CreateUser.Visible)
        App.Ui(Sub() TheCode.CreateUser("newuser username").Text = name)
        ' The availability check runs before the other fields are typed, as a user would do.
        App.Click(App.Ui(Function() TheCode.CreateUser("check username availability")))
        App.Ui(Sub()
                   TheCode.CreateUser("newuser password").Text = password
                   TheCode.CreateUser("newuser namesurname").Text = "deniz kaya"
                   TheCode.CreateUser("newuser nickname").Text = "Deniz"
                   TheCode.CreateUser("newuser phonenumber").Text = "+90 555 123 4567"
                   TheCode.CreateUser("newuser email").Text = "deniz@example.org"
                   ' The first real entry of each list (after the "select" and "other" rows).
                   For Each list In {"newuser countrycombo", "newuser statecombo", "newuser citycombo"}
                       ' All three picks run in one UI-thread call, country first, then state,
                       ' then city.
                       Pick(list, 2)
                   Next
               End Sub)
    End Sub
End Class
