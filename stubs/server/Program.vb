' BribetroServer: a stand-in for the company's server (the retrieve.aspx the program posts to), so the
' program can run and be tested here. It is not the company's server: it keeps its seed data in plain
' files in data/ beside this project and writes users, login failures and posted results only into
' the state folder it is given.
'
' Start:  mono stubs/server/bin/BribetroServer.exe <port> <statefolder>
' It listens on http://127.0.0.1:<port>/ only and answers POST /api/retrieve.aspx.
Public Module Program

    Public DataFolder As String
    Public StateFolder As String

    Public Function Main(args As String()) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: BribetroServer.exe <port> <statefolder>")
            Return 2
        End If
        Dim Port = CInt(args(0))
        ' The exe lands in stubs/server/bin/, the seed data is stubs/server/data/.
        DataFolder = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "data"))
        StateFolder = Path.GetFullPath(args(1))
        Directory.CreateDirectory(StateFolder)
        Accounts.Load()
        Progress.Load()

        Dim Listener As New HttpListener
        Listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        Listener.Start()
        Console.WriteLine("listening http://127.0.0.1:" & Port & "/")
        ' One request at a time: the client waits for every reply anyway, and the state files
        ' never see two writers.
        Do
            Dim Context = Listener.GetContext()
            Try
                Answer(Context)
            Catch ex As Exception
                Console.Error.WriteLine(ex.ToString)
            End Try
        Loop
    End Function

    Private Sub Answer(Context As HttpListenerContext)
        Dim Request = Context.Request
        Dim Response = Context.Response
        Dim Body As String = ""
        If Request.HttpMethod = "POST" AndAlso Request.Url.AbsolutePath.ToLowerInvariant = "/api/retrieve.aspx" Then
            Dim Form As Dictionary(Of String, String)
            Using Reader As New StreamReader(Request.InputStream, Encoding.UTF8)
                Form = ParseForm(Reader.ReadToEnd)
            End Using
            Try
                Body = Command(Form)
            Catch ex As Exception
                ' An answer the client can parse (no rows) rather than a broken connection.
                Console.Error.WriteLine(Arg(Form, "cmd") & ": " & ex.ToString)
                Body = ""
            End Try
            Response.StatusCode = 200
        Else
            Response.StatusCode = 404
        End If
        Dim Bytes = New UTF8Encoding(False).GetBytes(Body)
        Response.ContentType = "text/plain; charset=utf-8"
        Response.ContentLength64 = Bytes.Length
        Response.OutputStream.Write(Bytes, 0, Bytes.Length)
        Response.OutputStream.Close()
    End Sub

    Private Function Command(Form As Dictionary(Of String, String)) As String
        Select Case Arg(Form, "cmd")
            Case "getsetting" : Return Accounts.GetSetting(Form)
            Case "dictionary" : Return Accounts.GetDictionary(Form)
            Case "countrylist" : Return Accounts.CountryList(Form)
            Case "provincelist" : Return Accounts.ProvinceList(Form)
            Case "citylist" : Return Accounts.CityList(Form)
            Case "schoollist" : Return Accounts.SchoolList(Form)
            Case "checkusername" : Return Accounts.CheckUserName(Form)
            Case "createnewuser" : Return Accounts.CreateNewUser(Form)
            Case "login" : Return Accounts.Login(Form)
            Case "activatelicense" : Return Accounts.ActivateLicense(Form)
            Case "postperformance" : Return Progress.PostPerformance(Form)
            Case "getuserstages" : Return Progress.GetUserStages(Form)
            Case "getusersections" : Return Progress.GetUserSections(Form)
            Case "userstats" : Return Progress.UserStats(Form)
            Case "getgameranks" : Return Progress.GetGameRanks(Form)
            Case "certdate" : Return Progress.CertDate(Form)
            Case "nextstory" : Return Progress.NextStory(Form)
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>A form field, "" when it was not sent.</summary>
    Public Function Arg(Form As Dictionary(Of String, String), Name As String) As String
        Dim Value As String = Nothing
        If Form.TryGetValue(Name, Value) Then Return Value
        Return ""
    End Function

End Module
