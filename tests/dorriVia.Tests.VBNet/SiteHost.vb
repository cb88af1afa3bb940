' The VB site served by the README's own start command (./run-site SITE PORT) on a free port.
Public NotInheritable Class SiteHost
    Implements IDisposable

    ''' <summary>
    ''' Starts at the test binaries' folder and is walked up to the folder holding run-site, then
    ''' repointed at the site's source folder.
    ''' </summary>
    Public ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly BaseUrl As String
    Private ReadOnly Server As Process

    Public Sub New()
        Do Until File.Exists(Path.Combine(Folder, "run-site"))
            Folder = Path.GetDirectoryName(Folder)
        Loop
        ' Port 0 makes the system pick a free loopback port, and the listener is stopped at once
        ' so the started server can bind that port.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        BaseUrl = "http://127.0.0.1:" & port & "/"
        Dim start As New ProcessStartInfo("bash", "run-site src/dorriVia.Examples.PanelBar.VBNet " & port)
        start.WorkingDirectory = Folder
        start.UseShellExecute = False
        Server = Process.Start(start)
        ' Repointed only after WorkingDirectory has taken the repository root, so tests read
        ' example files from the site's own folder.
        Folder = Path.Combine(Folder, "src", "dorriVia.Examples.PanelBar.VBNet")
        ' Polls up to 120 times, 500 ms apart (about a minute), treating a WebException as a
        ' server not yet listening.
        For i As Integer = 1 To 120
            Try
                Fetch("Default.aspx")
                Exit For
            Catch e As WebException
                Thread.Sleep(500)
            End Try
        Next
    End Sub

    Public Function Fetch(ByVal page As String) As String
        Return New WebClient().DownloadString(BaseUrl & page)
    End Function

    ' Posts the page back as the browser does: its hidden fields, the event target and argument.
    Public Function PostBack(ByVal html As String, ByVal target As String, ByVal argument As String) As String
        Dim form As New NameValueCollection()
        ' Copies every field named with two leading underscores, such as __VIEWSTATE, decoding
        ' HTML entities.
        For Each m As Match In Regex.Matches(html, "name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
            form(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        ' Set after the loop so these override any same-named fields copied from the page.
        form("__EVENTTARGET") = target
        form("__EVENTARGUMENT") = argument
        Return Encoding.UTF8.GetString(New WebClient().UploadValues(BaseUrl & "Default.aspx", form))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Sends SIGTERM, then waits up to ten seconds for the server to exit.
        Process.Start("kill", "-TERM " & Server.Id).WaitForExit()
        Server.WaitForExit(10000)
    End Sub

End Class
