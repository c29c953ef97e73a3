''' <summary>
''' Reads and writes per-user settings through the VB GetSetting/SaveSetting store under one fixed
''' application name. The screen index and both paths are cached in fields after the first read. It
''' also defines the supported languages, and resolves the UI language against them with English as
''' the fallback. ExerciseSetting and ContentLanguage build their keys from the first UserInfo row
''' and Running, so UserInfo must hold a row before either is used.
''' </summary>
Public Module SettingsProvider
    Private ReadOnly SettingsAppName As String = "Bribetro"
    Private ApplicationPathRoot As String = ""
    Private ApplicationPathTemp As String = ""
    Private ApplicationScreen As Integer = -1
    Private LanguageListString As String
    Public ReadOnly RecommendedRoot As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\Bribetro"
    Public ReadOnly RecommendedTemp As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\Bribetro\Temp"

    Public Property AppScreen As Integer
        Get
            ' -1 means the value has not been read yet. A Chr(0) or empty value becomes "0". The
            ' "0" prefix leaves digits intact: a stored "3" gives "03", which is 3.
            If ApplicationScreen = -1 Then
                Dim Temp As String = GetSetting(SettingsAppName, "Common", "Current Screen", "0")
                If Temp = Chr(0) Or Temp = vbNullString Then Temp = "0"
                ApplicationScreen = CInt("0" & Temp)
            End If
            Return ApplicationScreen
        End Get
        Set(value As Integer)
            ApplicationScreen = value
            SaveSetting(SettingsAppName, "Common", "Current Screen", CStr(ApplicationScreen))
        End Set
    End Property

    ''' <summary>
    ''' The addresses of the company's two hosts. A run may point both at another server with the
    ''' environment variable BRIBETRO_SERVER (for example http://127.0.0.1:5000).
    ''' </summary>
    Public ReadOnly Property ServerAddress As String
        Get
            ' Falls back to the fixed host only when the variable is absent, because
            ' GetEnvironmentVariable then returns Nothing.
            Return If(Environment.GetEnvironmentVariable("BRIBETRO_SERVER"), "https://app.readingtrainer.example")
        End Get
    End Property
    Public ReadOnly Property RegistrationServerAddress As String
        Get
            Return If(Environment.GetEnvironmentVariable("BRIBETRO_SERVER"), "https://app.registration.example")
        End Get
    End Property

    Public Property MusicOn As Boolean
        Get
            ' Defaults to True when nothing has been saved; CBool parses back the text that CStr
            ' wrote.
            Return CBool(GetSetting(SettingsAppName, "Common", "Music On", CStr(True)))
        End Get
        Set(value As Boolean)
            SaveSetting(SettingsAppName, "Common", "Music On", CStr(value))
        End Set
    End Property

    Public Property VolumeLevel As Integer
        Get
            ' Not cached, so every read goes to the store; the default is 100.
            Dim Temp As String = GetSetting(SettingsAppName, "Common", "Volume Level", CStr(100))
            If Temp = Chr(0) Or Temp = vbNullString Then Temp = "0"
            Return CInt("0" & Temp)
        End Get
        Set(value As Integer)
            SaveSetting(SettingsAppName, "Common", "Volume Level", CStr(value))
        End Set
    End Property

    Public Property SoundOn As Boolean
        Get
            Return CBool(GetSetting(SettingsAppName, "Common", "Sound On", CStr(True)))
        End Get
        Set(value As Boolean)
            SaveSetting(SettingsAppName, "Common", "Sound On", CStr(value))
        End Set
    End Property

    Public Property PathRoot As String
        Get
            ' An empty field means the path has not been read yet; "n/a" comes back when no path
            ' was ever saved.
            If ApplicationPathRoot = "" Then ApplicationPathRoot = GetSetting(SettingsAppName, "Common", "Root Path", "n/a")
            Return ApplicationPathRoot
        End Get
        Set(value As String)
            ApplicationPathRoot = value
            SaveSetting(SettingsAppName, "Common", "Root Path", ApplicationPathRoot)
        End Set
    End Property

    Public Property PathTemp As String
        Get
            If ApplicationPathTemp = "" Then ApplicationPathTemp = GetSetting(SettingsAppName, "Common", "Temp Path", "n/a")
            Return ApplicationPathTemp
        End Get
        Set(value As String)
            ApplicationPathTemp = value
            SaveSetting(SettingsAppName, "Common", "Temp Path", ApplicationPathTemp)
        End Set
    End Property

    Public Property ExerciseSetting(SettingName As String, DefaultValue As Integer) As Integer
        Get
            ' The key joins the user value, Running, the content language and the setting name
            ' with backslashes. Each user, run and language therefore keeps separate values.
            Return CInt(GetSetting(SettingsAppName, "Exercise", UserInfo.Rows(0).Item(2) & "\" & Running & "\" & ContentLanguage & "\" & SettingName, CStr(DefaultValue)))
        End Get
        Set(value As Integer)
            SaveSetting(SettingsAppName, "Exercise", UserInfo.Rows(0).Item(2) & "\" & Running & "\" & ContentLanguage & "\" & SettingName, CStr(value))
        End Set
    End Property

    ''' <summary>
    ''' Values 0 to 13 follow declaration order and index both LanguageNamesNative and the
    ''' dictionary lists. current (999) has no slot.
    ''' </summary>
    Public Enum LanguagesEnum
        aze
        deu
        ell
        eng
        spa
        fra
        ita
        pol
        rus
        ron
        tur
        ukr
        kgz
        kaz
        current = 999
    End Enum

    Private ReadOnly LanguageNamesNative() As String = {"Azərbaycan dili", "Deutsch", "Ελληνικά", "English", "Español", "Français", "Italiano", "Polski", "Русский", "Romanesc", "Türkçe", "Українська", "Кыргызча", "Қазақша"}

    Public ReadOnly Property NativeLanguageNames(LngID As Integer) As String
        Get
            Return LanguageNamesNative(LngID)
        End Get
    End Property

    Public Property UiLanguage As String
        Get
            If LanguageListString = "" Then Call PrepareLanguageList()
            Dim ThreeLetterLanguageName As String
            ThreeLetterLanguageName = GetSetting(SettingsAppName, "Common", "UI Language", LCase(Application.CurrentCulture.ThreeLetterISOLanguageName))
            ' Wrapping each code in parentheses makes InStr match whole codes only. Any code not
            ' in the list, whether saved or the culture default such as "jpn", gives "eng".
            If InStr(LanguageListString, "(" & ThreeLetterLanguageName & ")") = 0 Then
                Return "eng"
            Else
                Return ThreeLetterLanguageName
            End If
        End Get
        Set(value As String)
            SaveSetting(SettingsAppName, "Common", "UI Language", value)
        End Set
    End Property

    Private Sub PrepareLanguageList()
        LanguageListString = ""
        ' GetNames orders by value, so current comes last. Subtracting 2 stops at 13 and builds
        ' "(aze)(deu)...(kaz)".
        For Count As Integer = 0 To LanguagesEnum.GetNames(GetType(LanguagesEnum)).Length - 2 'current not counted
            LanguageListString &= "(" & CType(Count, LanguagesEnum).ToString & ")"
        Next
    End Sub

    Public Property ContentLanguage As String
        Get
            ' The section is the user value and the key is Running. The UI language is the default
            ' until something is saved.
            Return GetSetting(SettingsAppName, CStr(UserInfo.Rows(0).Item(2)), Running, UiLanguage)
        End Get
        Set(value As String)
            SaveSetting(SettingsAppName, CStr(UserInfo.Rows(0).Item(2)), Running, value)
        End Set
    End Property
End Module
