Imports System.IO.Compression
Imports System.Xml.Linq

''' <summary>The rules, branches and error paths the jobs rest on, through the program's own handlers.</summary>
Public Class Rules
    Inherits ProgramTest

    <Fact>
    Public Sub TheComponentCheckEndsTheProgramWithoutTheLauncherOrItsInterop()
        ' The empty folder, with a slash added, serves as a launcher folder that lacks everything.
        Dim Empty As String = Directory.CreateDirectory(Path.Combine(Temp, "empty")).FullName & "/"
        Dim NoInterop As String = MakeLauncher(Path.Combine(Temp, "no-interop"), WithInterop:=False)
        ' Without Cypher.dll the error 1001 or 1002 is not shown, so nothing waits on it.
        File.Delete(NoInterop & "Cypher.dll")
        ' Neither folder may produce a window. The process has to end on its own within 30
        ' seconds, and StartSight returns as soon as it exits.
        For Each Folder As String In {Empty, NoInterop}
            Dim Window As String = Nothing
            Dim Sight As Process = Jobs.StartSight(Folder, Window)
            Assert.True(Sight.WaitForExit(30000))
            Assert.Null(Window)
        Next
    End Sub

    <Fact>
    Public Sub AnAddressContraryToTheModeOffersToSwitch()
        Dim Shown As List(Of String) = Run(Sub()
                                               Click(Form.Type_Offline)
                                               EnterURL("www.example.com/")
                                           End Sub, Answers:={DialogResult.Cancel})
        Assert.StartsWith("The URL entered is contrary to the Offline mode", Shown.Single())
        Run(Sub()
                ' After Cancel, Offline mode is kept and the address stays at its placeholder.
                Assert.True(Form.WebsiteLocal)
                Assert.Equal("Enter Website URL", Form.WebsiteURL)
            End Sub)
        ' With OK the mode switches to Online, and the address is formatted as an ftp one.
        Run(Sub() EnterURL("www.example.com/"), Answers:={DialogResult.OK})
        Run(Sub()
                Assert.False(Form.WebsiteLocal)
                Assert.Equal("ftp://www.example.com/", Form.WebsiteURL)
            End Sub)
        ' A backslash path in Online mode makes the opposite offer; First is used because more
        ' messages may follow.
        Shown = Run(Sub() EnterURL("\tmp\site"), Answers:={DialogResult.OK})
        Assert.StartsWith("The URL entered is contrary to the Online mode", Shown.First())
        Run(Sub() Assert.True(Form.WebsiteLocal))
    End Sub

    <Fact>
    Public Sub AMissingFolderIsReportedAndNotCrawled()
        Dim Shown As List(Of String) = Run(Sub()
                                               Click(Form.Type_Offline)
                                               ' Temp is written with backslashes, the form in
                                               ' which the program takes local paths.
                                               EnterURL(Temp.Replace("/", "\") & "\missing")
                                               Click(Part("ScanBTN"))
                                           End Sub)
        ' The only message is the missing-folder report.
        Assert.Equal({"Directory Doesn't Exist"}, Shown)
        Run(Sub()
                ' The address is cleared, and no rows are added.
                Assert.Null(Form.WebsiteURL)
                Assert.Equal(0, Form.CrawledFilesLV.Items.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub EscapeKeepsTheSavedAddress()
        Dim Site As String = MakeSite()
        Run(Sub()
                Click(Form.Type_Offline)
                EnterURL(Site)
                ' A click on the label opens the text box for editing.
                Click(Form.URL_Label)
                Form.URL_Text.Text = "\elsewhere"
                ' Escape must throw away the typed text, keep the saved address and hide the box.
                Form.Control_KeyUp(Form.URL_Text, New KeyEventArgs(Keys.Escape))
                Assert.Equal(Site, Form.WebsiteURL)
                Assert.False(Form.URL_Text.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub AnOnlineCrawlWithoutCredentialsOpensTheLogin()
        Run(Sub()
                Click(Form.Type_Online)
                EnterURL("www.example.com")
                Click(Part("ScanBTN"))
                ' Without saved credentials the login window opens, and no online scan is started.
                Assert.True(Form.UploadWND.Visible)
                Assert.False(Form.ScanSite_Online.IsBusy)
            End Sub)
    End Sub

    <Fact>
    Public Sub CredentialsLeftAtAPlaceholderAreRefused()
        Dim Shown As List(Of String) = Run(Sub()
                                               Click(Form.FTP_LoginLB)
                                               ' Only the username and host are filled; the
                                               ' password box is left as it opened.
                                               Part("U_UsernameTXT").Text = "user"
                                               Part("U_URLTXT").Text = "files.example.com"
                                               Click(Part("U_ConfirmBTN"))
                                           End Sub)
        Assert.Equal({"Cannot Update. Invalid Settings."}, Shown)
        Run(Sub()
                ' The refused settings leave the host unset.
                Assert.Null(Form.WebsiteHost)
                Click(Part("U_CloseBTN"))
                Assert.False(Form.UploadWND.Visible)
                ' Closing the window puts the placeholders back in both boxes.
                Assert.Equal("Enter Username", Part("U_UsernameTXT").Text)
                Assert.Equal("Enter Website Host", Part("U_URLTXT").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub AnExcludedFileIsIncludedBeforeItsOptionIsSet()
        Dim Site As String = MakeSite()
        Run(Sub()
                CrawlOffline(Site)
                Click(Form.Style_XML)
                Click(Part("CS_PaneBTN"))
                SelectRow("/style")
            End Sub)
        ' Setting an option on an excluded file first asks to include it; Cancel is answered here.
        Dim Shown As List(Of String) = Run(Sub() Click(Part("FO_PriorityHead_Opt")), Answers:={DialogResult.Cancel})
        Assert.Equal({"Include file in sitemap?"}, Shown)
        Run(Sub()
                Assert.Equal("r", Row("/style").Text)
                ' With Cancel the file stays excluded, and no option row is recorded.
                Assert.Null(Form.PriorityVar(0, 0))
            End Sub)
        ' Run is given no answers this time, and the file ends up included with its priority set.
        Run(Sub() Click(Part("FO_PriorityHead_Opt")))
        Run(Sub()
                Assert.Equal("a", Row("/style").Text)
                ' /style is the first file given an option, so it fills row 0.
                Assert.Equal({"/style", "True"}, {Form.PriorityVar(0, 0), Form.PriorityVar(0, 1)})
            End Sub)
    End Sub

    <Fact>
    Public Sub TheXMLSitemapListsTheOptionsAfterLoc()
        Dim Out As String = Directory.CreateDirectory(Path.Combine(Temp, "out-xml")).FullName
        ReadyToGenerate(Out)
        ' Under a culture that writes a decimal comma, as the priority is set and saved.
        Run(Sub()
                Dim Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
                ' In de-DE the priority would be written as "0,5", yet the sitemap must carry
                ' "0.5".
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                Click(Form.Style_XML)
                Click(Part("CS_PaneBTN"))
                SelectRow("/index")
                Click(Part("FO_PriorityHead_Opt"))
                Click(Part("FO_ChangeFreqHead_Opt"))
                Click(Part("FO_LastModHead_Opt"))
                OpenFinalize(Out)
                Click(Part("F_GenerateSitemapLB"))
                ' The thread's own culture is put back before Run returns.
                Threading.Thread.CurrentThread.CurrentCulture = Culture
            End Sub)
        ' Elements are looked up in the sitemaps.org 0.9 namespace, so unqualified names would not
        ' match.
        Dim Sitemap As XDocument = XDocument.Load(Path.Combine(Out, "sitemap.xml")), Sitemaps As XNamespace = "http://www.sitemaps.org/schemas/sitemap/0.9"
        Assert.Equal(Sitemaps + "urlset", Sitemap.Root.Name)
        Dim Index As XElement = Sitemap.Root.Elements(Sitemaps + "url").Single(Function(Url) Url.Element(Sitemaps + "loc").Value = "http://www.example.com/index.html")
        ' The option elements must follow loc, in the order lastmod, changefreq, priority.
        Assert.Equal({"loc", "lastmod", "changefreq", "priority"}, Index.Elements().Select(Function(Element) Element.Name.LocalName))
        Assert.Equal({Date.Today.ToString("yyyy-MM-dd"), "Weekly", "0.5"}, Index.Elements().Skip(1).Select(Function(Element) Element.Value))
        ' Only the two included pages become url elements.
        Assert.Equal(2, Sitemap.Root.Elements().Count())
    End Sub

    <Fact>
    Public Sub ATakenNameGetsANumberAndCompressGzips()
        Dim Out As String = Directory.CreateDirectory(Path.Combine(Temp, "out-names")).FullName
        ReadyToGenerate(Out)
        Run(Sub()
                Click(Form.Style_Text)
                ' The first click writes sitemap.txt; the second finds that name taken and writes
                ' sitemap-1.txt.
                Click(Part("F_GenerateSitemapLB"))
                Click(Part("F_GenerateSitemapLB"))
                Part("F_CompressCB").Checked = True
                ' With compression on, the file is named sitemap.txt.gz, a name not yet taken.
                Click(Part("F_GenerateSitemapLB"))
            End Sub)
        ' A numbered copy holds the same text as the first file.
        Assert.Equal(File.ReadAllText(Path.Combine(Out, "sitemap.txt")), File.ReadAllText(Path.Combine(Out, "sitemap-1.txt")))
        ' Decompressing the .gz must give back the same text as sitemap.txt.
        Using Packed As New GZipStream(File.OpenRead(Path.Combine(Out, "sitemap.txt.gz")), CompressionMode.Decompress), Reader As New StreamReader(Packed)
            Assert.Equal(File.ReadAllText(Path.Combine(Out, "sitemap.txt")), Reader.ReadToEnd())
        End Using
    End Sub

    <Fact>
    Public Sub NothingIncludedIsError1003()
        Dim Out As String = Directory.CreateDirectory(Path.Combine(Temp, "out-empty")).FullName
        ReadyToGenerate(Out)
        Dim Shown As List(Of String) = Run(Sub()
                                               ' Each included page is focused and clicked, which
                                               ' excludes it, so nothing is left to include.
                                               For Each Page As String In {"/index", "/About"}
                                                   Row(Page).Focused = True
                                                   Click(Form.CrawledFilesLV)
                                               Next
                                               Click(Part("F_GenerateSitemapLB"))
                                           End Sub)
        Assert.Equal({"Error 1003: 'File(s) to be Included' Cannot be Empty"}, Shown)
        ' The error stops generation before any file is written.
        Assert.False(File.Exists(Path.Combine(Out, "sitemap.txt")))
    End Sub

    <Fact>
    Public Sub GenerateWithoutAnAddressOpensTheURLEntry()
        Run(Sub()
                OpenFinalize(Temp)
                ' With no address set, Generate closes the finalize menu and opens the URL entry
                ' instead.
                Click(Part("F_GenerateSitemapLB"))
                Assert.False(Form.FinalizeMenuPanel.Visible)
                Assert.Equal(Form.CrawlSpace.Bottom, Form.CrawledFilesLV.Top)
                ' The list returns to its full span, from the crawl space down to 473.
                Assert.Equal(473, Form.CrawledFilesLV.Bottom)
                Assert.True(Form.URL_Text.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub AnExistingSitemapIsReplacedOnlyWhenConfirmed()
        Using Server As New FtpServer
            ' An old sitemap.xml on the server is what triggers the overwrite question.
            File.WriteAllText(Path.Combine(Server.Www, "sitemap.xml"), "old")
            Jobs.CrawlOnline(Server)
            Dim Upload As Action = Sub()
                                       Click(Form.Style_Text)
                                       OpenFinalize(Directory.CreateDirectory(Path.Combine(Temp, "out-overwrite")).FullName)
                                       Part("F_UploadCB").Checked = True
                                       Click(Part("F_GenerateSitemapLB"))
                                   End Sub
            ' Cancel must stop the upload, leaving the old file and sending no text sitemap.
            Dim Shown As List(Of String) = Run(Upload, Function() Not Form.UploadSitemap.IsBusy, {DialogResult.Cancel})
            Assert.Equal({"Overwrite Existing Sitemap?"}, Shown)
            Assert.Equal("old", File.ReadAllText(Path.Combine(Server.Www, "sitemap.xml")))
            Assert.False(File.Exists(Path.Combine(Server.Www, "sitemap.txt")))
            ' With OK, the old XML sitemap is removed and sitemap.txt is uploaded in its place.
            Shown = Run(Upload, Function() Not Form.UploadSitemap.IsBusy, {DialogResult.OK})
            Assert.Equal({"Overwrite Existing Sitemap?", "Sitemap Upload Successful"}, Shown)
            Assert.False(File.Exists(Path.Combine(Server.Www, "sitemap.xml")))
            Assert.True(File.Exists(Path.Combine(Server.Www, "sitemap.txt")))
        End Using
    End Sub
End Class
