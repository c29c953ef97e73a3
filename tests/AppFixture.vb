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

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Ui(Sub() Application.ExitThread())
        Catch
        End Try
        If Not Server.HasExited Then Server.Kill()
    End Sub
End Class

<CollectionDefinition("App")>
Public Class AppCollection
    Implements ICollectionFixture(Of AppFixture)
End Class
