' Fetches data from a remote HTTP endpoint and turns its marker-delimited text replies into typed
' DataTables. Each DB_ function builds a form whose first field is a "cmd" name and posts it
' synchronously to the retrieve.aspx path under SettingsProvider.ServerAddress on a fresh
' HttpClient. It then blocks on the body text and hands it to ParseResults, with a type-code list
' and a header list that must match the reply's field order. Several calls read PUID, login name
' and password from positions 2, 3 and 4 of TheCode.UserInfo's first row, which match the
' DB_RetrieveLoginResult schema, so that row must exist before they run. Functions that return a
' single value read the first cell of the first row.
Imports System.Net.Http

Public Module DataProvider
    ''' <summary>
    ''' Builds an empty table from the two schema strings, then fills it from the text between the
    ''' start-of-table and end-of-table markers in Src. tableStructure holds one-letter type codes
    ''' and tableHeaders the column names, both comma separated and matched by position; a code
    ''' other than S, L, F, D, T or B adds no column. If either marker is absent or the payload is
    ''' empty, the table comes back with its columns but no rows.
    ''' </summary>
    Public Function ParseResults(TableName As String, Src As String, tableStructure As String, tableHeaders As String) As DataTable
        Dim t As New DataTable
        ' These locals do two jobs: their GetType supplies the column types below, and they are
        ' reused as scratch for each parsed cell, so their initial values matter only for their
        ' type.
        Dim s As String = ""
        Dim l As Long = 0
        Dim n As Single = 0
        Dim d As Date = Today
        Dim dHour As Date = Now
        Dim b As Boolean = True
        ' Both lists are split on a bare comma with no trimming, so "L, S" yields " S", which
        ' matches no type code. The header list needs at least as many entries as the type list,
        ' or str_Headers(i) throws IndexOutOfRangeException.
        Dim str_columns() As String = tableStructure.Split(",")
        Dim str_Headers() As String = tableHeaders.Split(",")
        Dim str_values() As String
        Dim ItemText As String = ""
        With t
            .TableName = TableName
            For i As Integer = 0 To str_columns.Length - 1
                ' Codes are compared upper-cased, so "s" and "S" both make a String column; L maps
                ' to Long, F to Single, D and T to Date, and B to Boolean.
                Select Case UCase(str_columns(i))
                    Case "S"
                        .Columns.Add(str_Headers(i), s.GetType)
                    Case "L"
                        .Columns.Add(str_Headers(i), l.GetType)
                    Case "F"
                        .Columns.Add(str_Headers(i), n.GetType)
                    Case "D"
                        .Columns.Add(str_Headers(i), d.GetType)
                    Case "T"
                        .Columns.Add(str_Headers(i), dHour.GetType)
                    Case "B"
                        .Columns.Add(str_Headers(i), b.GetType)
                End Select
            Next
            ' A body without the start marker, including an empty one, is treated as carrying no
            ' table, and the column-only table is returned.
            If InStr(Src, "([{sot}])") > 0 Then
                ' Mid taken from the marker's own position keeps the marker at the front; it is
                ' stripped once the tail has been cut off.
                ItemText = Mid(Src, InStr(Src, "([{sot}])"))
                If InStr(ItemText, "([{eot}])") > 0 Then
                    ' Keeps everything before the end marker and drops the end marker and anything
                    ' after it.
                    ItemText = Mid(ItemText, 1, InStr(ItemText, "([{eot}])") - 1)
                    ItemText = ItemText.Replace("([{sot}])", "")
                    ' Literal commas and semicolons inside values are swapped for placeholders
                    ' before the field and row markers become commas and semicolons, so the later
                    ' splits break only on real separators. String and float cells restore the
                    ' comma, and the per-row step restores the semicolon.
                    ItemText = ItemText.Replace(",", "([{comma}])").Replace(";", "([{semicolumn}])")
                    ' Putting a space between directly adjacent markers turns an empty field into
                    ' a single space instead of nothing. That way two separators never sit side by
                    ' side and the later ";;" and ",," removals do not swallow them. Numeric, date
                    ' and boolean cells are trimmed, but string cells keep that space.
                    ItemText = ItemText.Replace("}])([{", "}]) ([{")
                    ItemText = ItemText.Replace("([{eoc}])", ",")
                    ItemText = ItemText.Replace("([{eor}])", ";")
                    ' Both markers present with nothing between them gives a table with columns
                    ' and no rows.
                    If ItemText = "" Then Return t
                    ItemText &= ";"
                    ' Example: "a,b;c,d" followed by the appended ";" becomes "a,b;c,d;;", the
                    ' ";;" is dropped, and the split yields exactly the two rows "a,b" and "c,d".
                    ItemText = ItemText.Replace(";;", "")
                    ' Each piece is one record whose fields are matched to columns by position.
                    For Each ItemRow As String In ItemText.Split(";")
                        ' The semicolon placeholder is restored first, then a comma is appended
                        ' and any ",," removed. "x,y" becomes "x,y," and splits to "x", "y", ""
                        ' (the extra piece is never read), while "x,y," becomes "x,y,," then "x,y"
                        ' and splits to "x", "y".
                        str_values = (ItemRow.Replace("([{semicolumn}])", ";") & ",").Replace(",,", "").Split(",")
                        For Each r As String In str_values
                            r.Replace("([{comma}])", ",")
                        Next
                        ' A blank row is added and then filled through the last-row index, so its
                        ' cells start as DBNull until each Item is written.
                        .Rows.Add
                        With .Rows(.Rows.Count - 1)
                            For j As Integer = 0 To str_columns.Length - 1
                                ' Fields are read at the same position as the type codes; a record
                                ' with fewer fields than columns throws IndexOutOfRangeException
                                ' here.
                                s = str_values(j)
                                Select Case UCase(str_columns(j))
                                    Case "S"
                                        ' String cells are stored untrimmed, with the comma
                                        ' placeholder turned back into a comma.
                                        .Item(j) = s.Replace("([{comma}])", ",")
                                    Case "L"
                                        s = Trim(s)
                                        ' A leading minus is stripped and the sign reapplied after
                                        ' parsing. The "0" prefix makes an empty field parse as 0
                                        ' through Val, which also stops at the first non-numeric
                                        ' character. Example: "-42" becomes "42", Val("042") is
                                        ' 42, and -42 is stored.
                                        If Mid(s, 1, 1) = "-" Then s = s.Replace("-", "") : l = -Val("0" & s) Else l = Val("0" & s)
                                        .Item(j) = l
                                    Case "F"
                                        s = Trim(s.Replace("([{comma}])", ","))
                                        ' Val only accepts a period as the decimal separator, so
                                        ' commas become periods. Example: "-3,5" loses its minus,
                                        ' becomes "3.5", Val("03.5") gives 3.5, and the Single
                                        ' -3.5 is stored.
                                        If Mid(s, 1, 1) = "-" Then s = s.Replace("-", "") : s = s.Replace(",", ".") : n = -Val("0" & s) Else s = s.Replace(",", ".") : n = Val("0" & s)
                                        .Item(j) = n
                                    Case "D"
                                        s = Trim(s)
                                        ' Year, month and day are read from fixed positions 1-4,
                                        ' 6-7 and 9-10, so the field must follow a yyyy-MM-dd
                                        ' layout with single-character separators. An unparsable
                                        ' part gives 0 from Val, and a zero year, month or day
                                        ' makes the Date constructor throw
                                        ' ArgumentOutOfRangeException.
                                        d = New Date(Val(Mid(s, 1, 4)), Val(Mid(s, 6, 2)), Val(Mid(s, 9, 2)))
                                        .Item(j) = d
                                    Case "T"
                                        s = Trim(s)
                                        ' The same fixed-position reading extends to hour, minute
                                        ' and second at 12-13, 15-16 and 18-19, matching a
                                        ' yyyy-MM-dd HH:mm:ss layout; the resulting Date has
                                        ' DateTimeKind.Unspecified.
                                        dHour = New Date(Val(Mid(s, 1, 4)), Val(Mid(s, 6, 2)), Val(Mid(s, 9, 2)), Val(Mid(s, 12, 2)), Val(Mid(s, 15, 2)), Val(Mid(s, 18, 2)))
                                        .Item(j) = dHour
                                    Case "B"
                                        s = Trim(s)
                                        ' Only "1" or "true" in any letter case counts as True;
                                        ' anything else, including an empty field, gives False.
                                        b = (s = "1") Or (UCase(s) = "TRUE")
                                        .Item(j) = b
                                End Select
                            Next
                        End With
                    Next
                End If
            End If
        End With
        Return t
    End Function

    ''' <summary>
    ''' Returns True unless the single checkresult cell is exactly "invalid". A reply that parses to
    ''' no rows makes Rows(0) throw IndexOutOfRangeException instead of returning a value.
    ''' </summary>
    Public Function DB_ValidateNewUserName(UserNameToValidate As String) As Boolean
        Dim requestParameters As New Dictionary(Of String, String) From {
                    {"cmd", "checkusername"},
                    {"username", UserNameToValidate}
                    }
        ' A new HttpClient is created and disposed per call. Send blocks the calling thread until
        ' the response arrives, and .Result below blocks again until the body text is read.
        Using client As New HttpClient()
            Using request As New HttpRequestMessage(HttpMethod.Post, SettingsProvider.ServerAddress & "/api/retrieve.aspx")
                request.Content = New FormUrlEncodedContent(requestParameters)
                Using response As HttpResponseMessage = client.Send(request)
                    ' The comparison is evaluated before the nested Using blocks dispose the
                    ' table, response, request and client.
                    Using TableReturn As DataTable = DataProvider.ParseResults("username", response.Content.ReadAsStringAsync.Result, "S", "checkresult")
                        Return (TableReturn.Rows(0).Item(0) <> "invalid")
                    End Using
                End Using
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Country names come back in the UI language sent as languagecode; the first of the seven
    ''' fields is parsed as a Long ID and the rest stay strings.
    ''' </summary>
    Public Function DB_RetrieveCountries() As DataTable
        Dim requestParameters As New Dictionary(Of String, String) From {
                    {"cmd", "countrylist"},
                    {"languagecode", Bribetro.SettingsProvider.UiLanguage}
                    }
        Using client As New HttpClient()
            Using request As New HttpRequestMessage(HttpMethod.Post, SettingsProvider.ServerAddress & "/api/retrieve.aspx")
                request.Content = New FormUrlEncodedContent(requestParameters)
                Using response As HttpResponseMessage = client.Send(request)
                    Return DataProvider.ParseResults("countries", response.Content.ReadAsStringAsync.Result, "L,S,S,S,S,S,S", "CountryID,CountryCode_3Digit,CountryCode_3Char,CountryCode_2Char,EnglishName,NativeName,NameInSelectedLanguage")
                End Using
            End Using
        End Using
    End Function
    ''' <summary>
    ''' The CountryID filter is sent as its decimal text, and each returned row carries its own
    ''' CountryID alongside the province ID and name.
    ''' </summary>
    Public Function DB_RetrieveProvinces(CountryID As Long) As DataTable
        Dim requestParameters As New Dictionary(Of String, String) From {
                    {"cmd", "provincelist"},
                    {"countryid", CountryID.ToString},
                    {"languagecode", Bribetro.SettingsProvider.UiLanguage}
                    }
        Using client As New HttpClient()
            Using request As New HttpRequestMessage(HttpMethod.Post, SettingsProvider.ServerAddress & "/api/retrieve.aspx")
                request.Content = New FormUrlEncodedContent(requestParameters)
                Using response As HttpResponseMessage = client.Send(request)
                    Return DataProvider.ParseResults("provinces", response.Content.ReadAsStringAsync.Result, "L,L,S", "StateProvinceID,CountryID,StateProvinceName")
                End Using
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Declared without an As clause, so callers receive the DataTable typed as Object; each row
    ''' links to its province through StateProvinceID.
    ''' </summary>
    Public Function DB_RetrieveCities(ProvinceID As Long)
        Dim requestParameters As New Dictionary(Of String, String) From {
                    {"cmd", "citylist"},
                    {"provinceid", ProvinceID.ToString},
                    {"languagecode", Bribetro.SettingsProvider.UiLanguage}
                    }
        Using client As New HttpClient()
            Using request As New HttpRequestMessage(HttpMethod.Post, SettingsProvider.ServerAddress & "/api/retrieve.aspx")
                request.Content = New FormUrlEncodedContent(requestParameters)
                Using response As HttpResponseMessage = client.Send(request)
                    Return DataProvider.ParseResults("cities", response.Content.ReadAsStringAsync.Result, "L,L,S", "CityDistrictID,StateProvinceID,CityDistrictName")
                End Using
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Uses the same request shape as the province and city lookups, keyed by cityid; each school
    ''' row carries its CityDistrictID.
    ''' </summary>
    Public Function DB_RetrieveSchools(CityID As Long) As DataTable
        Dim requestParameters As New Dictionary(Of String, String) From {
                    {"cmd", "schoollist"},
                    {"cityid", CityID.ToString},
                    {"languagecode", Bribetro.SettingsProvider.UiLanguage}
                    }
        Using client As New HttpClient()
            Using request As New HttpRequestMessage(HttpMethod.Post, SettingsProvider.ServerAddress & "/api/retrieve.aspx")
                request.Content = New FormUrlEncodedContent(requestParameters)
                Using response As HttpResponseMessage = client.Send(request)
                    Return DataProvider.ParseResults("schools", response.Content.ReadAsStringAsync.Result, "L,L,S", "SchoolID,CityDistrictID,SchoolName")
                End Using
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Sends the credentials and module name in the form body and returns the account row. Columns
    ''' 2, 3 and 4 of this schema (PUID, LoginName, LoginPass) are the positions later calls read
    ''' from TheCode.UserInfo.
    ''' </summary>
    Public Function DB_RetrieveLoginResult(UsrName As String, UsrPass As String, ModuleName As String) As DataTable
        Dim requestParameters As New Dictionary(Of String, String) From {
                    {"cmd", "login"}, {"username", UsrName}, {"password", UsrPass}, {"product", ModuleName}
                    }
        Using client As New HttpClient()
            Using request As New HttpRequestMessage(HttpMethod.Post, SettingsProvider.ServerAddress & "/api/retrieve.aspx")
                request.Content = New FormUrlEncodedContent(requestParameters)
                Using response As HttpResponseMessage = client.Send(request)
                    ' The 22 type codes and 22 headers must stay in the server's field order.
                    ' Grade and PIN are Longs, IsActive is a Boolean, and CreationDateGMT is
                    ' parsed as a date-time from fixed character positions.
                    Return DataProvider.ParseResults("userinfo", response.Content.ReadAsStringAsync.Result,
                                                        "S,S,L,S,S,S,S,S,S,S,S,S,S,L,S,L,S,S,S,B,T,S",
                                                        "ExitCode,ExitMessage,PUID,LoginName,LoginPass,CountryName,StateProvince,CityDistrictName,TimeZone,NameSurname,NickName,EducationStatus,SchoolName,Grade,Class,PIN,Languages,PhoneNumber,MailAddress,IsActive,CreationDateGMT,UserFlags")
                End Using
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Stats are requested per content language. Completion and Success are parsed as Single, the
    ''' three History fields stay raw strings, and the other 29 fields are Longs.
    ''' </summary>
    Public Function DB_RetrieveUserStats(UsrName As String, UsrPass As String, ModuleName As String, CntLanguage As String) As DataTable
        Dim requestParameters As New Dictionary(Of String, String) From {
                    {"cmd", "userstats"}, {"username", UsrName}, {"password", UsrPass}, {"product", ModuleName}, {"contentlanguage", CntLanguage}
                    }
        Using client As New HttpClient()
            Using request As New HttpRequestMessage(HttpMethod.Post, SettingsProvider.ServerAddress & "/api/retrieve.aspx")
                request.Content = New FormUrlEncodedContent(requestParameters)
                Using response As HttpResponseMessage = client.Send(request)
                    Return DataProvider.ParseResults("userstats", response.Content.ReadAsStringAsync.Result,
                                                        "L,L,L,L,L,L,L,L,L,L,L,L,L,L,L,L,L,L,L,L,L,L,L,L,F,L,L,F,L,L,L,S,S,S",
                                                        "UserCountWorld,UserCountCountry,UserCountStateProvince,UserCountCityDistrict,UserCountClass,UserCountAge,UserCountSchool,UserRankWorld,UserRankCountry,UserRankStateProvince,UserRankCityDistrict,UserRankClass,UserRankAge,UserRankSchool,ReadingBefore,ReadingNow,EfectiveBefore,EffectiveNow,AttentionBefore,AttentionNow,FocusBefore,FocusNow,CompletedStages,StageCount,Completion,AchievedStars,StarsCount,Success,AchievedBadges,BadgeCount,TotalScore,EffectiveHistory,AttentionHistory,FocusHistory")
                End Using
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Credentials come from TheCode.UserInfo's first row at indexes 3 and 4. This reply and the
    ''' section reply share the same table name and schema.
    ''' </summary>
    Public Function DB_RetrieveUserStages() As DataTable
        Dim requestParameters As New Dictionary(Of String, String) From {
                    {"cmd", "getuserstages"}, {"username", TheCode.UserInfo.Rows(0).Item(3)}, {"password", TheCode.UserInfo.Rows(0).Item(4)}, {"storylanguage", SettingsProvider.ContentLanguage}, {"productcode", TheCode.Running}
                    }
        Using client As New HttpClient()
            Using request As New HttpRequestMessage(HttpMethod.Post, SettingsProvider.ServerAddress & "/api/retrieve.aspx")
                request.Content = New FormUrlEncodedContent(requestParameters)
                Using response As HttpResponseMessage = client.Send(request)
                    Return DataProvider.ParseResults("userstats", response.Content.ReadAsStringAsync.Result,
                                                        "L,L,L,L,L", "StageNo,CompletedSections,SessionCount,AchievedStars,StarsCount")
                End Using
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Same as DB_RetrieveUserStages except for the command and the added stageno field, which
    ''' takes TheCode.CurrentStage and sends it as text.
    ''' </summary>
    Public Function DB_RetrieveUserSections() As DataTable
        Dim requestParameters As New Dictionary(Of String, String) From {
                    {"cmd", "getusersections"}, {"username", TheCode.UserInfo.Rows(0).Item(3)}, {"password", TheCode.UserInfo.Rows(0).Item(4)},
                    {"storylanguage", SettingsProvider.ContentLanguage}, {"productcode", TheCode.Running}, {"stageno", TheCode.CurrentStage}
                    }
        Using client As New HttpClient()
            Using request As New HttpRequestMessage(HttpMethod.Post, SettingsProvider.ServerAddress & "/api/retrieve.aspx")
                request.Content = New FormUrlEncodedContent(requestParameters)
                Using response As HttpResponseMessage = client.Send(request)
                    Return DataProvider.ParseResults("userstats", response.Content.ReadAsStringAsync.Result,
                                                        "L,L,L,L,L", "StageNo,CompletedSections,SessionCount,AchievedStars,StarsCount")
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns the next story for the current product and content language. The schema carries ten
    ''' proposition strings, ten Boolean responses, a Boolean IsPublished, a Date for DateEntered,
    ''' and four Long counters at the end.
    ''' </summary>
    Public Function DB_RetrieveNextStory() As DataTable
        Dim requestParameters As New Dictionary(Of String, String) From {
                    {"cmd", "nextstory"}, {"username", TheCode.UserInfo.Rows(0).Item(3)}, {"password", TheCode.UserInfo.Rows(0).Item(4)},
                    {"productcode", TheCode.Running}, {"storylanguage", SettingsProvider.ContentLanguage}
                    }
        Using client As New HttpClient()
            Using request As New HttpRequestMessage(HttpMethod.Post, SettingsProvider.ServerAddress & "/api/retrieve.aspx")
                request.Content = New FormUrlEncodedContent(requestParameters)
                Using response As HttpResponseMessage = client.Send(request)
                    Return DataProvider.ParseResults("story", response.Content.ReadAsStringAsync.Result,
                                                        "L,L,L,S,S,S,S,B,D,L,S,S,S,S,S,S,S,S,S,S,S,S,S,S,S,B,B,B,B,B,B,B,B,B,B,L,L,L,L",
                                                        "PUID,StoID,StoryId,LngCode,sto_Package,TranslatedFrom,sto_Genre,IsPublished,DateEntered,sto_WordCount,sto_Publisher,sto_Writer,sto_BookName,sto_Caption,sto_Story,sto_Propositon_0,sto_Propositon_1,sto_Proposition_2,sto_Proposition_3,sto_Proposition_4,sto_Proposition_5,sto_Proposition_6,sto_Proposition_7,sto_Proposition_8,sto_Proposition_9,sto_Response_0,sto_Response_1,sto_Response_2,sto_Response_3,sto_Response_4,sto_Response_5,sto_Response_6,sto_Response_7,sto_Response_8,sto_Response_9,Readcount,ReadingGoalMS,QuizGoalMS,TotalReadsUpToNow")
                End Using
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Posts one performance record. Every metric arrives as a string and is sent after the
    ''' adjustments below, with stage and section taken from TheCode's current values when the
    ''' optional arguments stay at "-1".
    ''' </summary>
    Public Function DB_RetrievePostPerformance(db_performancedurationms As String, db_answersdurationms As String, db_readingwpmgoal As String, db_readingwpm As String, db_readingwpmassumption As String, db_readingcomprehension As String, db_readingstoryid As String, db_readinggivenanswers As String, db_poppingtotalobjects As String, db_poppingdifferentobjects As String, db_popinterval As String, db_gamingachievedlevel As String, db_gamingaskedobjects As String, db_gamingfailurecount As String, db_gaminginitiallives As String, db_gamingliveswon As String, db_gamingliveslost As String, db_gamingbestfindingms As String, db_gamingworstfindingms As String, db_gamingavgfindingms As String, db_gamingcombocount As String, db_gaminglongestcombolength As String, db_gamingshortestcombolength As String, db_gamingavgcombolength As String, db_gamelog As String, db_attentionindex As String, db_focusindex As String, db_performancescore As String, db_performancetimegoal As String, db_answeringtimegoal As String, Optional db_StageNo As String = "-1", Optional db_SectionNo As String = "-1") As DataTable
        ' The game log is kept only when TheCode is at stage 0, section 2, whatever db_StageNo or
        ' db_SectionNo say; otherwise an empty gamelog is sent.
        If TheCode.CurrentStage <> 0 Or TheCode.CurrentSection <> 2 Then db_gamelog = ""
        ' Each NUL character (Chr(0)) in a metric is replaced with the digit 0 before posting; a
        ' Nothing argument throws NullReferenceException at its Replace call.
        db_performancedurationms = db_performancedurationms.Replace(Chr(0), "0")
        db_answersdurationms = db_answersdurationms.Replace(Chr(0), "0")
        db_readingwpmgoal = db_readingwpmgoal.Replace(Chr(0), "0")
        db_readingwpm = db_readingwpm.Replace(Chr(0), "0")
        db_readingwpmassumption = db_readingwpmassumption.Replace(Chr(0), "0")
        db_readingcomprehension = db_readingcomprehension.Replace(Chr(0), "0")
        db_readingstoryid = db_readingstoryid.Replace(Chr(0), "0")
        db_readinggivenanswers = db_readinggivenanswers.Replace(Chr(0), "0")
        db_poppingtotalobjects = db_poppingtotalobjects.Replace(Chr(0), "0")
        db_poppingdifferentobjects = db_poppingdifferentobjects.Replace(Chr(0), "0")
        db_popinterval = db_popinterval.Replace(Chr(0), "0")
        db_gamingachievedlevel = db_gamingachievedlevel.Replace(Chr(0), "0")
        db_gamingaskedobjects = db_gamingaskedobjects.Replace(Chr(0), "0")
        db_gamingfailurecount = db_gamingfailurecount.Replace(Chr(0), "0")
        db_gaminginitiallives = db_gaminginitiallives.Replace(Chr(0), "0")
        db_gamingliveswon = db_gamingliveswon.Replace(Chr(0), "0")
        db_gamingliveslost = db_gamingliveslost.Replace(Chr(0), "0")
        db_gamingbestfindingms = db_gamingbestfindingms.Replace(Chr(0), "0")
        db_gamingworstfindingms = db_gamingworstfindingms.Replace(Chr(0), "0")
        db_gamingavgfindingms = db_gamingavgfindingms.Replace(Chr(0), "0")
        db_gamingcombocount = db_gamingcombocount.Replace(Chr(0), "0")
        db_gaminglongestcombolength = db_gaminglongestcombolength.Replace(Chr(0), "0")
        db_gamingshortestcombolength = db_gamingshortestcombolength.Replace(Chr(0), "0")
        db_gamingavgcombolength = db_gamingavgcombolength.Replace(Chr(0), "0")
        db_gamelog = db_gamelog.Replace(Chr(0), "0")
        db_attentionindex = db_attentionindex.Replace(Chr(0), "0")
        db_focusindex = db_focusindex.Replace(Chr(0), "0")
        db_performancescore = db_performancescore.Replace(Chr(0), "0")
        db_performancetimegoal = db_performancetimegoal.Replace(Chr(0), "0")
        db_answeringtimegoal = db_answeringtimegoal.Replace(Chr(0), "0")

        Dim CurrentStage As String
        ' The "-1" default selects TheCode.CurrentStage; any other text, including an empty
        ' string, is sent as given. Example: a call without db_StageNo while CurrentStage is 3
        ' sends stageno "3".
        If db_StageNo = "-1" Then CurrentStage = TheCode.CurrentStage.ToString.Replace(Chr(0), "0") Else CurrentStage = db_StageNo
        Dim CurrentSection As String
        ' The section number follows the same rule, falling back to TheCode.CurrentSection.
        If db_SectionNo = "-1" Then CurrentSection = TheCode.CurrentSection.ToString.Replace(Chr(0), "0") Else CurrentSection = db_SectionNo


        ' This command expects the credentials under the loginname and loginpass keys rather than
        ' username and password, again taken from UserInfo columns 3 and 4.
        Dim requestParameters = New Dictionary(Of String, String) From {{"cmd", "postperformance"},
                                                                        {"productcode", TheCode.Running},
                                                                        {"loginname", TheCode.UserInfo.Rows(0).Item(3)},
                                                                        {"loginpass", TheCode.UserInfo.Rows(0).Item(4)},
                                                                        {"storylanguage", SettingsProvider.ContentLanguage},
                                                                        {"stageno", CurrentStage},
                                                                        {"sectionno", CurrentSection},
                                                                        {"performancedurationms", db_performancedurationms},
                                                                        {"answersdurationms", db_answersdurationms},
                                                                        {"readingwpmgoal", db_readingwpmgoal},
                                                                        {"readingwpm", db_readingwpm},
                                                                        {"readingwpmassumption", db_readingwpmassumption},
                                                                        {"readingcomprehension", db_readingcomprehension},
                                                                        {"readingstoryid", db_readingstoryid},
                                                                        {"readinggivenanswers", db_readinggivenanswers},
                                                                        {"poppingtotalobjects", db_poppingtotalobjects},
                                                                        {"poppingdifferentobjects", db_poppingdifferentobjects},
                                                                        {"popinterval", db_popinterval},
                                                                        {"gamingachievedlevel", db_gamingachievedlevel},
                                                                        {"gamingaskedobjects", db_gamingaskedobjects},
                                                                        {"gamingfailurecount", db_gamingfailurecount},
                                                                        {"gaminginitiallives", db_gaminginitiallives},
                                                                        {"gamingliveswon", db_gamingliveswon},
                                                                        {"gamingliveslost", db_gamingliveslost},
                                                                        {"gamingbestfindingms", db_gamingbestfindingms},
                                                                        {"gamingworstfindingms", db_gamingworstfindingms},
                                                                        {"gamingavgfindingms", db_gamingavgfindingms},
                                                                        {"gamingcombocount", db_gamingcombocount},
                                                                        {"gaminglongestcombolength", db_gaminglongestcombolength},
                                                                        {"gamingshortestcombolength", db_gamingshortestcombolength},
                                                                        {"gamingavgcombolength", db_gamingavgcombolength},
                                                                        {"gamelog", db_gamelog},
                                                                        {"attentionindex", db_attentionindex},
                                                                        {"focusindex", db_focusindex},
                                                                        {"performancescore", db_performancescore},
                                                                        {"performancetimegoal", db_performancetimegoal},
                                                                        {"answeringtimegoal", db_answeringtimegoal}
                                                                        }
        Using client As New HttpClient()
            Using request As New HttpRequestMessage(HttpMethod.Post, SettingsProvider.ServerAddress & "/api/retrieve.aspx")
                request.Content = New FormUrlEncodedContent(requestParameters)
                Using response As HttpResponseMessage = client.Send(request)
                    ' The reply is parsed as a two-string Result/ResultMessage table, which is
                    ' returned undisposed to the caller.
                    Dim TableReturn As DataTable = DataProvider.ParseResults("performancepost", response.Content.ReadAsStringAsync.Result,
                                                                                 "S,S",
                                                                                 "Result,ResultMessage")
                    Return TableReturn
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns the first cell of a one-column reply as a String; a reply without the table markers
    ''' has no rows, so Rows(0) throws rather than returning a default.
    ''' </summary>
    Public Function DB_GetGlobalSetting(SettingName As String) As String
        Dim requestParameters As New Dictionary(Of String, String) From {
                    {"cmd", "getsetting"}, {"settingname", SettingName}
                    }
        Using client As New HttpClient()
            Using request As New HttpRequestMessage(HttpMethod.Post, SettingsProvider.ServerAddress & "/api/retrieve.aspx")
                request.Content = New FormUrlEncodedContent(requestParameters)
                Using response As HttpResponseMessage = client.Send(request)
                    Using TableReturn As DataTable = DataProvider.ParseResults("username", response.Content.ReadAsStringAsync.Result, "S", "checkresult")
                        Return TableReturn.Rows(0).Item(0)
                    End Using
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Posts the license key with the current user's credentials and product code, and returns the
    ''' server's first result cell as text.
    ''' </summary>
    Public Function DB_RetrieveLicenseActivator(LicenseKey As String) As String
        Dim TheReturn As String = ""
        Dim requestParameters As New Dictionary(Of String, String) From {
                    {"cmd", "activatelicense"}, {"username", TheCode.UserInfo.Rows(0).Item(3)}, {"password", TheCode.UserInfo.Rows(0).Item(4)},
                    {"productcode", TheCode.Running}, {"licensekey", LicenseKey}
                    }
        Using client As New HttpClient()
            Using request As New HttpRequestMessage(HttpMethod.Post, SettingsProvider.ServerAddress & "/api/retrieve.aspx")
                request.Content = New FormUrlEncodedContent(requestParameters)
                Using response As HttpResponseMessage = client.Send(request)
                    Using TableReturn As DataTable = DataProvider.ParseResults("story", response.Content.ReadAsStringAsync.Result, "S", "Result")
                        Return TableReturn.Rows(0).Item(0)
                    End Using
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The game number comes from TheCode.CurrentGameNo. Each ranking row holds rank class, user
    ''' and location strings plus Long PUID, rank, grade, level and score values.
    ''' </summary>
    Public Function DB_RetrieveGameRankings() As DataTable
        Dim requestParameters As New Dictionary(Of String, String) From {
                    {"cmd", "getgameranks"}, {"loginname", TheCode.UserInfo.Rows(0).Item(3)}, {"loginpass", TheCode.UserInfo.Rows(0).Item(4)}, {"gameno", TheCode.CurrentGameNo}
                    }
        Using client As New HttpClient()
            Using request As New HttpRequestMessage(HttpMethod.Post, SettingsProvider.ServerAddress & "/api/retrieve.aspx")
                request.Content = New FormUrlEncodedContent(requestParameters)
                Using response As HttpResponseMessage = client.Send(request)
                    Return DataProvider.ParseResults("gameranks", response.Content.ReadAsStringAsync.Result,
                                                         "S,L,L,S,S,S,S,S,L,S,L,L",
                                                         "RankClass,PUID,UserRank,NickName,CountryName,StateName,CityName,SchoolName,Grade,Class,GameLevel,GameScore")
                End Using
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Looks up a certificate date for a stage and section by PUID (UserInfo column 2) and returns
    ''' it as the string the server sent, without date parsing. The Integer stage and section are
    ''' converted to text for the String dictionary.
    ''' </summary>
    Public Function DB_RetrieveCertDate(StageNo As Integer, SectionNo As Integer) As String
        Dim requestParameters As New Dictionary(Of String, String) From {
                    {"cmd", "certdate"}, {"puid", TheCode.UserInfo.Rows(0).Item(2)}, {"stage", StageNo}, {"section", SectionNo}, {"product", TheCode.Running},
                    {"contentlanguage", SettingsProvider.ContentLanguage}
                    }
        Using client As New HttpClient()
            Using request As New HttpRequestMessage(HttpMethod.Post, SettingsProvider.ServerAddress & "/api/retrieve.aspx")
                request.Content = New FormUrlEncodedContent(requestParameters)
                Using response As HttpResponseMessage = client.Send(request)
                    Dim loOUT = DataProvider.ParseResults("gameranks", response.Content.ReadAsStringAsync.Result,
                                                         "S",
                                                         "CertDate")
                    Return CStr(loOUT.Rows(0).Item(0))
                End Using
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Fetches translated messages keyed by MessageID and LanguageCode. No user or language
    ''' parameter is sent, so the table holds whichever languages the server returns.
    ''' </summary>
    Public Function DB_RetrieveDictionary() As DataTable
        Dim requestParameters As New Dictionary(Of String, String) From {
                    {"cmd", "dictionary"}
                    }
        Using client As New HttpClient()
            Using request As New HttpRequestMessage(HttpMethod.Post, SettingsProvider.ServerAddress & "/api/retrieve.aspx")
                request.Content = New FormUrlEncodedContent(requestParameters)
                Using response As HttpResponseMessage = client.Send(request)
                    Return DataProvider.ParseResults("dictionary", response.Content.ReadAsStringAsync.Result,
                                                        "L,S,S",
                                                        "MessageID,LanguageCode,TranslatedMessage")
                End Using
            End Using
        End Using
    End Function
End Module
