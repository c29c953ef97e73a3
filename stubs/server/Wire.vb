' The wire format of the stand-in: the form bodies the client posts, the reply body its
' DataProvider.ParseResults reads, and the tab-separated files in data/ and the state folder.
Public Module Wire

    ''' <summary>
    ''' A reply of rows: ([{sot}]) then, per row, each value followed by ([{eoc}]) and the row
    ''' closed by ([{eor}]), then ([{eot}]). No rows is an empty body (no markers at all).
    ''' </summary>
    Public Function Reply(Rows As IEnumerable(Of Object())) As String
        Dim sb As New StringBuilder
        For Each Row In Rows
            For Each Value In Row
                sb.Append(Clean(Text(Value))).Append("([{eoc}])")
            Next
            sb.Append("([{eor}])")
        Next
        If sb.Length = 0 Then Return ""
        Return "([{sot}])" & sb.ToString & "([{eot}])"
    End Function

    ''' <summary>A one-row reply of the given values.</summary>
    Public Function Reply1(ParamArray Values() As Object) As String
        Return Reply({Values})
    End Function

    ' A marker's opening must never appear inside data, or the client would see extra columns.
    Private Function Clean(s As String) As String
        Return s.Replace("([{", "([ {")
    End Function

    ' Numbers go with "." and no group separators, booleans as 1/0, times as yyyy-MM-dd HH:mm:ss.
    Public Function Text(Value As Object) As String
        If Value Is Nothing Then Return ""
        Select Case True
            Case TypeOf Value Is Boolean
                Return If(Value, "1", "0")
            Case TypeOf Value Is Date
                Return CDate(Value).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            Case TypeOf Value Is Double, TypeOf Value Is Single
                Return CDbl(Value).ToString("0.##", CultureInfo.InvariantCulture)
            Case Else
                Return CStr(Value)
        End Select
    End Function

    ''' <summary>A value sent as text; "." or "," as the decimal mark; anything else counts 0.</summary>
    Public Function Num(s As String) As Double
        Dim d As Double
        If s IsNot Nothing AndAlso Double.TryParse(s.Trim.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
        Return 0
    End Function

    ''' <summary>application/x-www-form-urlencoded, UTF-8, "+" for a space.</summary>
    Public Function ParseForm(Body As String) As Dictionary(Of String, String)
        Dim Form As New Dictionary(Of String, String)
        For Each Pair In Body.Split("&"c)
            If Pair = "" Then Continue For
            Dim i = Pair.IndexOf("="c)
            Dim Key = If(i < 0, Pair, Pair.Substring(0, i))
            Dim Value = If(i < 0, "", Pair.Substring(i + 1))
            Form(WebUtility.UrlDecode(Key)) = WebUtility.UrlDecode(Value)
        Next
        Return Form
    End Function

    ''' <summary>The rows of a tab-separated file, its first line (the column names) left out.</summary>
    Public Function ReadTsv(FilePath As String) As List(Of String())
        Dim Rows As New List(Of String())
        If Not File.Exists(FilePath) Then Return Rows
        Dim Lines = File.ReadAllLines(FilePath, Encoding.UTF8)
        For i = 1 To Lines.Length - 1
            If Lines(i).Trim <> "" Then Rows.Add(Lines(i).Split(vbTab))
        Next
        Return Rows
    End Function

    ''' <summary>Appends one row, writing the column names first when the file is new.</summary>
    Public Sub AppendTsv(FilePath As String, Header As IEnumerable(Of String), Values As IEnumerable(Of String))
        Dim sb As New StringBuilder
        If Not File.Exists(FilePath) Then sb.Append(String.Join(vbTab, Header)).Append(vbLf)
        sb.Append(String.Join(vbTab, Values.Select(AddressOf Flat))).Append(vbLf)
        File.AppendAllText(FilePath, sb.ToString, New UTF8Encoding(False))
    End Sub

    ''' <summary>Rewrites a whole file: the column names, then the rows.</summary>
    Public Sub WriteTsv(FilePath As String, Header As IEnumerable(Of String), Rows As IEnumerable(Of String()))
        Dim sb As New StringBuilder
        sb.Append(String.Join(vbTab, Header)).Append(vbLf)
        For Each Row In Rows
            sb.Append(String.Join(vbTab, Row.Select(AddressOf Flat))).Append(vbLf)
        Next
        File.WriteAllText(FilePath, sb.ToString, New UTF8Encoding(False))
    End Sub

    ' A stored value stays on its line and in its column: line breaks are kept as \n, tabs become spaces.
    Private Function Flat(s As String) As String
        Return If(s, "").Replace(vbCrLf, "\n").Replace(vbCr, "\n").Replace(vbLf, "\n").Replace(vbTab, " ")
    End Function

    ''' <summary>A data file's \n back to the CRLF the client shows as a line break.</summary>
    Public Function Lines(s As String) As String
        Return s.Replace("\n", vbCrLf)
    End Function

    Public Function Same(a As String, b As String) As Boolean
        Return String.Equals(If(a, "").Trim, If(b, "").Trim, StringComparison.OrdinalIgnoreCase)
    End Function

End Module
