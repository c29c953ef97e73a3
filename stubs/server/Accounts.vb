' Accounts: settings, texts, the sign-up lists, users, login and the licence server's stand-in.
Public Module Accounts

    ''' <summary>The user columns, in the order of the login reply's columns 2 to 21.</summary>
    Public Enum U
        PUID
        LoginName
        LoginPass
        CountryName
        StateProvince
        CityDistrictName
        TimeZone
        NameSurname
        NickName
        EducationStatus
        SchoolName
        Grade
        [Class]
        PIN
        Languages
        PhoneNumber
        MailAddress
        IsActive
        CreationDateGMT
        UserFlags
    End Enum

    Public ReadOnly LanguageCodes As String() = {"aze", "deu", "ell", "eng", "spa", "fra", "ita", "pol", "rus", "ron", "tur", "ukr", "kgz", "kaz"}

    Public Users As New List(Of String())
    Private Settings As New Dictionary(Of String, String)
    Private Texts As New Dictionary(Of String, Dictionary(Of Integer, String))
    Private LastTextID As Integer = -1
    ' Login failures per login name (lower case): how many in a row, and the lock's end (UTC).
    Private Failures As New Dictionary(Of String, Integer)
    Private LockedUntil As New Dictionary(Of String, Date)

    Private ReadOnly Property UsersFile As String
        Get
            Return Path.Combine(StateFolder, "users.tsv")
        End Get
    End Property
    Private ReadOnly Property LoginsFile As String
        Get
            Return Path.Combine(StateFolder, "logins.tsv")
        End Get
    End Property

    Public Sub Load()
        For Each Row In ReadTsv(Path.Combine(DataFolder, "settings.tsv"))
            Settings(Row(0)) = Row(1)
        Next
        For Each Code In LanguageCodes
            Dim TextFile = Path.Combine(DataFolder, "dictionary", Code & ".txt")
            If Not File.Exists(TextFile) Then Continue For
            Dim Lang As New Dictionary(Of Integer, String)
            For Each Line In File.ReadAllLines(TextFile, Encoding.UTF8)
                Dim Tab = Line.IndexOf(vbTab)
                If Tab < 1 Then Continue For
                Lang(CInt(Line.Substring(0, Tab))) = Lines(Line.Substring(Tab + 1))
            Next
            Texts(Code) = Lang
        Next
        If Texts.ContainsKey("eng") AndAlso Texts("eng").Count > 0 Then LastTextID = Texts("eng").Keys.Max
        Users.AddRange(ReadTsv(Path.Combine(DataFolder, "users.tsv")))
        Users.AddRange(ReadTsv(UsersFile))
        For Each Row In ReadTsv(LoginsFile)
            Failures(Row(0)) = CInt(Row(1))
            LockedUntil(Row(0)) = Date.ParseExact(Row(2), "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        Next
    End Sub

    Public Function GetSetting(Form As Dictionary(Of String, String)) As String
        Dim Value As String = Nothing
        If Settings.TryGetValue(Arg(Form, "settingname"), Value) Then Return Reply1(Value)
        Return ""
    End Function

    ''' <summary>
    ''' Every language, texts 0 to the last English ID in ID order without gaps (the client takes
    ''' a text's ID from its position). A text a language lacks is served in English.
    ''' </summary>
    Public Function GetDictionary(Form As Dictionary(Of String, String)) As String
        Dim Rows As New List(Of Object())
        For Each Code In LanguageCodes
            For ID = 0 To LastTextID
                Dim TextValue As String = Nothing
                If Not (Texts.ContainsKey(Code) AndAlso Texts(Code).TryGetValue(ID, TextValue)) Then
                    If Not Texts("eng").TryGetValue(ID, TextValue) Then TextValue = ""
                End If
                Rows.Add({ID, Code, TextValue})
            Next
        Next
        Return Reply(Rows)
    End Function

    ' Each list starts with the -1 "select" row and the -2 "other" row, both carrying the parent ID.
    Private Function Sentinels(ParentID As String) As List(Of Object())
        Return New List(Of Object()) From {
            New Object() {-1, ParentID, Settings("list select")},
            New Object() {-2, ParentID, Settings("list other")}}
    End Function

    Public Function CountryList(Form As Dictionary(Of String, String)) As String
        Dim Lines = File.ReadAllLines(Path.Combine(DataFolder, "countries.tsv"), Encoding.UTF8)
        ' Columns after NativeName are names in the language their header names.
        Dim LangColumn = Array.IndexOf(Lines(0).Split(vbTab), Arg(Form, "languagecode"))
        Dim Rows As New List(Of Object())
        For Each s In {Settings("list select"), Settings("list other")}
            Rows.Add({-Rows.Count - 1, "", "", "", s, s, s})
        Next
        For Each Row In ReadTsv(Path.Combine(DataFolder, "countries.tsv"))
            Dim Name = Row(4)
            If LangColumn > 5 AndAlso LangColumn < Row.Length AndAlso Row(LangColumn) <> "" Then Name = Row(LangColumn)
            Rows.Add({Row(0), Row(1), Row(2), Row(3), Row(4), Row(5), Name})
        Next
        Return Reply(Rows)
    End Function

    Public Function ProvinceList(Form As Dictionary(Of String, String)) As String
        Return ChildList("provinces.tsv", Arg(Form, "countryid"))
    End Function
    Public Function CityList(Form As Dictionary(Of String, String)) As String
        Return ChildList("cities.tsv", Arg(Form, "provinceid"))
    End Function
    Public Function SchoolList(Form As Dictionary(Of String, String)) As String
        Return ChildList("schools.tsv", Arg(Form, "cityid"))
    End Function

    ' The rows of a file of ID, parent ID, name whose parent is the one asked for.
    Private Function ChildList(FileName As String, ParentID As String) As String
        Dim Rows = Sentinels(ParentID)
        For Each Row In ReadTsv(Path.Combine(DataFolder, FileName))
            If Row(1) = ParentID.Trim Then Rows.Add({Row(0), Row(1), Row(2)})
        Next
        Return Reply(Rows)
    End Function

    ' A name or password goes back and forth in replies, so it may hold no separator and no marker.
    Private Function Usable(s As String, MinLength As Integer) As Boolean
        If s.Length < MinLength Then Return False
        For Each Bad In {",", ";", "([{", "}])", vbTab, vbCr, vbLf}
            If s.Contains(Bad) Then Return False
        Next
        Return True
    End Function

    Public Function FindUser(LoginName As String) As String()
        Return Users.FirstOrDefault(Function(x) String.Equals(x(U.LoginName), LoginName, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>The user with this name and password, or Nothing.</summary>
    Public Function FindUser(LoginName As String, LoginPass As String) As String()
        Dim User = FindUser(LoginName)
        If User IsNot Nothing AndAlso User(U.LoginPass) = LoginPass Then Return User
        Return Nothing
    End Function

    Public Function FindUserByPUID(PUID As String) As String()
        Return Users.FirstOrDefault(Function(x) x(U.PUID) = PUID.Trim)
    End Function

    Public Function CheckUserName(Form As Dictionary(Of String, String)) As String
        Dim Name = Arg(Form, "username")
        If Not Usable(Name, 4) OrElse FindUser(Name) IsNot Nothing Then Return Reply1("invalid")
        Return Reply1("valid")
    End Function

    ''' <summary>A new user: no licence (PIN 0, no languages), the next free PUID but never 10009.</summary>
    Public Function CreateNewUser(Form As Dictionary(Of String, String)) As String
        Dim Name = Arg(Form, "username")
        If Not Usable(Name, 4) OrElse FindUser(Name) IsNot Nothing Then Return Reply1("invalid user name")
        If Not Usable(Arg(Form, "password"), 1) Then Return Reply1("invalid password")
        Dim PUID = Users.Select(Function(x) CLng(x(U.PUID))).DefaultIfEmpty(10000).Max + 1
        ' 10009 is the program's test PUID (every click a hit in game 1); no user gets it.
        If PUID = 10009 Then PUID += 1
        Dim User As String() = {PUID.ToString, Name, Arg(Form, "password"), Arg(Form, "country"), Arg(Form, "province"),
            Arg(Form, "city"), Arg(Form, "timezone"), Arg(Form, "namesurname"), Arg(Form, "nickname"), Arg(Form, "education"),
            Arg(Form, "school"), Arg(Form, "grade"), Arg(Form, "class"), "0", "", Arg(Form, "phone"), Arg(Form, "mail"), "1",
            Text(Date.UtcNow), ""}
        Users.Add(User)
        AppendTsv(UsersFile, [Enum].GetNames(GetType(U)), User)
        Return Reply1("success without license")
    End Function

    ''' <summary>
    ''' 0x00000000 with the user's columns; 0x00000004 for a wrong password or unknown user;
    ''' 0x00000003 with the lock time left (hh:mm:ss) once a name has failed too often in a row;
    ''' 0x00000001 for a product the course data does not know. Always all 22 columns.
    ''' </summary>
    Public Function Login(Form As Dictionary(Of String, String)) As String
        Dim Name = Arg(Form, "username")
        Dim Key = Name.ToLowerInvariant
        Dim Until As Date
        If LockedUntil.TryGetValue(Key, Until) AndAlso Until > Date.UtcNow Then
            Dim Left = Until - Date.UtcNow
            Return LoginReply("0x00000003", String.Format("{0:00}:{1:00}:{2:00}", Math.Floor(Left.TotalHours), Left.Minutes, Left.Seconds), Nothing)
        End If
        Dim User = FindUser(Name, Arg(Form, "password"))
        If User Is Nothing Then
            If FindUser(Name) IsNot Nothing Then
                Failures(Key) = If(Failures.ContainsKey(Key), Failures(Key), 0) + 1
                If Failures(Key) >= CInt(Settings("login attempts")) Then
                    Failures(Key) = 0
                    LockedUntil(Key) = Date.UtcNow.AddMinutes(CDbl(Settings("lock minutes")))
                End If
                SaveLogins()
            End If
            Return LoginReply("0x00000004", "wrong user name or password", Nothing)
        End If
        If Not Progress.Products.Contains(Arg(Form, "product")) Then Return LoginReply("0x00000001", "unknown product", Nothing)
        If Failures.ContainsKey(Key) OrElse LockedUntil.ContainsKey(Key) Then
            Failures.Remove(Key) : LockedUntil.Remove(Key) : SaveLogins()
        End If
        Return LoginReply("0x00000000", "ok", User)
    End Function

    Private Function LoginReply(ExitCode As String, ExitMessage As String, User As String()) As String
        If User Is Nothing Then
            Return Reply1(ExitCode, ExitMessage, 0, "", "", "", "", "", "", "", "", "", "", 0, "", 0, "", "", "", 0, Date.UtcNow, "")
        End If
        Dim Row As New List(Of Object) From {ExitCode, ExitMessage}
        Row.AddRange(User)
        Return Reply1(Row.ToArray)
    End Function

    Private Sub SaveLogins()
        Dim Names = Failures.Keys.Union(LockedUntil.Keys).ToList
        WriteTsv(LoginsFile, {"LoginName", "FailuresInARow", "LockedUntilUTC"},
                 Names.Select(Function(n) New String() {n, If(Failures.ContainsKey(n), Failures(n), 0).ToString,
                                                        Text(If(LockedUntil.ContainsKey(n), LockedUntil(n), Date.MinValue))}))
    End Sub

    ''' <summary>The licence server's stand-in: no key exists, so every key is refused.</summary>
    Public Function ActivateLicense(Form As Dictionary(Of String, String)) As String
        Return Reply1("invalid license key")
    End Function

End Module
