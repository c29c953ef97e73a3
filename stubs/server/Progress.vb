' Progress: the posted results and everything derived from them (stages, sections, stars,
' statistics, game rankings, certificate dates) and the stories for the reading sections.
Public Module Progress

    ''' <summary>The postperformance fields after stageno and sectionno, in the order the client sends them.</summary>
    Public ReadOnly PostFields As String() = {"performancedurationms", "answersdurationms", "readingwpmgoal", "readingwpm",
        "readingwpmassumption", "readingcomprehension", "readingstoryid", "readinggivenanswers", "poppingtotalobjects",
        "poppingdifferentobjects", "popinterval", "gamingachievedlevel", "gamingaskedobjects", "gamingfailurecount",
        "gaminginitiallives", "gamingliveswon", "gamingliveslost", "gamingbestfindingms", "gamingworstfindingms",
        "gamingavgfindingms", "gamingcombocount", "gaminglongestcombolength", "gamingshortestcombolength",
        "gamingavgcombolength", "gamelog", "attentionindex", "focusindex", "performancescore", "performancetimegoal",
        "answeringtimegoal"}
    Private ReadOnly PostHeader As String() = {"time", "puid", "loginname", "productcode", "storylanguage", "stageno", "sectionno"}.Concat(PostFields).ToArray

    Private ReadOnly BadgeStages As Integer() = {7, 14, 21, 28}
    Private ReadOnly ReadingSections As Integer() = {1, 4, 5, 6, 7, 8}
    Private ReadOnly Places As String() = {"world", "country", "state", "city", "school", "class"}
    Private ReadOnly Periods As String() = {"day", "week", "month", "all"}
    Private ReadOnly PeriodDays As Integer() = {1, 7, 30, 0}

    ' Every post, oldest first, each as field name -> value.
    Private Posts As New List(Of Dictionary(Of String, String))
    ' Per product, per stage: the stage's sections (course.tsv).
    Private Course As New Dictionary(Of String, SortedDictionary(Of Integer, Integer()))
    ' stories.tsv: StoID, StoryId, LngCode, Package, TranslatedFrom, Genre, IsPublished, DateEntered, Publisher,
    ' Writer, BookName, Caption, Story, 10 statements, 10 answers (T/F), ReadingGoalMS, QuizGoalMS.
    Private Stories As List(Of String())

    Private ReadOnly Property PostsFile As String
        Get
            Return Path.Combine(StateFolder, "posts.tsv")
        End Get
    End Property

    Public ReadOnly Property Products As ICollection(Of String)
        Get
            Return Course.Keys
        End Get
    End Property

    Public Sub Load()
        For Each Row In ReadTsv(Path.Combine(DataFolder, "course.tsv"))
            If Not Course.ContainsKey(Row(0)) Then Course(Row(0)) = New SortedDictionary(Of Integer, Integer())
            Course(Row(0))(CInt(Row(1))) = Row(2).Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(s) CInt(s)).ToArray
        Next
        Stories = ReadTsv(Path.Combine(DataFolder, "stories.tsv"))
        For Each Row In ReadTsv(PostsFile)
            Dim Post As New Dictionary(Of String, String)
            For i = 0 To PostHeader.Length - 1
                Post(PostHeader(i)) = If(i < Row.Length, Row(i), "")
            Next
            Posts.Add(Post)
        Next
    End Sub

    Private Function V(Post As Dictionary(Of String, String), Field As String) As Double
        Return Num(Post(Field))
    End Function

    Private Function PostTime(Post As Dictionary(Of String, String)) As Date
        Return Date.ParseExact(Post("time"), "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The stars a post earned, or -1 when its mandatory objective failed (rules.md): a game
    ''' needs level 6, then a star per level from 7 to 10 and one for a combo of 10 or more; an
    ''' exercise needs N/4 found; a reading needs 5 correct answers.
    ''' </summary>
    Public Function Stars(Post As Dictionary(Of String, String)) As Integer
        Dim Section = CInt(V(Post, "sectionno"))
        If Section = 9 OrElse (Section >= 91 AndAlso Section <= 94) Then
            Dim Level = V(Post, "gamingachievedlevel")
            If Level < 6 Then Return -1
            Return CInt(Math.Min(4, Level - 6)) + If(V(Post, "gaminglongestcombolength") >= 10, 1, 0)
        ElseIf Section = 2 OrElse Section = 3 Then
            Dim N = V(Post, "poppingdifferentobjects")
            Dim Found = V(Post, "gamingaskedobjects")
            If Found < N / 4 Then Return -1
            Return {Found >= N / 4 * 2, Found >= N / 4 * 3, Found >= N, V(Post, "gamingfailurecount") = 0,
                    V(Post, "answersdurationms") <= V(Post, "answeringtimegoal")}.Count(Function(b) b)
        ElseIf ReadingSections.Contains(Section) Then
            Dim Correct = V(Post, "readingcomprehension") / 10
            If Correct < 5 Then Return -1
            Return {V(Post, "performancedurationms") <= V(Post, "performancetimegoal"),
                    V(Post, "answersdurationms") <= V(Post, "answeringtimegoal"),
                    Correct >= 6, Correct >= 8, Correct >= 10}.Count(Function(b) b)
        End If
        Return -1
    End Function

    Private Function UserPosts(User As String(), Product As String, Language As String) As List(Of Dictionary(Of String, String))
        Return Posts.Where(Function(p) p("puid") = User(U.PUID) AndAlso Same(p("productcode"), Product) AndAlso Same(p("storylanguage"), Language)).ToList
    End Function

    ''' <summary>A section's sessions (posts that passed its mandatory objective) and its best stars.</summary>
    Private Function SectionResult(MyPosts As List(Of Dictionary(Of String, String)), Stage As Integer, Section As Integer) As Integer()
        Dim Passed = MyPosts.Where(Function(p) CInt(V(p, "stageno")) = Stage AndAlso CInt(V(p, "sectionno")) = Section).
                             Select(AddressOf Stars).Where(Function(s) s >= 0).ToList
        Return {Passed.Count, If(Passed.Count = 0, 0, Passed.Max)}
    End Function

    ''' <summary>Per stage: StageNo, CompletedSections, SectionCount, SessionCount, AchievedStars, StarsCount.</summary>
    Private Function StageRows(MyPosts As List(Of Dictionary(Of String, String)), Product As String) As List(Of Integer())
        Dim Rows As New List(Of Integer())
        If Not Course.ContainsKey(Product) Then Return Rows
        For Each Stage In Course(Product)
            Dim Results = Stage.Value.Select(Function(s) SectionResult(MyPosts, Stage.Key, s)).ToList
            Rows.Add({Stage.Key, Results.Where(Function(r) r(0) > 0).Count, Stage.Value.Length, Results.Sum(Function(r) r(0)),
                      Results.Sum(Function(r) r(1)), 5 * Stage.Value.Length})
        Next
        Return Rows
    End Function

    Public Function PostPerformance(Form As Dictionary(Of String, String)) As String
        Dim User = FindUser(Arg(Form, "loginname"), Arg(Form, "loginpass"))
        If User Is Nothing Then Return Reply1("error", "unknown user")
        Dim Post As New Dictionary(Of String, String) From {{"time", Text(Date.UtcNow)}, {"puid", User(U.PUID)}, {"loginname", User(U.LoginName)}}
        For Each Field In PostHeader.Skip(3)
            Post(Field) = Arg(Form, Field)
        Next
        Posts.Add(Post)
        AppendTsv(PostsFile, PostHeader, PostHeader.Select(Function(f) Post(f)))
        Return Reply1("ok", "stored")
    End Function

    Public Function GetUserStages(Form As Dictionary(Of String, String)) As String
        Dim User = FindUser(Arg(Form, "username"), Arg(Form, "password"))
        If User Is Nothing Then Return ""
        Dim Product = Arg(Form, "productcode")
        Dim Rows = StageRows(UserPosts(User, Product, Arg(Form, "storylanguage")), Product)
        Return Reply(Rows.Select(Function(r) New Object() {r(0), r(1), r(2), r(4), r(5)}))
    End Function

    Public Function GetUserSections(Form As Dictionary(Of String, String)) As String
        Dim User = FindUser(Arg(Form, "username"), Arg(Form, "password"))
        Dim Product = Arg(Form, "productcode")
        Dim Stage = CInt(Num(Arg(Form, "stageno")))
        If User Is Nothing OrElse Not Course.ContainsKey(Product) OrElse Not Course(Product).ContainsKey(Stage) Then Return ""
        Dim MyPosts = UserPosts(User, Product, Arg(Form, "storylanguage"))
        Dim Rows As New List(Of Object())
        For Each Section In Course(Product)(Stage)
            Dim r = SectionResult(MyPosts, Stage, Section)
            Rows.Add({Section, If(r(0) > 0, 1, 0), r(0), r(1), 5})
        Next
        Return Reply(Rows)
    End Function

    ' Whether Other belongs to Me's place: world, country, state, city, school or class.
    Private Function InPlace(Asker As String(), Other As String(), Place As String) As Boolean
        Select Case Place
            Case "world" : Return True
            Case "country" : Return Same(Asker(U.CountryName), Other(U.CountryName))
            Case "state" : Return InPlace(Asker, Other, "country") AndAlso Same(Asker(U.StateProvince), Other(U.StateProvince))
            Case "city" : Return InPlace(Asker, Other, "state") AndAlso Same(Asker(U.CityDistrictName), Other(U.CityDistrictName))
            Case "school" : Return InPlace(Asker, Other, "city") AndAlso Same(Asker(U.SchoolName), Other(U.SchoolName))
            Case "class" : Return InPlace(Asker, Other, "school") AndAlso Same(Asker(U.Grade), Other(U.Grade)) AndAlso Same(Asker(U.Class), Other(U.Class))
        End Select
        Return False
    End Function

    ''' <summary>
    ''' The dashboard's 34 columns for a product and content language: user counts and ranks by
    ''' total score (world, country, state, city, class, age group = users of this product, school),
    ''' first and latest reading speed, effective reading, attention and focus, stages, stars,
    ''' badges, total score and the three histories.
    ''' </summary>
    Public Function UserStats(Form As Dictionary(Of String, String)) As String
        Dim User = FindUser(Arg(Form, "username"), Arg(Form, "password"))
        If User Is Nothing Then Return ""
        Dim Product = Arg(Form, "product")
        Dim Language = Arg(Form, "contentlanguage")
        Dim Scores = Posts.Where(Function(p) Same(p("productcode"), Product) AndAlso Same(p("storylanguage"), Language)).
                           GroupBy(Function(p) p("puid")).ToDictionary(Function(g) g.Key, Function(g) g.Sum(Function(p) V(p, "performancescore")))
        Dim Score = Function(x As String()) If(Scores.ContainsKey(x(U.PUID)), Scores(x(U.PUID)), 0.0)
        Dim AgeGroup = Posts.Where(Function(p) Same(p("productcode"), Product)).Select(Function(p) p("puid")).Concat({User(U.PUID)}).ToList
        Dim Groups = {Users,
                      Users.Where(Function(o) InPlace(User, o, "country")),
                      Users.Where(Function(o) InPlace(User, o, "state")),
                      Users.Where(Function(o) InPlace(User, o, "city")),
                      Users.Where(Function(o) InPlace(User, o, "class")),
                      Users.Where(Function(o) AgeGroup.Contains(o(U.PUID))),
                      Users.Where(Function(o) InPlace(User, o, "school"))}.Select(Function(g) g.ToList).ToList
        Dim Row As New List(Of Object)
        Row.AddRange(Groups.Select(Function(g) CObj(g.Count)))
        Row.AddRange(Groups.Select(Function(g) CObj(1 + g.Where(Function(o) Score(o) > Score(User)).Count)))

        Dim MyPosts = UserPosts(User, Product, Language)
        Dim Series = Function(Field As String) MyPosts.Select(Function(p) Math.Round(V(p, Field))).Where(Function(x) x > 0).ToList
        For Each Field In {"readingwpm", "readingwpmassumption", "attentionindex", "focusindex"}
            Dim s = Series(Field)
            Row.Add(If(s.Count = 0, 0, s.First))
            Row.Add(If(s.Count = 0, 0, s.Last))
        Next

        Dim Stages = StageRows(MyPosts, Product)
        Dim Completed = Stages.Where(Function(r) r(2) > 0 AndAlso r(1) = r(2)).ToList
        Dim StarsAchieved = Stages.Sum(Function(r) r(4))
        Dim StarsCount = Stages.Sum(Function(r) r(5))
        Row.AddRange(New Object() {Completed.Count, Stages.Count, If(Stages.Count = 0, 0.0, Completed.Count / Stages.Count * 100)})
        Row.AddRange(New Object() {StarsAchieved, StarsCount, If(StarsCount = 0, 0.0, StarsAchieved / StarsCount * 100)})
        Row.AddRange(New Object() {Completed.Where(Function(r) BadgeStages.Contains(r(0))).Count, BadgeStages.Length, CLng(Math.Round(Score(User)))})
        For Each Field In {"readingwpmassumption", "attentionindex", "focusindex"}
            Row.Add(String.Join("x", Series(Field)))
        Next
        Return Reply1(Row.ToArray)
    End Function

    ' The game a post belongs to: section 9 of stages 1-7, 8-14, 15-21, 22-28 are games 1-4;
    ' a failed game is posted as stage 0, section 91-94.
    Private Function GameOf(Post As Dictionary(Of String, String)) As Integer
        Dim Stage = CInt(V(Post, "stageno")), Section = CInt(V(Post, "sectionno"))
        If Section = 9 AndAlso Stage >= 1 AndAlso Stage <= 28 Then Return (Stage - 1) \ 7 + 1
        If Stage = 0 AndAlso Section >= 91 AndAlso Section <= 94 Then Return Section - 90
        Return 0
    End Function

    ''' <summary>
    ''' Per place (around the asking user) and period: every user's best game of that kind, ranked
    ''' by level, then score.
    ''' </summary>
    Public Function GetGameRanks(Form As Dictionary(Of String, String)) As String
        Dim User = FindUser(Arg(Form, "loginname"), Arg(Form, "loginpass"))
        If User Is Nothing Then Return ""
        Dim Game = CInt(Num(Arg(Form, "gameno")))
        Dim GamePosts = Posts.Where(Function(p) GameOf(p) = Game).ToList
        Dim Rows As New List(Of Object())
        For Each Place In Places
            Dim Members = Users.Where(Function(o) InPlace(User, o, Place)).ToList
            For i = 0 To Periods.Length - 1
                Dim Since = If(PeriodDays(i) = 0, Date.MinValue, Date.UtcNow.AddDays(-PeriodDays(i)))
                Dim Best = Members.Select(Function(o) New With {.User = o,
                                  .Post = GamePosts.Where(Function(p) p("puid") = o(U.PUID) AndAlso PostTime(p) >= Since).
                                                    OrderByDescending(Function(p) V(p, "gamingachievedlevel")).
                                                    ThenByDescending(Function(p) V(p, "performancescore")).FirstOrDefault}).
                                  Where(Function(b) b.Post IsNot Nothing).
                                  OrderByDescending(Function(b) V(b.Post, "gamingachievedlevel")).
                                  ThenByDescending(Function(b) V(b.Post, "performancescore")).
                                  ThenBy(Function(b) CLng(b.User(U.PUID))).ToList
                For r = 0 To Best.Count - 1
                    Dim o = Best(r).User
                    Rows.Add({Place & " " & Periods(i), o(U.PUID), r + 1, o(U.NickName), o(U.CountryName), o(U.StateProvince),
                              o(U.CityDistrictName), o(U.SchoolName), o(U.Grade), o(U.Class),
                              CLng(V(Best(r).Post, "gamingachievedlevel")), CLng(Math.Round(V(Best(r).Post, "performancescore")))})
                Next
            Next
        Next
        Return Reply(Rows)
    End Function

    ''' <summary>The day (dd/mm/yyyy) the user first passed that stage's section, "" if never.</summary>
    Public Function CertDate(Form As Dictionary(Of String, String)) As String
        Dim User = FindUserByPUID(Arg(Form, "puid"))
        If User Is Nothing Then Return Reply1("")
        Dim Stage = CInt(Num(Arg(Form, "stage"))), Section = CInt(Num(Arg(Form, "section")))
        Dim First = UserPosts(User, Arg(Form, "product"), Arg(Form, "contentlanguage")).
                    FirstOrDefault(Function(p) CInt(V(p, "stageno")) = Stage AndAlso CInt(V(p, "sectionno")) = Section AndAlso Stars(p) >= 0)
        If First Is Nothing Then Return Reply1("")
        Return Reply1(PostTime(First).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture))
    End Function

    ''' <summary>
    ''' The first published story in the content language this user has not read yet (a read is a
    ''' reading post naming its StoID); when none is left, one unread in another language; when
    ''' every story is read, the content language's least read one.
    ''' </summary>
    Public Function NextStory(Form As Dictionary(Of String, String)) As String
        Dim User = FindUser(Arg(Form, "username"), Arg(Form, "password"))
        If User Is Nothing Then Return ""
        Dim Language = Arg(Form, "storylanguage")
        Dim Reads = Posts.Where(Function(p) p("puid") = User(U.PUID) AndAlso CInt(V(p, "stageno")) >= 1 AndAlso
                                            ReadingSections.Contains(CInt(V(p, "sectionno"))) AndAlso V(p, "readingstoryid") > 0).
                          Select(Function(p) CLng(V(p, "readingstoryid"))).ToList
        Dim ReadCount = Function(s As String()) As Integer
                            Return Reads.Where(Function(id) id = CLng(s(0))).Count
                        End Function
        Dim Story = Stories.Where(Function(s) s(6) = "1").
                            OrderBy(Function(s) If(ReadCount(s) = 0, 0, 1)).
                            ThenBy(Function(s) If(Same(s(2), Language), 0, 1)).
                            ThenBy(Function(s) ReadCount(s)).
                            ThenBy(Function(s) CLng(s(0))).FirstOrDefault
        If Story Is Nothing Then Return ""
        Dim StoryText = Lines(Story(12))
        Dim Row As New List(Of Object) From {User(U.PUID), Story(0), Story(1), Story(2), Story(3), Story(4), Story(5), True,
            Story(7), StoryText.Split(New Char() {}, StringSplitOptions.RemoveEmptyEntries).Length,
            Story(8), Story(9), Story(10), Story(11), StoryText}
        Row.AddRange(Story.Skip(13).Take(10))
        Row.AddRange(Story.Skip(23).Take(10).Select(Function(a) CObj(a.Trim.ToUpperInvariant = "T")))
        Row.AddRange(New Object() {ReadCount(Story), Story(33), Story(34), Reads.Count})
        Return Reply1(Row.ToArray)
    End Function

End Module
