' Scans a site's files into CrawledFilesLV, writes a sitemap from that list, and can upload it and
' ping search engines. Site_Scan reads a local folder directly, or an FTP /www/ listing through
' the ScanSite_Online worker and FTP_ListDir on the UI thread; Sort_Count and PageCount then sort
' the list and count it by item colour. GenerateSitemap picks a free file name, stores it in the
' shared fields TrueSave and SitemapExt, writes the file and can start UploadSitemap, whose
' Sitemap_Upload can in turn start SubmitSitemap. Each worker reads those shared fields, so they
' must be set before it starts. Most methods use On Error Resume Next, so a failing statement is
' skipped rather than ending the method.
Imports System.IO
Imports System.xml
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.Net.WebClient
Imports System.Net.FtpWebRequest
Imports Utilities.FTP

Partial Public Class main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the UploadSitemap worker. It uploads the file at UploadLoc to /www/sitemap plus
    ''' Extension, so the remote name never carries the local "-N" suffix. It then uploads the
    ''' robots file, and finally starts SubmitSitemap if that option is checked. Any refusal or
    ''' failed upload returns before the later steps.
    ''' </summary>
    Protected Friend Sub Sitemap_Upload(ByVal UploadLoc As String, ByVal Extension As String)
        '''''''''''''''''''''''''''''''''''''''''''''''''
        On Error Resume Next    'Error Handler
        '''''''''''''''''''''''''''''''''''''''''''''''''
        If Evrnetwork.IsAvailable Then
            ' Missing credentials only open the FTP login control; the method then carries on and
            ' assigns whatever the three fields hold.
            If IsNothing(WebsiteUsername) = True Or IsNothing(WebsitePassword) = True Or IsNothing(WebsiteHost) = True Then
                Call Control_MouseClick(FTP_LoginLB, EMUMouseclick)
            End If
            With Pelronor_FTP
                .Hostname = WebsiteHost
                .Username = WebsiteUsername
                .Password = WebsitePassword
                ' Both formats are checked, so an existing .txt sitemap is also replaced when an
                ' .xml one is uploaded, and the reverse.
                If .FtpFileExists("/www/sitemap.txt") = True Or .FtpFileExists("/www/sitemap.xml") = True Then
                    Dim SM_Overwrite As DialogResult = PresetMode_Text("Overwrite Existing Sitemap?", 0, Nothing)
                    If SM_Overwrite = DialogResult.OK Then
                        ' After the user confirms, both formats are deleted, leaving only the
                        ' newly uploaded file on the server.
                        If .FtpFileExists("/www/sitemap.txt") = True Then : .FtpDelete("/www/sitemap.txt") : End If
                        If .FtpFileExists("/www/sitemap.xml") = True Then : .FtpDelete("/www/sitemap.xml") : End If
                    Else
                        ' Declining the overwrite ends everything, so neither the robots upload
                        ' nor the submission runs.
                        Exit Sub
                    End If
                End If
                ' A failed upload stops here, before the robots file and the search-engine
                ' submission are attempted.
                If .Upload(UploadLoc, "/www/sitemap" & Extension) = False Then
                    Call PresetMode_Text("1006", 3, "Sitemap Upload Failed")
                    Exit Sub
                Else
                    Call PresetMode_Text("Sitemap Upload Successful", 2, Nothing)
                End If
                ' The robots file is uploaded only when a path is set and that file exists
                ' locally. Otherwise this step is skipped and submission still follows.
                If RobotsFile <> Nothing Then
                    If File.Exists(RobotsFile) = True Then
                        If .FtpFileExists("/www/robots.txt") = True Then
                            Dim Robot_Overwrite As DialogResult = PresetMode_Text("Overwrite Existing Robot File?", 0, Nothing)
                            If Robot_Overwrite = DialogResult.OK Then
                                .FtpDelete("/www/robots.txt")
                            Else
                                ' Declining the robots overwrite also skips the submission step
                                ' below, even though the sitemap is already uploaded.
                                Exit Sub
                            End If
                        End If
                        If .Upload(RobotsFile, "/www/robots.txt") = False Then
                            Call PresetMode_Text("1007", 3, "Robot File Upload Failed")
                            Exit Sub
                        Else
                            Call PresetMode_Text("Robot File Upload Successful", 2, Nothing)
                        End If
                    End If
                End If
                ' Submission is chained from here rather than from GenerateSitemap, so it only
                ' runs after a successful sitemap upload.
                If F_SubmitCB.Checked Then
                    SubmitSitemap.RunWorkerAsync()
                End If
            End With
        Else
            Call PresetMode(11)
        End If
    End Sub

    ''' <summary>
    ''' Pings Bing and then Google with WebAddress appended to each ping URL. Both outcomes from
    ''' Sitemap_Submission are shown together in one message, so one engine failing doesn't hide the
    ''' other's result. When no network is available, nothing is reported.
    ''' </summary>
    Protected Friend Sub SubmitSite_Task(ByVal WebAddress As String)
        '''''''''''''''''''''''''''''''''''''''''''''''''
        On Error Resume Next    'Error Handler
        '''''''''''''''''''''''''''''''''''''''''''''''''
        If Evrnetwork.IsAvailable Then
            Dim Bin_SubmitStat As Boolean
            ' WebAddress is appended as given; any escaping must already be done, as
            ' SubmitSitemap_Work does with Escape_URL.
            If Sitemap_Submission("http://www.bing.com/webmaster/ping.aspx?sitemap=" & WebAddress) = False Then
                Bin_SubmitStat = False
            Else
                Bin_SubmitStat = True
            End If

            Dim Goog_SubmitStat As Boolean
            If Sitemap_Submission("http://www.google.com/ping?sitemap=" & WebAddress) = False Then
                Goog_SubmitStat = False
            Else
                Goog_SubmitStat = True
            End If

            Dim Bin_STR As String
            If Bin_SubmitStat = False Then
                Bin_STR = "Bing: Submission Failed"
            Else
                Bin_STR = "Bing: Submission Successful"
            End If

            Dim Goog_STR As String
            If Goog_SubmitStat = False Then
                Goog_STR = "Google: Submission Failed"
            Else
                Goog_STR = "Google: Submission Successful"
            End If
            ' The two status lines are separated by a blank line, e.g. "Bing: Submission
            ' Successful", an empty line, then "Google: Submission Failed".
            Call PresetMode_Text(Bin_STR & vbNewLine & vbNewLine & Goog_STR, 2, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Toggles the finalize panel. Opening it shrinks CrawledFilesLV by 91 and FileOptionsPanel by
    ''' the panel's height plus 1; closing it adds the same amounts back. The sizes therefore stay
    ''' balanced only if each open is matched by a close.
    ''' </summary>
    Public Sub FinalizeMenu()
        '''''''''''''''''''''''''''''''''''''''''''''''''
        On Error Resume Next    'Error Handler
        '''''''''''''''''''''''''''''''''''''''''''''''''
        If URL_Label.Enabled = False Then
            ' Simulating Enter on the URL label commits a pending URL edit before the menu
            ' changes.
            Call Control_KeyUp(URL_Label, New KeyEventArgs(Keys.Enter))
        End If
        If FileOptionsPanel.Visible = True Then
            Call Control_MouseClick(FOCloseBTN, EMUMouseclick)
        End If
        ' Visible and Enabled are always set together below. A panel with only one of them true
        ' matches neither branch and is left alone.
        If FinalizeMenuPanel.Visible = False And FinalizeMenuPanel.Enabled = False Then
            If CrawlSpace.Height > 39 Then Call Resize_CrawlSpace()
            CrawledFilesLV.Height -= 91 : FileOptionsPanel.Height -= FinalizeMenuPanel.Height + 1
            With FinalizeMenuPanel
                .Enabled = True
                .Visible = True
            End With
        ElseIf FinalizeMenuPanel.Visible = True And FinalizeMenuPanel.Enabled Then
            CrawledFilesLV.Height += 91 : FileOptionsPanel.Height += FinalizeMenuPanel.Height + 1
            With FinalizeMenuPanel
                .Enabled = False
                .Visible = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Sets the file name column's width: 450 above a form width of 815 and 300 below it. At
    ''' exactly 815 the width becomes 170 with the file options panel shown, or 430 without it.
    ''' </summary>
    Protected Friend Sub main_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        '''''''''''''''''''''''''''''''''''''''''''''''''
        On Error Resume Next    'Error Handler
        '''''''''''''''''''''''''''''''''''''''''''''''''
        If Me.Width > 815 Then
            CF_FileName.Width = 450
        Else
            CF_FileName.Width = 300
        End If
        If Me.Width = 815 Then
            If FileOptionsPanel.Visible = True Then
                CF_FileName.Width -= 130
            Else
                CF_FileName.Width += 130
            End If
        End If
        If FileOptionsPanel.Visible = True Then : FileOptionsPanel.Refresh() : End If
    End Sub

    ''' <summary>
    ''' Every repaint of the form also repaints the file options pane.
    ''' </summary>
    Private Sub main_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Call FileOptionPane_Paint()
    End Sub

    Protected Friend Function Escape_URL(ByVal URL As String) As String
        '''''''''''''''''''''''''''''''''''''''''''''''''
        On Error Resume Next    'Error Handler
        '''''''''''''''''''''''''''''''''''''''''''''''''
        Dim Uri As String = URL
        If Uri.ToLower.StartsWith("http://") Then : Uri = Uri.Remove(0, 7) : End If
        If Uri.ToLower.StartsWith("https://") Then : Uri = Uri.Remove(0, 8) : End If
        If Uri.ToLower.StartsWith("ftp://") Then : Uri = Uri.Remove(0, 6) : End If
        ' A colon is escaped only after the host, so a port stays as it is.
        Uri = Uri.Substring(0, Uri.IndexOf("/") + 1) & Uri.Substring(Uri.IndexOf("/") + 1).Replace(":", "%3A")
        ' When the string has no slash, IndexOf gives -1, so the host part is empty and every
        ' colon in the string is escaped.
        Uri = Uri.Replace(" ", "%20")
        Uri = Uri.Replace("'", "%27")
        ' The original URL decides the prefix, so input with no scheme comes back without one.
        If URL.ToLower.StartsWith("http://") Or URL.ToLower.StartsWith("ftp://") Then
            Uri = Uri.Insert(0, "http://")
        ElseIf URL.ToLower.StartsWith("https://") Then
            Uri = Uri.Insert(0, "https://")
        End If
        Return Uri
    End Function

    ''' <summary>
    ''' Counts list items by colour: Black marks a recognised webpage type and DarkGray any other
    ''' file. MiscCount picks which colour is counted.
    ''' </summary>
    Protected Friend Function PageCount(Optional ByVal MiscCount As Boolean = False) As String
        '''''''''''''''''''''''''''''''''''''''''''''''''
        On Error Resume Next    'Error Handler
        '''''''''''''''''''''''''''''''''''''''''''''''''
        Dim File_Count As Integer = 0
        If MiscCount = False Then
            For Item_Index As Integer = 0 To CrawledFilesLV.Items.Count - 1
                ' The colour compared here is the item's own ForeColor, which the scan methods
                ' copy from the file name column.
                If CrawledFilesLV.Items.Item(Item_Index).ForeColor = Color.Black Then
                    File_Count += 1
                End If
            Next
        Else
            For Item_Index As Integer = 0 To CrawledFilesLV.Items.Count - 1
                If CrawledFilesLV.Items.Item(Item_Index).ForeColor = Color.DarkGray Then
                    File_Count += 1
                End If
            Next
        End If
        ' The count comes back as grouped text, e.g. 1234 gives "1,234" with the culture's group
        ' separator.
        Return Format(File_Count, "#,0")
    End Function

    ''' <summary>
    ''' Sorts the list when forced or when the CF_Sort setting is on, then refreshes both status-bar
    ''' counts.
    ''' </summary>
    Protected Friend Sub Sort_Count(Optional ByVal ObligatorySort As Boolean = False)
        '''''''''''''''''''''''''''''''''''''''''''''''''
        On Error Resume Next    'Error Handler
        '''''''''''''''''''''''''''''''''''''''''''''''''
        Call RegKey_Load()
        ' Forcing the sort lets the scan methods sort even when the setting is off.
        If ObligatorySort Or CF_Sort = True Then
            CrawledFilesLV.Sorting = Windows.Forms.SortOrder.Ascending
            CrawledFilesLV.Sort()
        End If
        STS_FileCountLB.Text = "Webpages: " & PageCount()
        STS_MiscCountLB.Text = "Miscellaneous File(s): " & PageCount(True)
    End Sub

    ''' <summary>
    ''' Builds the sitemap file. Missing prerequisites are routed to their UI first: a URL, a
    ''' scanned list and a save folder. The method then picks an unused name, writes XML when
    ''' SitemapStyle is 1 and text otherwise (gzip-compressed if chosen), writes the robots file,
    ''' and can start the upload worker.
    ''' </summary>
    Protected Friend Sub GenerateSitemap()
        '''''''''''''''''''''''''''''''''''''''''''''''''
        On Error Resume Next    'Error Handler
        '''''''''''''''''''''''''''''''''''''''''''''''''
        If WebsiteURL = Nothing Or WebsiteURL = "Enter Website URL" Then
            ' With no website URL, the finalize menu is closed and the URL entry is reopened
            ' instead of generating.
            Call Control_MouseClick(FCloseBTN, EMUMouseclick)
            If CrawlSpace.Height <> 39 Then Call Resize_CrawlSpace()
            If URL_Label.Visible = True Then : Call Control_MouseClick(URL_Label, EMUMouseclick) : End If
            Exit Sub
        End If
        If CrawlSpace.Height > 39 Then Call Resize_CrawlSpace()
        With CrawledFilesLV
            ' An empty list starts a scan through the scan button before generation continues.
            If .Items.Count = 0 Then Call Control_MouseClick(ScanBTN, EMUMouseclick)
        End With
        ' The folder browser is offered first. If the folder is still unset or missing afterwards,
        ' the Desktop is used.
        If WebsiteSav = Nothing Or FileIO.FileSystem.DirectoryExists(WebsiteSav) = False Then
            Call Control_MouseClick(F_SitemapLocationBroLB, EMUMouseclick)
        End If
        If WebsiteSav = Nothing Or FileIO.FileSystem.DirectoryExists(WebsiteSav) = False Then
            WebsiteSav = FileIO.SpecialDirectories.Desktop
        End If
        SitemapExt = ""
        SitemapSTR = ""
        TrueSave = ""
        If SitemapStyle = 1 Then
            SitemapExt = ".xml"
        Else
            SitemapExt = ".txt"
        End If
        If F_CompressCB.Checked = True And SitemapExt.EndsWith(".gz") = False Then
            SitemapExt += ".gz"
        End If
        ' Finds a free name. For example, if sitemap.xml and sitemap-1.xml exist, the loop checks
        ' sitemap.xml twice (Incrementation 0), then sitemap-1.xml, then settles on sitemap-2.xml.
        Dim Incrementation As Integer = 0
        SitemapSTR = "sitemap"
        If WebsiteSav.EndsWith("\") = False Then : WebsiteSav += "\" : End If
        While FileIO.FileSystem.FileExists(WebsiteSav & SitemapSTR & SitemapExt) = True
            If Incrementation = 0 Then
                SitemapSTR = "sitemap"
            Else
                SitemapSTR = "sitemap-" & Incrementation
            End If
            ' SitemapExt already got ".gz" above when compression is on, so this re-check adds
            ' nothing inside the loop.
            If F_CompressCB.Checked = True And SitemapExt.EndsWith(".gz") = False Then
                SitemapExt += ".gz"
            End If
            Incrementation += 1
        End While
        ' TrueSave is set before the offline-address check, and UploadSitemap_Work later uploads
        ' from this path.
        TrueSave = WebsiteSav & SitemapSTR & SitemapExt
        If WebsiteLocal = True Then
            If OfflineWebAddressTXT.Visible = True Then : Call Control_KeyUp(OfflineWebAddressTXT, New KeyEventArgs(Keys.Enter)) : End If
            ' Local sites need a public address for the sitemap. Without a usable one, the entry
            ' box is shown and nothing is written.
            If OfflineWebAddress = Nothing Or OfflineWebAddress.Contains(" ") Or OfflineWebAddress = "http://" Then
                With OfflineWebAddressTXT
                    .Text = "Enter URL"
                    .Enabled = True
                    .Visible = True
                End With
                Exit Sub
            End If
        End If
        ' The compressed case writes the plain sitemap to the temp folder under the same name,
        ' then compresses it into TrueSave.
        If F_CompressCB.Checked = True Then
            If SitemapStyle = 1 Then
                Call SaveXML(FileIO.SpecialDirectories.Temp & "\" & SitemapSTR & SitemapExt)
            Else
                Call SaveTXT(FileIO.SpecialDirectories.Temp & "\" & SitemapSTR & SitemapExt)
            End If
            Call CompressFile((FileIO.SpecialDirectories.Temp & "\" & SitemapSTR & SitemapExt), TrueSave)
        Else
            If SitemapStyle = 1 Then
                Call SaveXML(WebsiteSav & SitemapSTR & SitemapExt)
            Else
                Call SaveTXT(WebsiteSav & SitemapSTR & SitemapExt)
            End If
        End If
        ' The robots file is written beside the sitemap in the save folder on each generation.
        Call SaveRobots(WebsiteSav)
        If F_UploadCB.Checked Then
            UploadSitemap.RunWorkerAsync()
        End If
    End Sub

    Public Sub ScanSite_Online_Work(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScanSite_Online.DoWork
        ' The list is filled on the UI thread, which owns the list view.
        Call Invoke(File_List_Delegate, Pelronor_FTP)
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and reads the TrueSave and SitemapExt that GenerateSitemap set
    ''' just before starting this worker.
    ''' </summary>
    Public Sub UploadSitemap_Work(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UploadSitemap.DoWork
        Call Sitemap_Upload(TrueSave, SitemapExt)
    End Sub

    Public Sub SubmitSitemap_Work(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubmitSitemap.DoWork
        ' The submitted address is the uploaded /www/sitemap with its extension, on WebsiteHost
        ' as Escape_URL gives it over http.
        Call SubmitSite_Task(Escape_URL(WebsiteHost & "sitemap" & SitemapExt))
    End Sub

    ''' <summary>
    ''' Rescans the site into the list. It only proceeds when the crawl area ends at height 39,
    ''' after any collapse from 75. Per-file settings and the old list are cleared first, and then a
    ''' local folder or the FTP /www/ directory is read.
    ''' </summary>
    Protected Friend Sub Site_Scan()
        ' A URL that is missing, still the placeholder text, or contains a space stops the scan
        ' before any state is cleared.
        If WebsiteURL = Nothing OrElse WebsiteURL.ToLower = "enter website url" OrElse WebsiteURL.Contains(" ") Then Exit Sub
        If URL_Text.Enabled = True Then : Call Control_KeyUp(URL_Text, New KeyEventArgs(Keys.Enter)) : End If
        If CrawlSpace.Height = 75 Then Call Resize_CrawlSpace()
        Call RegKey_Load()
        If CrawlSpace.Height = 39 Then
            WebsiteSav = Nothing
            ' Array.Clear resets each element to its default but keeps the array lengths.
            Array.Clear(LastModVar, 0, LastModVar.Length)
            Array.Clear(ChangeFreqVar, 0, ChangeFreqVar.Length)
            Array.Clear(PriorityVar, 0, PriorityVar.Length)
            Array.Clear(RobotVar, 0, RobotVar.Length)
            CrawledFilesLV.Items.Clear()
            If WebsiteLocal = True Then
                If FileIO.FileSystem.DirectoryExists(WebsiteURL) Then
                    ' Only files directly in the folder are listed; subfolders are not searched.
                    For Each SiteFile As String In FileIO.FileSystem.GetFiles(WebsiteURL)
                        Dim LV_File As New ListViewItem
                        Dim FileName_Column As New ListViewItem.ListViewSubItem
                        Dim FileType_Column As New ListViewItem.ListViewSubItem
                        Dim FileSize_Column As New ListViewItem.ListViewSubItem
                        Dim FileModDate_Column As New ListViewItem.ListViewSubItem

                        With LV_File
                            .UseItemStyleForSubItems = False
                            ' The first column shows a marker letter in a symbol font: "a" for
                            ' recognised file types and "r" for others.
                            .Font = New Font("WebDings", 9, FontStyle.Regular, GraphicsUnit.Point)
                            .Text = "a"
                            .ToolTipText = .Text.Substring(1)
                            .SubItems.AddRange(New ListViewItem.ListViewSubItem() {FileName_Column, FileType_Column, FileSize_Column, FileModDate_Column})
                        End With

                        With FileName_Column
                            .Font = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point)
                            ' The name keeps one separator before it. For example, a folder
                            ' "C:\site\" (8 characters) and the file "C:\site\index.html" give
                            ' "\index.html", and then "\index" once the extension is removed.
                            .Text = SiteFile.Remove(0, WebsiteURL.Length - 1)
                            If FileIO.FileSystem.GetFileInfo(SiteFile).Extension.Length > 0 Then
                                .Text = .Text.Replace(FileIO.FileSystem.GetFileInfo(SiteFile).Extension, "")
                            End If
                        End With

                        With FileType_Column
                            .Text = FileIO.FileSystem.GetFileInfo(SiteFile).Extension

                            ' The extension includes its dot, such as ".html", and is compared
                            ' with each FT_STR entry. A match colours the row Black, and no match
                            ' leaves it DarkGray, which is what PageCount counts.
                            For FileType_Count As Integer = 0 To FT_STR.Count - 1
                                If (.Text = FT_STR(FileType_Count)) Then
                                    FileName_Column.ForeColor = Color.Black
                                    Exit For
                                Else
                                    FileName_Column.ForeColor = Color.DarkGray
                                End If
                            Next

                            .ForeColor = FileName_Column.ForeColor
                        End With

                        With FileSize_Column
                            .ForeColor = FileName_Column.ForeColor
                            ' The size is the byte count divided by CP_Val, formatted with the
                            ' separators and decimal places in DS_Sym, DP_Sym and DP_STR, with
                            ' CP_STR appended.
                            .Text = Format(((FileIO.FileSystem.GetFileInfo(SiteFile).Length) / CP_Val), "#" & DS_Sym & "0" & DP_Sym & DP_STR) & CP_STR
                        End With

                        With FileModDate_Column
                            .ForeColor = FileName_Column.ForeColor
                            .Text = FileIO.FileSystem.GetFileInfo(SiteFile).LastWriteTime
                        End With

                        With LV_File
                            For FileType_Count As Integer = 0 To FT_STR.Count - 1
                                If (FileType_Column.Text = FT_STR(FileType_Count)) Then
                                    FileType_Column.ForeColor = Color.Black
                                    .Text = "a"
                                    Exit For
                                Else
                                    .ForeColor = Color.DarkGray
                                    .Text = "r"
                                End If
                            Next
                            .ForeColor = FileName_Column.ForeColor
                        End With

                        ' Equality is exact: a file is left out only when its attributes are
                        ' exactly one of these five sets; Hidden alone is how Mono marks a dot file.
                        If IO.File.GetAttributes(SiteFile) <> (IO.FileAttributes.Hidden Or IO.FileAttributes.Archive) And IO.File.GetAttributes(SiteFile) <> _
                            (IO.FileAttributes.ReadOnly Or IO.FileAttributes.Hidden Or IO.FileAttributes.Archive) And IO.File.GetAttributes(SiteFile) <> (IO.FileAttributes.Hidden _
                                Or IO.FileAttributes.System Or IO.FileAttributes.Archive) And IO.File.GetAttributes(SiteFile) <> (IO.FileAttributes.Hidden Or IO.FileAttributes.System) And IO.File.GetAttributes(SiteFile) <> IO.FileAttributes.Hidden Then
                            CrawledFilesLV.Items.Add(LV_File)
                        End If
                    Next
                End If
                ' Hides the activity indicator once the local scan ends.
                Call NetworkActivity(False, "")
            ElseIf WebsiteLocal = False Then
                ' A remote scan needs all three FTP fields. Otherwise the login control is opened
                ' and no listing starts.
                If FTP_Credentials() = True Then
                    Call Set_FTPCred(Pelronor_FTP)
                    ScanSite_Online.RunWorkerAsync()
                Else
                    Call Control_MouseClick(FTP_LoginLB, EMUMouseclick)
                End If
            End If
            ' For a remote scan this runs before the worker fills the list, which is why
            ' FTP_ListDir sorts and counts again after filling it.
            Call Sort_Count(True)
        End If
    End Sub

    ''' <summary>
    ''' True when username, password and host are all non-Nothing. An empty string still counts as
    ''' set.
    ''' </summary>
    Public Function FTP_Credentials() As Boolean
        If IsNothing(WebsiteUsername) = False And IsNothing(WebsitePassword) = False And IsNothing(WebsiteHost) = False Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies the stored credentials onto the given FTP client, or opens the login control when any
    ''' of them is missing.
    ''' </summary>
    Public Sub Set_FTPCred(ByVal FTPClient As Utilities.FTP.FTPclient)
        '''''''''''''''''''''''''''''''''''''''''''''''''
        On Error Resume Next    'Error Handler
        '''''''''''''''''''''''''''''''''''''''''''''''''
        If FTP_Credentials() = True Then
            With FTPClient
                .Username = WebsiteUsername
                .Password = WebsitePassword
                .Hostname = WebsiteHost
            End With
        Else
            Call Control_MouseClick(FTP_LoginLB, EMUMouseclick)
        End If
    End Sub

    ''' <summary>
    ''' Delegate type used to marshal FTP_ListDir onto the UI thread from the scan worker.
    ''' </summary>
    Public Delegate Sub File_ListD(ByVal FTPClient As Utilities.FTP.FTPclient)
    ''' <summary>
    ''' Fills the list from the FTP /www/ directory in the same column layout and colouring as the
    ''' local scan, and must run on the UI thread. Names get a leading "/" and extensions a leading
    ''' "." so FT_STR matching works as it does for local files.
    ''' </summary>
    Public Sub FTP_ListDir(ByVal FTPClient_Obj As Utilities.FTP.FTPclient)
        Dim DirName As FTPdirectory = FTPClient_Obj.ListDirectoryDetail("/www/")
        Dim FileName As FTPdirectory = DirName.GetFiles("")
        ' The list is hidden while items are added, so it isn't redrawn after each one.
        CrawledFilesLV.Visible = False
        For Each File As FTPfileInfo In FileName
            Dim LV_File As New ListViewItem
            Dim FileName_Column As New ListViewItem.ListViewSubItem
            Dim FileType_Column As New ListViewItem.ListViewSubItem
            Dim FileSize_Column As New ListViewItem.ListViewSubItem
            Dim FileModDate_Column As New ListViewItem.ListViewSubItem

            With LV_File
                .UseItemStyleForSubItems = False
                .Font = New Font("WebDings", 9, FontStyle.Regular, GraphicsUnit.Point)
                .Text = "a"
                .ToolTipText = .Text.Substring(1)
                .SubItems.AddRange(New ListViewItem.ListViewSubItem() {FileName_Column, FileType_Column, FileSize_Column, FileModDate_Column})
            End With

            With FileName_Column
                .Font = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point)
                .Text = "/" & File.NameOnly
            End With

            With FileType_Column
                ' FTPfileInfo.Extension is given a dot here so it matches the ".ext" form that
                ' FileInfo.Extension yields in the local scan.
                .Text = "." & File.Extension

                For FileType_Count As Integer = 0 To FT_STR.Count - 1
                    If (.Text = FT_STR(FileType_Count)) Then
                        FileName_Column.ForeColor = Color.Black
                        Exit For
                    Else
                        FileName_Column.ForeColor = Color.DarkGray
                    End If
                Next

                .ForeColor = FileName_Column.ForeColor
            End With

            With FileSize_Column
                .ForeColor = FileName_Column.ForeColor
                .Text = Format(((File.Size) / CP_Val), "#" & DS_Sym & "0" & DP_Sym & DP_STR) & CP_STR
            End With

            With FileModDate_Column
                .ForeColor = FileName_Column.ForeColor
                .Text = File.FileDateTime
            End With

            With LV_File
                For FileType_Count As Integer = 0 To FT_STR.Count - 1
                    If (FileType_Column.Text = FT_STR(FileType_Count)) Then
                        FileType_Column.ForeColor = Color.Black
                        .Text = "a"
                        Exit For
                    Else
                        .ForeColor = Color.DarkGray
                        .Text = "r"
                    End If
                Next
                .ForeColor = FileName_Column.ForeColor
            End With

            CrawledFilesLV.Items.Add(LV_File)
        Next
        ' Shows the list again, then sorts and counts it now that the remote items are present.
        CrawledFilesLV.Visible = True
        Call Sort_Count(True)
    End Sub

    ''' <summary>
    ''' Shows the activity indicator by default. Hiding it also sets its tooltip to the given text.
    ''' </summary>
    Public Sub NetworkActivity(Optional ByVal Visibility As Boolean = True, Optional ByVal Tooltip As String = Nothing)
        '''''''''''''''''''''''''''''''''''''''''''''''''
        On Error Resume Next    'Error Handler
        '''''''''''''''''''''''''''''''''''''''''''''''''
        With ActivityIndi
            If Visibility = True Then
                .Enabled = True
                .Visible = True
            Else
                .Visible = False
                .Enabled = False
                SightToolTip.SetToolTip(ActivityIndi, Tooltip)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs Critical_ComponentSearch once when the form loads; any error there is ignored.
    ''' </summary>
    Private Sub main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '''''''''''''''''''''''''''''''''''''''''''''''''
        On Error Resume Next    'Error Handler
        '''''''''''''''''''''''''''''''''''''''''''''''''
        Call Critical_ComponentSearch()
    End Sub

    ''' <summary>
    ''' Delegate type whose signature matches SubmitSite_Task.
    ''' </summary>
    Public Delegate Sub Submit_SitemapD(ByVal WebAddress As String)
End Class

''' <summary>
''' Orders ListView items by the text of one column, using String.Compare. Column 0 is the item's
''' own text.
''' </summary>
Class ListViewItemComparer
    Implements IComparer
    ''' <summary>
    ''' Index of the subitem that is compared; it defaults to 0.
    ''' </summary>
    Private col As Integer
    Public Sub New()
        col = 0
    End Sub
    Public Sub New(ByVal column As Integer)
        col = column
    End Sub
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Casts both arguments to ListViewItem, so any other object type makes the cast throw.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Compare = String.Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
    End Function
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Class
