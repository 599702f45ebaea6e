Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>One test a job of ../shared/JOBS.md, each run through the program's own handlers.</summary>
Public Class Jobs
    Inherits ProgramTest

    ''' <summary>Sight.exe started as the README starts it; the names of the windows called "Sight" on the display.</summary>
    Friend Shared Function StartSight(Launcher As String, ByRef Window As String) As Process
        ' Window ids already titled exactly "Sight" are noted before the launch, so that a window
        ' left over from another run is never taken for the new one.
        Dim Before As String = Xdotool("search --onlyvisible --name ^Sight$")
        ' UseShellExecute must be False for the environment variables set below to reach the child
        ' process; Sight.exe is run under mono from the test's own output folder.
        Dim Start As New ProcessStartInfo("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sight.exe")) With {.UseShellExecute = False}
        ' Mono keeps its registry in the folder named by MONO_REGISTRY_PATH, so each launch reads
        ' whatever RegistryFor prepares for this launcher folder.
        Start.EnvironmentVariables("MONO_REGISTRY_PATH") = RegistryFor(Launcher)
        ' Assigning to the function name sets the return value without leaving, so the process is
        ' returned even when no window is found.
        StartSight = Process.Start(Start)
        ' The wait is capped at 60 seconds, polled every 250 ms. It also ends as soon as the
        ' process exits, which leaves Window as the caller passed it.
        Dim Deadline As Date = Date.Now.AddSeconds(60)
        Do Until StartSight.HasExited OrElse Date.Now > Deadline
            Thread.Sleep(250)
            ' xdotool prints one window id per line. Splitting on line feeds, dropping empties and
            ' taking Except against the earlier list leaves only new ids. For example, before
            ' "10\n" and now "10\n42\n" gives "42". If no new id appears, FirstOrDefault gives
            ' Nothing and polling goes on.
            Window = Xdotool("search --onlyvisible --name ^Sight$").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Except(Before.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)).FirstOrDefault()
            If Window IsNot Nothing Then Exit Do
        Loop
    End Function

    Friend Shared Function Xdotool(Arguments As String) As String
        ' Standard output is redirected so that the ids can be read back as text.
        Dim Tool As Process = Process.Start(New ProcessStartInfo("xdotool", Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' The whole output is read before WaitForExit, so a full pipe can't block the tool while
        ' the test waits on it. The text keeps xdotool's trailing newline, which callers Trim.
        Xdotool = Tool.StandardOutput.ReadToEnd()
        Tool.WaitForExit()
    End Function

    <Fact>
    Public Sub J1_TheMainWindowOpensAndStaysOpenUnderTheMouse()
        Run(Sub()
                ' Form state is checked first, in process; the real executable is launched only
                ' afterwards.
                Assert.Equal("main", Form.Name)
                Assert.Equal("enter website url", Form.URL_Label.Text)
                Assert.Equal("ENTER FTP CREDENTIALS", Form.FTP_LoginLB.Text)
                Assert.Equal({"Incl.", "File Name", "File Type", "File Size", "Modification Date"}, Form.CrawledFilesLV.Columns.Cast(Of ColumnHeader).Select(Function(Column) Column.Text))
                ' The list view's bottom and the tool strip's top are both 473, so the list ends
                ' exactly where the strip begins.
                Assert.Equal(473, Form.CrawledFilesLV.Bottom)
                Assert.Equal(473, Form.SightToolStrip.Top)
            End Sub)
        Dim Window As String = Nothing
        Dim Sight As Process = StartSight(Launcher, Window)
        Try
            ' Nothing here means no new "Sight" window appeared within 60 seconds, or the process
            ' exited first.
            Assert.NotNull(Window)
            ' The URL label, FTP credentials, Text/XML and Online/Offline, all Web_Labels.
            For Each Spot As String In {"60 18", "415 19", "120 50", "205 50", "418 50", "474 50", "60 18"}
                ' Coordinates are relative to the window given by --window. Trim removes the
                ' newline xdotool left on the id.
                Xdotool("mousemove --window " & Window.Trim() & " " & Spot)
                ' Each pause lets the hover handlers for that spot run before the pointer moves
                ' on.
                Thread.Sleep(300)
            Next
            ' A crash set off by hovering gets a further second to end the process before
            ' HasExited is checked.
            Thread.Sleep(1000)
            Assert.False(Sight.HasExited)
        Finally
            ' The kill is in Finally, so a failed assertion never leaves a Sight window that a
            ' later StartSight would count among its earlier windows.
            If Not Sight.HasExited Then Sight.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub J2_TheAddressIsFormattedForTheMode()
        Dim Site As String = MakeSite()
        Run(Sub()
                Click(Form.Type_Online)
                ' In Online mode the address is lower-cased, its http scheme becomes ftp and a
                ' slash is added.
                EnterURL("http://www.Example.com")
                Assert.Equal("ftp://www.example.com/", Form.WebsiteURL)
                Assert.Equal("example.com", Form.URL_Label.Text)
                ' The label must be at least as wide as its text needs, so the host is not
                ' clipped.
                Assert.True(Form.URL_Label.Width >= Form.URL_Label.PreferredWidth)
                Click(Form.Type_Offline)
                ' Site is entered without its trailing backslashes; it must come back whole, so
                ' the offline path is normalized to end as Site does.
                EnterURL(Site.TrimEnd("\"c))
                Assert.Equal(Site, Form.WebsiteURL)
                Assert.True(Form.URL_Label.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub J3_ChoicesAndLayoutFollowTheClicks()
        Run(Sub()
                Click(Form.Style_XML)
                ' SitemapStyle is 1 for XML and 0 for text. The style not chosen is greyed out.
                Assert.Equal(1, Form.SitemapStyle)
                Assert.Equal(Color.DarkGray, Form.Style_Text.ForeColor)
                Click(Form.Style_Text)
                Assert.Equal(0, Form.SitemapStyle)
                Assert.Equal(Color.DarkGray, Form.Style_XML.ForeColor)
                Click(Form.Type_Offline)
                Assert.True(Form.WebsiteLocal)
                Form.OfflineWebAddressTXT.Text = "www.example.com"
                PressEnter(Form.OfflineWebAddressTXT)
                Assert.Equal("http://www.example.com/", Form.OfflineWebAddress)
                Assert.False(Form.OfflineWebAddressTXT.Visible)
                Click(Form.Type_Online)
                Assert.False(Form.WebsiteLocal)
                ' The pane's starting state is read rather than assumed, because the expand button
                ' toggles between heights 75 and 39 whichever way it starts.
                Dim Expanded As Boolean = Form.CrawlSpace.Height = 75
                Click(Form.CS_ExpandBTN)
                Assert.Equal(If(Expanded, 39, 75), Form.CrawlSpace.Height)
                ' The list view's top follows the crawl space's height, so the list moves with the
                ' pane.
                Assert.Equal(Form.CrawlSpace.Height, Form.CrawledFilesLV.Top)
                ' The XML choice is visible only while the pane is expanded.
                Assert.Equal(Not Expanded, Form.Style_XML.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub J4_TheOfflineCrawlListsTheFolder()
        Dim Site As String = MakeSite()
        Run(Sub()
                CrawlOffline(Site)
                ' "a" marks an included row and "r" an excluded one. The fixture folder gives two
                ' of each, with the included rows first.
                Assert.Equal({"a", "a", "r", "r"}, Form.CrawledFilesLV.Items.Cast(Of ListViewItem).Select(Function(Item) Item.Text))
                Dim Index As ListViewItem = Row("/index")
                ' Sub-items 1 to 3 hold the name without its extension, the extension with its
                ' dot, and the size in KB to two decimals.
                Assert.Equal({"/index", ".html", "2.00 KB"}, {Index.SubItems(1).Text, Index.SubItems(2).Text, Index.SubItems(3).Text})
                ' Included names are drawn black, excluded ones dark grey.
                Assert.Equal(Color.Black, Index.SubItems(1).ForeColor)
                Assert.Equal(Color.DarkGray, Row("/logo").SubItems(1).ForeColor)
                ' The status counts follow the rows: two included webpages, and two miscellaneous
                ' files.
                Assert.Equal("Webpages: 2", Part("STS_FileCountLB").Text)
                Assert.Equal("Miscellaneous File(s): 2", Part("STS_MiscCountLB").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub J5_AClickIncludesOrExcludesAFile()
        Dim Site As String = MakeSite()
        Run(Sub()
                CrawlOffline(Site)
                ' A click on the list acts on the focused row, so /style is focused first.
                Row("/style").Focused = True
                Click(Form.CrawledFilesLV)
                Assert.Equal("a", Row("/style").Text)
                Assert.Equal(Color.Black, Row("/style").ForeColor)
                ' Including /style, which was "r", turns it black and raises the webpage count
                ' from 2 to 3.
                Assert.Equal("Webpages: 3", Part("STS_FileCountLB").Text)
                Click(Form.CrawledFilesLV)
                ' A second click toggles the row back to "r", and the miscellaneous count returns
                ' to 2.
                Assert.Equal("r", Row("/style").Text)
                Assert.Equal("Miscellaneous File(s): 2", Part("STS_MiscCountLB").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub J6_FileOptionsAreKeptPerFile()
        Dim Site As String = MakeSite()
        Run(Sub()
                CrawlOffline(Site)
                Click(Form.Style_Text)
                ' The file options pane opens only after a crawl; it then applies to the row
                ' chosen next.
                Click(Part("CS_PaneBTN"))
                Assert.True(Form.FileOptionsPanel.Visible)
                SelectRow("/index")
            End Sub)
        ' A text sitemap offers to switch to XML, where these options apply.
        Dim Shown As List(Of String) = Run(Sub() Click(Part("FO_LastModHead_Opt")))
        ' Single also asserts that exactly one message was shown.
        Assert.StartsWith("These options only apply to XML sitemaps", Shown.Single())
        Run(Sub()
                ' Style 1 shows that the offer was taken and the sitemap switched to XML.
                Assert.Equal(1, Form.SitemapStyle)
                Click(Part("FO_ChangeFreqHead_Opt"))
                Click(Part("FO_PriorityHead_Opt"))
                Click(Part("FO_RoboNoBTN"))
                ' With the three option headers expanded, the robot header must sit at point (20,
                ' 285) in the panel.
                Assert.Same(Part("FO_RobotHead_Opt"), Form.FileOptionsPanel.GetChildAtPoint(New Point(20, 285)))
                ' Each option array keeps one row per file: the page in column 0, "True" once set
                ' in column 1, and the value in column 2. The defaults are today's date, Weekly
                ' and 0.5.
                Assert.Equal({"/index", "True", Date.Today.ToString("yyyy-MM-dd")}, {Form.LastModVar(0, 0), Form.LastModVar(0, 1), Form.LastModVar(0, 2)})
                Assert.Equal({"/index", "True", "Weekly"}, {Form.ChangeFreqVar(0, 0), Form.ChangeFreqVar(0, 1), Form.ChangeFreqVar(0, 2)})
                Assert.Equal({"/index", "True", "0.5"}, {Form.PriorityVar(0, 0), Form.PriorityVar(0, 1), Form.PriorityVar(0, 2)})
                ' The robot entry keeps the full file name with its extension, and the name of the
                ' button chosen.
                Assert.Equal({"/index.html", "FO_RoboNoBTN"}, {Form.RobotVar(0, 0), Form.RobotVar(0, 2)})
                ' A page's own option outlives showing another page's date.
                Part("FO_LastModDTP").Value = Date.Today.AddDays(-1)
                ' /About is the second file given an option, so its entries are in row 1.
                SelectRow("/About")
                Click(Part("FO_LastModHead_Opt"))
                SelectRow("/index")
                SelectRow("/About")
                ' Moving to /index and back to /About must keep /About's flag, even though the
                ' date picker was changed in between.
                Assert.Equal({"/About", "True"}, {Form.LastModVar(1, 0), Form.LastModVar(1, 1)})
                Click(Part("FOCloseBTN"))
                Assert.False(Form.FileOptionsPanel.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub J7_SavedCredentialsBecomeTheCrawlURL()
        Run(Sub()
                Click(Form.FTP_LoginLB)
                Assert.True(Form.UploadWND.Visible)
                Assert.Equal("Enter Username", Part("U_UsernameTXT").Text)
                SaveCredentials("Files.Example.com")
                Assert.False(Form.UploadWND.Visible)
                Assert.Equal("ftp://files.example.com/", Form.WebsiteHost)
                Assert.Equal(Form.WebsiteHost, Form.WebsiteURL)
                Assert.Equal("UPDATE FTP SETTINGS", Form.FTP_LoginLB.Text)
            End Sub)
    End Sub

    ''' <summary>Online mode, credentials saved for the server and its /www/ crawled.</summary>
    Friend Shared Sub CrawlOnline(Server As FtpServer)
        Run(Sub()
                ' The crawl runs in Online mode against the test server's host.
                Click(Form.Type_Online)
                SaveCredentials(Server.Host)
                ' Run's second argument keeps it waiting until the online scan's IsBusy is False,
                ' so callers see the finished list.
                Click(Part("ScanBTN"))
            End Sub, Function() Not Form.ScanSite_Online.IsBusy)
    End Sub

    <Fact>
    Public Sub J8_TheOnlineCrawlListsWww()
        Using Server As New FtpServer
            ' Each control is used on its own thread only, as the framework checks under a debugger.
            Control.CheckForIllegalCrossThreadCalls = True
            Try
                CrawlOnline(Server)
            Finally
                ' The flag is restored in Finally, so other tests run with the default.
                Control.CheckForIllegalCrossThreadCalls = False
            End Try
            Run(Sub()
                    ' Only two entries of /www/ are listed, and only /index is counted as a
                    ' webpage.
                    Assert.Equal(2, Form.CrawledFilesLV.Items.Count)
                    Assert.Equal({"a", ".html", "2.00 KB"}, {Row("/index").Text, Row("/index").SubItems(2).Text, Row("/index").SubItems(3).Text})
                    Assert.Equal("r", Row("/style").Text)
                    Assert.Equal("Webpages: 1", Part("STS_FileCountLB").Text)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub J9_GenerateWritesTheSitemapAndRobots()
        ' Each test writes into its own output folder under Temp, so earlier files can't change
        ' the names chosen.
        Dim Out As String = Directory.CreateDirectory(Path.Combine(Temp, "out-j9")).FullName
        ReadyToGenerate(Out)
        Run(Sub()
                Click(Form.Style_Text)
                ' The option chosen for /index goes to robots.txt only; the page stays in
                ' sitemap.txt.
                SelectRow("/index")
                Click(Part("FO_RoboNoBTN"))
                Click(Part("F_GenerateSitemapLB"))
            End Sub)
        ' Lines are sorted before comparing, since only the set of pages is checked, each under
        ' the site's http address.
        Assert.Equal({"http://www.example.com/About.htm", "http://www.example.com/index.html"}, File.ReadAllLines(Path.Combine(Out, "sitemap.txt")).OrderBy(Function(Line) Line))
        Assert.Contains("Disallow: /index.html", File.ReadAllLines(Path.Combine(Out, "robots.txt")))
        ' A save location that can't be written is reported.
        Dim Shown As List(Of String) = Run(Sub()
                                               ' /proc accepts no ordinary new files, so saving
                                               ' there fails and error 1008 is expected as the only
                                               ' message.
                                               OpenFinalize("/proc")
                                               Click(Part("F_GenerateSitemapLB"))
                                           End Sub)
        Assert.Equal({"Error 1008: Sitemap Save Failed"}, Shown)
    End Sub

    <Fact>
    Public Sub J10_TheSitemapAndRobotsAreUploaded()
        Using Server As New FtpServer
            CrawlOnline(Server)
            Dim Shown As List(Of String) = Run(Sub()
                                                   Click(Form.Style_Text)
                                                   SelectRow("/index")
                                                   Click(Part("FO_RoboNoBTN"))
                                                   OpenFinalize(Directory.CreateDirectory(Path.Combine(Temp, "out-j10")).FullName)
                                                   Part("F_UploadCB").Checked = True
                                                   Click(Part("F_GenerateSitemapLB"))
                                               End Sub, Function() Not Form.UploadSitemap.IsBusy)
            ' The sitemap message comes before the robot file message.
            Assert.Equal({"Sitemap Upload Successful", "Robot File Upload Successful"}, Shown)
            Assert.Equal({"http://" & Server.Host & "/index.html"}, File.ReadAllLines(Path.Combine(Server.Www, "sitemap.txt")))
            Assert.Contains("Disallow: /index.html", File.ReadAllLines(Path.Combine(Server.Www, "robots.txt")))
            Run(Sub() Part("F_UploadCB").Checked = False)
        End Using
    End Sub

    <Fact>
    Public Sub J11_SubmitPingsBothSearchEngines()
        ' The two pings go through a proxy on this machine that answers every request.
        Dim Proxy As New TcpListener(IPAddress.Loopback, 0), Requests As New List(Of String)
        ' Port 0 lets the system pick a free port; LocalEndpoint reports it below.
        Proxy.Start()
        ' The thread serves exactly two connections, one per search engine. Each time it keeps the
        ' request line, skips the headers and answers with a two-byte 200 reply. As a background
        ' thread it won't hold the process open if a ping never arrives.
        Dim Answering As New Thread(Sub()
                                        For Ping As Integer = 1 To 2
                                            Using Client As TcpClient = Proxy.AcceptTcpClient(), Stream As NetworkStream = Client.GetStream()
                                                Dim Reader As New StreamReader(Stream)
                                                Requests.Add(Reader.ReadLine())
                                                ' ReadLine gives Nothing at end of stream, and in VB
                                                ' "Nothing = """ is True, so a closed connection
                                                ' also ends the header loop.
                                                Do Until Reader.ReadLine() = ""
                                                Loop
                                                Dim Reply As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: 2" & vbCrLf & vbCrLf & "OK")
                                                Stream.Write(Reply, 0, Reply.Length)
                                            End Using
                                        Next
                                    End Sub) With {.IsBackground = True}
        Answering.Start()
        Dim Direct As IWebProxy = WebRequest.DefaultWebProxy
        ' Every WebRequest without its own proxy now goes to the listener. A request sent through
        ' a proxy carries the absolute URL in its request line, which the assertion below relies
        ' on.
        WebRequest.DefaultWebProxy = New WebProxy("http://" & CType(Proxy.LocalEndpoint, IPEndPoint).ToString())
        Try
            Using Server As New FtpServer
                CrawlOnline(Server)
                ' The local name is taken, so the sitemap is saved as sitemap-1.txt and uploaded as sitemap.txt.
                Dim Out As String = Directory.CreateDirectory(Path.Combine(Temp, "out-j11")).FullName
                ' An empty sitemap.txt takes the local name beforehand.
                File.WriteAllText(Path.Combine(Out, "sitemap.txt"), "")
                Dim Shown As List(Of String) = Run(Sub()
                                                       Click(Form.Style_Text)
                                                       OpenFinalize(Out)
                                                       Part("F_UploadCB").Checked = True
                                                       Part("F_SubmitCB").Checked = True
                                                       Click(Part("F_GenerateSitemapLB"))
                                                   End Sub, Function() Not Form.UploadSitemap.IsBusy AndAlso Not Form.SubmitSitemap.IsBusy)
                ' Both engine results arrive as one message, the last one shown.
                Assert.Equal("Bing: Submission Successful" & vbNewLine & vbNewLine & "Google: Submission Successful", Shown.Last())
                ' The trailing space is part of the expected text.
                Dim Address As String = "sitemap=http://" & Server.Host & "/sitemap.txt "
                Assert.Equal({"GET http://www.bing.com/webmaster/ping.aspx?" & Address, "GET http://www.google.com/ping?" & Address}, Requests.Select(Function(Line) Line.Substring(0, Line.LastIndexOf(" "c) + 1)))
                Run(Sub() Part("F_UploadCB").Checked = False)
            End Using
        Finally
            ' The default proxy and the listener are restored in Finally, so later tests use a
            ' direct connection again.
            WebRequest.DefaultWebProxy = Direct
            Proxy.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub J12_ThePelronorMenuOpensAndStartsTheLauncher()
        Dim Popped As New ManualResetEventSlim
        ' The handler is added on the form's thread; the event is set when the menu pops up.
        Run(Sub() AddHandler Form.PelronorBTN_Context.Popup, Sub() Popped.Set())
        ' A right click opens the menu as a left click does; a click beside it closes it again.
        Dim Menu As IAsyncResult = Form.BeginInvoke(Sub() Form.Control_MouseClick(Part("STS_PelronorBTN"), New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)))
        ' The call above returns only once the menu closes, so it is begun asynchronously. The
        ' test waits up to 20 seconds for the Popup event.
        Assert.True(Popped.Wait(20000))
        ' This clicks at screen point (300, 300), beside the menu, to close it.
        Xdotool("mousemove 300 300 click 1")
        ' EndInvoke waits for the click handler to finish and passes on any exception it threw.
        Form.EndInvoke(Menu)
        Run(Sub() CType(Part("HelpCentre_MI"), MenuItem).PerformClick())
        ' The launcher stand-in runs, told which part to open.
        Dim Launched As Process = Nothing, Deadline As Date = Date.Now.AddSeconds(20)
        ' Polling lasts up to 20 seconds, once every 100 ms.
        Do Until Launched IsNot Nothing OrElse Date.Now > Deadline
            Thread.Sleep(100)
            For Each Folder As String In Directory.GetDirectories("/proc")
                ' A /proc/<pid>/cmdline file holds a process's arguments separated by NUL
                ' characters. A match therefore needs the launcher path followed directly by the
                ' argument "HelpCenter_MI", and the folder name is the process id.
                If File.Exists(Path.Combine(Folder, "cmdline")) AndAlso File.ReadAllText(Path.Combine(Folder, "cmdline")).Contains(Launcher & "Launcher\Launcher.exe" & vbNullChar & "HelpCenter_MI") Then Launched = Process.GetProcessById(CInt(Path.GetFileName(Folder)))
            Next
        Loop
        Assert.NotNull(Launched)
        ' The launcher is killed so it doesn't outlive the test.
        Launched.Kill()
    End Sub
End Class
