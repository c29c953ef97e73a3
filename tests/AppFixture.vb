''' <summary>
''' Starts the server's stand-in on a free local port with a fresh state folder, points the program
''' at it, and runs the program's own Main on a UI thread of its own, as the start does. Tests act
''' on the running program through Ui, which runs code on that thread.
''' </summary>
Public Class AppFixture
    Implements IDisposable

    Public ReadOnly Root As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
    Public ReadOnly StateFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "bribetro-test-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly Port As Integer
    Private ReadOnly Server As Process

    Public Sub New()
        Port = FreePort()
        Server = StartServer(Port, StateFolder)
        Environment.SetEnvironmentVariable("BRIBETRO_SERVER", "http://127.0.0.1:" & Port)
        Dim ui As New Threading.Thread(AddressOf TheCode.Main) With {.IsBackground = True}
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
        WaitFor(Function() TheCode.MainForm IsNot Nothing AndAlso TheCode.MainForm.IsHandleCreated AndAlso TheCode.MainPanel IsNot Nothing, 60)
    End Sub

    Public Function StartServer(onPort As Integer, state As String) As Process
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(Root, "stubs", "server", "bin", "BribetroServer.exe") & """ " & onPort & " """ & state & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        Do
            Dim line As String = p.StandardOutput.ReadLine()
            If line Is Nothing Then Throw New InvalidOperationException("the server's stand-in did not start")
            If line.StartsWith("listening") Then Exit Do
        Loop
        Return p
    End Function

    Public Shared Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>Runs the code on the program's UI thread and returns when it is done.</summary>
    Public Sub Ui(action As Action)
        TheCode.MainForm.Invoke(action)
    End Sub
    Public Function Ui(Of T)(f As Func(Of T)) As T
        Return CType(TheCode.MainForm.Invoke(f), T)
    End Function

    ''' <summary>Waits until the condition, checked on the UI thread, holds.</summary>
    Public Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20)
        Dim until As Date = Now.AddSeconds(seconds)
        Do
            If TheCode.MainForm IsNot Nothing AndAlso TheCode.MainForm.IsHandleCreated AndAlso Ui(condition) Then Return
            If Now > until Then Throw New TimeoutException("condition not met in " & seconds & " s")
            Threading.Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>Presses and releases the left button in the middle of the control, as a user's click.</summary>
    Public Sub Click(c As Control)
        Ui(Sub()
               Dim e As New MouseEventArgs(MouseButtons.Left, 1, c.Width \ 2, c.Height \ 2, 0)
               Dim t As Type = GetType(Control)
               t.GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {e})
               t.GetMethod("OnMouseUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {e})
           End Sub)
    End Sub

    ''' <summary>Sends a key to the program's key handler, as the main form's key preview does.</summary>
    Public Sub Press(key As Keys)
        Ui(Sub() TheCode.PreviewKeyHandler(TheCode.MainForm, New PreviewKeyDownEventArgs(key)))
    End Sub

    ''' <summary>
    ''' From any screen: back to the greeting screen, the course's button, its login button, the
    ''' name and password typed into the login dialog and its OK button, as a user does it.
    ''' </summary>
    Public Sub LogIn(name As String, password As String, Optional course As String = "ahob k1")
        Ui(Sub() TheCode.SwitchTo(TheCode.MainPanel))
        Click(Ui(Function() TheCode.MainPanel(course)))
        WaitFor(Function() TheCode.AhobLoginPanel IsNot Nothing AndAlso TheCode.AhobLoginPanel.Visible)
        Click(Ui(Function() TheCode.AhobLoginPanel("login")))
        WaitFor(Function() TheCode.LoginPanel IsNot Nothing AndAlso TheCode.LoginPanel.Visible)
        Ui(Sub()
               TheCode.LoginPanel("username").Text = name
               TheCode.LoginPanel("password").Text = password
           End Sub)
        Click(Ui(Function() TheCode.LoginPanel("dialogok")))
    End Sub

    ''' <summary>
    ''' From the dashboard after a login: the stages button and stage 1, as a user clicks them.
    ''' </summary>
    Public Sub OpenStage1Sections(name As String, password As String)
        LogIn(name, password)
        WaitFor(Function() TheCode.AhobMainPanel IsNot Nothing AndAlso TheCode.AhobMainPanel.Visible AndAlso TheCode.UserInfo.Rows(0).Item(3) = name, 30)
        Click(Ui(Function() TheCode.AhobMainPanel("stages")))
        WaitFor(Function() TheCode.AhobStagesPanel IsNot Nothing AndAlso TheCode.AhobStagesPanel.Visible, 30)
        Click(Ui(Function() TheCode.AhobStagesPanel("stage 1")))
        WaitFor(Function() TheCode.AhobSectionsPanel IsNot Nothing AndAlso TheCode.AhobSectionsPanel.Visible, 30)
    End Sub

    ''' <summary>
    ''' A section button's own handler (StartAhobSection) with the button as sender, for a section
    ''' that the panel keeps locked for this user.
    ''' </summary>
    Public Sub StartSection(section As Integer)
        Run("StartAhobSection", Ui(Function() TheCode.AhobSectionsPanel("section " & section)), EventArgs.Empty)
    End Sub

    ''' <summary>Runs one of TheCode's own Private Subs on the UI thread, as its caller in the program does.</summary>
    Public Sub Run(name As String, ParamArray args() As Object)
        Ui(Sub() RunSub(name, args))
    End Sub
    ''' <summary>The same, for code already on the UI thread.</summary>
    Public Shared Sub RunSub(name As String, ParamArray args() As Object)
        GetType(TheCode).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, args)
    End Sub

    ''' <summary>The stand-in's stored posts, oldest first, each as field name -> value.</summary>
    Public Function Posts() As List(Of Dictionary(Of String, String))
        Dim file As String = IO.Path.Combine(StateFolder, "posts.tsv")
        If Not IO.File.Exists(file) Then Return New List(Of Dictionary(Of String, String))
        Dim lines() As String = IO.File.ReadAllLines(file)
        Dim head() As String = lines(0).Split(vbTab)
        Return lines.Skip(1).Where(Function(l) l.Trim <> "").Select(Function(l)
                                                                          Dim v() As String = l.Split(vbTab)
                                                                          Return Enumerable.Range(0, head.Length).ToDictionary(Function(i) head(i), Function(i) If(i < v.Length, v(i), ""))
                                                                      End Function).ToList
    End Function

    ''' <summary>The icon a FlexControl draws.</summary>
    Public Shared Function Icon(c As FlexControl) As BitmapProvider.IconEnum
        Return CType(GetType(FlexControl).GetField("IconImage_nono", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(c), BitmapProvider.IconEnum)
    End Function

    ''' <summary>The gold stars on a section's button, -1 when its stars are not shown.</summary>
    Public Function GoldStars(section As Integer) As Integer
        Return Ui(Function()
                      Dim stars As List(Of FlexControl) = Enumerable.Range(1, 5).Select(Function(k) CType(TheCode.AhobSectionsPanel("section " & section & " star " & k), FlexControl)).ToList
                      If Not stars.All(Function(s) s.Enabled) Then Return -1
                      Return stars.Where(Function(s) Icon(s) = BitmapProvider.IconEnum.Stage_Star_Gold_Icon).Count
                  End Function)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' The looping music's player thread would otherwise keep the test domain from unloading.
            Ui(Sub()
                   TheCode.BGM.StopP()
                   Application.ExitThread()
               End Sub)
        Catch
        End Try
        If Not Server.HasExited Then Server.Kill()
    End Sub
End Class

<CollectionDefinition("App")>
Public Class AppCollection
    Implements ICollectionFixture(Of AppFixture)
End Class
