''' <summary>
''' Members the code calls that .NET Framework 4.8 does not have: Random.Shuffle and HttpClient.Send;
''' the opening of a web page, which Mono's shell start does not hand on to xdg-open; and the wait
''' for a control's first showing, where Mono loads it early.
''' </summary>
Public Module FrameworkExtensions
    ''' <summary>
    ''' Shuffles the array in place (Fisher-Yates).
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Sub Shuffle(Of T)(rng As Random, values As T())
        For i = values.Length - 1 To 1 Step -1
            Dim j As Integer = rng.Next(i + 1)
            Dim temp As T = values(i)
            values(i) = values(j)
            values(j) = temp
        Next
    End Sub
    ''' <summary>
    ''' Sends the request and waits for the response.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function Send(client As Net.Http.HttpClient, request As Net.Http.HttpRequestMessage) As Net.Http.HttpResponseMessage
        Return client.SendAsync(request).GetAwaiter().GetResult()
    End Function
    ''' <summary>
    ''' Opens the page in the default browser: through the shell on Windows, through xdg-open elsewhere.
    ''' </summary>
    Public Sub OpenWebPage(Page As ProcessStartInfo)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start("xdg-open", Page.FileName)
        Else
            Process.Start(Page)
        End If
    End Sub
    ''' <summary>
    ''' Runs Begin now if the control is shown, else when it is first shown. Mono loads a control as
    ''' soon as it joins a hidden panel, before its builder has set it up, where Windows loads it
    ''' when it is first shown.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Sub WhenFirstShown(Ctrl As Control, Begin As Action)
        If Ctrl.Visible Then Begin() : Exit Sub
        Dim Shown As EventHandler = Nothing
        Shown = Sub(sender, e)
                    If Not Ctrl.Visible Then Exit Sub
                    RemoveHandler Ctrl.VisibleChanged, Shown
                    Begin()
                End Sub
        AddHandler Ctrl.VisibleChanged, Shown
    End Sub
End Module
