' Handles the shared mouse, focus and value events of the main form's drawn buttons and labels,
' keeps per-file sitemap options in the string tables LastModVar, ChangeFreqVar and PriorityVar,
' and writes sitemaps, a robots.txt and an upload. Each table row holds the file key from the list
' view's second column, an enabled flag stored as "True" or "False", and a value.
' Control_ItemFocused reads the focused file's row into the option controls, and
' Control_ValueChanged writes the controls back into that row. SaveXML turns those rows into child
' elements of each url entry, SaveTXT writes only addresses, and SaveRobots builds Disallow lines
' from RobotVar. Every routine except UploadSite runs under On Error Resume Next, so its failures
' are skipped unless Err is checked.
Option Explicit On
Option Infer Off

Partial Public Class main
    Inherits System.Windows.Forms.Form

    '===================================================================================================================================================  
    '==========================================================START OF MAIN FORM=======================================================================  
    '=================================================================================================================================================== 
#Region "Main Form Code"

#Region "Main Form Objects (Non-Control)"

    ''' <summary>
    ''' Undoes the hover and press look when the pointer leaves. Buttons drawn through Image lose
    ''' their overlay image, and background-image buttons go back to their normal picture. The flat
    ''' labels are refreshed, which repaints them and wipes the overlay Control_MouseDown drew with
    ''' CreateGraphics, because that drawing is not kept.
    ''' </summary>
    Protected Friend Sub Control_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        If sender Is FCloseBTN Or sender Is FOCloseBTN Or sender Is U_CloseBTN Or sender Is Bro_Label Or sender Is F_SitemapLocationBroLB Or sender Is CS_ExpandBTN Or sender Is CS_PaneBTN Then sender.Image = Nothing
        If sender Is F_UploadSettingsLB Then F_UploadSettingsLB.BackgroundImage = My.Resources.UploadSettingsBTN_Normal
        If sender Is F_GenerateSitemapLB Then F_GenerateSitemapLB.BackgroundImage = My.Resources.GenerateBTN_Normal
        If sender Is FO_LastModHead_Opt Or sender Is FO_ChangeFreqHead_Opt Or sender Is FO_PriorityHead_Opt Then sender.Image = My.Resources.Enabled_Hover
        If sender Is FO_RoboYesBTN Then FO_RoboYesBTN.BackgroundImage = My.Resources.RobotYes_Normal
        If sender Is FO_RoboNoBTN Then FO_RoboNoBTN.BackgroundImage = My.Resources.RobotNo_Normal
        If sender Is ScanBTN Then ScanBTN.BackgroundImage = My.Resources.CrawlBTN_Normal
        If sender Is U_ConfirmBTN Then U_ConfirmBTN.BackgroundImage = My.Resources.SaveBTN_Normal
        If sender Is F_SitemapLocationLB Or sender Is URL_Label Or sender Is Style_Text Or sender Is Style_XML Or sender Is Type_Online Or sender Is Type_Offline Or sender Is FTP_LoginLB Then DirectCast(sender, System.Windows.Forms.Control).Refresh()
    End Sub

    Protected Friend Sub Control_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        On Error Resume Next
        ' Comparisons bind left to right, so this reads as (Tag = "UploadWND") = False. While the
        ' upload window is shown, only controls tagged "UploadWND" get a pressed look.
        If UploadWND.Visible And sender.Tag = "UploadWND" = False Then Exit Sub

        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If sender Is FCloseBTN Or sender Is FOCloseBTN Or sender Is U_CloseBTN Then sender.Image = My.Resources.CloseBTN_Press
            If sender Is Bro_Label Or sender Is F_SitemapLocationBroLB Then sender.Image = My.Resources.BrowseBTN_Press
            If sender Is CS_ExpandBTN Or sender Is CS_PaneBTN Then sender.Image = My.Resources.Arrow_Press
            If sender Is F_UploadSettingsLB Then F_UploadSettingsLB.BackgroundImage = My.Resources.UploadSettingsBTN_Press
            If sender Is F_GenerateSitemapLB Then F_GenerateSitemapLB.BackgroundImage = My.Resources.GenerateBTN_Press
            If sender Is FO_LastModHead_Opt Or sender Is FO_ChangeFreqHead_Opt Or sender Is FO_PriorityHead_Opt Then
                ' The option headers and robot buttons show as pressed only while a file is
                ' selected. Otherwise the whole sub ends, so none of the later checks run.
                If CrawledFilesLV.SelectedItems.Count > 0 Then sender.Image = My.Resources.Enabled_Press Else Exit Sub
            End If
            If sender Is FO_RoboYesBTN Then
                If CrawledFilesLV.SelectedItems.Count > 0 Then FO_RoboYesBTN.BackgroundImage = My.Resources.RobotYes_Press Else Exit Sub
            End If
            If sender Is FO_RoboNoBTN Then
                If CrawledFilesLV.SelectedItems.Count > 0 Then FO_RoboNoBTN.BackgroundImage = My.Resources.RobotNo_Press Else Exit Sub
            End If
            If sender Is ScanBTN Then ScanBTN.BackgroundImage = My.Resources.CrawlBTN_Press
            If sender Is U_ConfirmBTN Then U_ConfirmBTN.BackgroundImage = My.Resources.SaveBTN_Press
            If sender Is URL_Label Or sender Is F_SitemapLocationLB Or sender Is Style_Text Or sender Is Style_XML Or sender Is Type_Online Or sender Is Type_Offline Or sender Is FTP_LoginLB Then
                Dim Overlay As Graphics, ShadowColor As Brush

                With DirectCast(sender, System.Windows.Forms.Control)
                    ' Refreshing first clears any overlay left from an earlier press, so tints do
                    ' not pile up.
                    .Refresh()
                    ' An alpha of 10 out of 255 gives only a faint grey tint over the whole
                    ' control.
                    ShadowColor = New SolidBrush(Color.FromArgb(10, Color.DimGray))
                    Overlay = .CreateGraphics()
                    Overlay.FillRectangle(ShadowColor, New RectangleF(New PointF(0, 0), .Size))
                    Overlay.Dispose() : ShadowColor.Dispose()
                End With

                With DirectCast(sender, System.Windows.Forms.Control).CreateGraphics()
                    ' DrawRectangle covers one extra pixel to the right and bottom. Width - 1 and
                    ' Height - 1 keep the 1-pixel border inside the control instead of clipping
                    ' those two edges.
                    .DrawRectangle(Pens.DimGray, New Rectangle(New Point(0, 0), New Size(DirectCast(sender, System.Windows.Forms.Control).Width - 1, DirectCast(sender, System.Windows.Forms.Control).Height - 1)))
                    .Dispose()
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only when a file is selected and the options panel is shown. Each of the three scans
    ''' runs from 0 to Items.Count inclusive, so it checks Count + 1 rows.
    ''' </summary>
    Protected Friend Sub Control_ItemFocused(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        If CrawledFilesLV.SelectedItems.Count <= 0 Then Exit Sub

        If FileOptionsPanel.Visible = True Then
            Dim LastModIntFound As Integer, ChangeFreqIntFound As Integer, PriorityIntFound As Integer, iFile As System.Windows.Forms.ListViewItem = CrawledFilesLV.FocusedItem
            ' A row whose key is not the file resets the date picker to disabled and today, so
            ' with no matching row the picker ends in that state. A matching row ends the scan:
            ' "True" enables the picker and loads the stored date, "False" disables and resets it,
            ' and any other flag leaves it as earlier rows left it.
            For LastModIntFound = 0 To CrawledFilesLV.Items.Count 'LastModVar
                If LastModVar(LastModIntFound, 0) = iFile.SubItems(1).Text Then
                    If LastModVar(LastModIntFound, 1) = "True" Then
                        FO_LastModDTP.Enabled = True
                        If IsNothing(LastModVar(LastModIntFound, 2)) = False Then FO_LastModDTP.Value = LastModVar(LastModIntFound, 2)
                        Exit For
                    ElseIf LastModVar(LastModIntFound, 1) = "False" Then
                        FO_LastModDTP.Enabled = False
                        FO_LastModDTP.Value = Date.Today
                        Exit For
                    End If
                    Exit For
                Else
                    FO_LastModDTP.Enabled = False
                    FO_LastModDTP.Value = Date.Today
                End If
            Next

            For ChangeFreqIntFound = 0 To CrawledFilesLV.Items.Count 'ChangeFreqVar
                If ChangeFreqVar(ChangeFreqIntFound, 0) = iFile.SubItems(1).Text Then
                    If ChangeFreqVar(ChangeFreqIntFound, 1) = "True" Then
                        FO_ChaFreqCMB.Enabled = True
                        If IsNothing(ChangeFreqVar(ChangeFreqIntFound, 2)) = False Then FO_ChaFreqCMB.SelectedItem = ChangeFreqVar(ChangeFreqIntFound, 2)
                        Exit For
                    ElseIf ChangeFreqVar(ChangeFreqIntFound, 1) = "False" Then
                        FO_ChaFreqCMB.Enabled = False
                        ' Index 3 of the combo list is the fallback selection whenever the file
                        ' has no enabled change-frequency setting.
                        FO_ChaFreqCMB.SelectedIndex = 3
                        Exit For
                    End If
                    Exit For
                Else
                    FO_ChaFreqCMB.Enabled = False
                    FO_ChaFreqCMB.SelectedIndex = 3
                End If
            Next

            For PriorityIntFound = 0 To CrawledFilesLV.Items.Count 'PriorityVar
                If PriorityVar(PriorityIntFound, 0) = iFile.SubItems(1).Text Then
                    If PriorityVar(PriorityIntFound, 1) = "True" Then
                        FO_PriorityTB.Enabled = True
                        ' Priority is stored as a fraction, while the track bar counts in tenths.
                        ' A stored "0.7" gives Value 7, and the fallback 5 matches a stored 0.5.
                        If IsNothing(PriorityVar(PriorityIntFound, 2)) = False Then FO_PriorityTB.Value = PriorityVar(PriorityIntFound, 2) * 10
                        Exit For
                    ElseIf PriorityVar(PriorityIntFound, 1) = "False" Then
                        FO_PriorityTB.Enabled = False
                        FO_PriorityTB.Value = 5
                        Exit For
                    End If
                    Exit For
                Else
                    FO_PriorityTB.Enabled = False
                    FO_PriorityTB.Value = 5
                End If
            Next
            ' The robot buttons are enabled for any selected file, whatever the tables hold.
            FO_RoboYesBTN.Enabled = True
            FO_RoboNoBTN.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Placeholder prompts: on entry, a box still showing its prompt is cleared so typing starts
    ''' empty. Control_Leave puts the prompt back.
    ''' </summary>
    Protected Friend Sub Control_Enter(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        If sender Is U_UsernameTXT Then
            With U_UsernameTXT
                If .Text = "Enter Username" Then .Text = Nothing
            End With
        ElseIf sender Is U_PassTXT Then
            With U_PassTXT
                ' In a single-line If every statement after Then is conditional, so masking is
                ' switched on only together with clearing the prompt.
                If .Text = "Enter Password" Then .Text = Nothing : .PasswordChar = "*" : .UseSystemPasswordChar = True
            End With
        ElseIf sender Is U_URLTXT Then
            With U_URLTXT
                If .Text = "Enter Website Host" Then .Text = Nothing
            End With
        ElseIf sender Is OfflineWebAddressTXT Then
            With OfflineWebAddressTXT
                If .Text = "Enter URL" Then .Text = Nothing
            End With
        End If
    End Sub

    Protected Friend Sub Control_Leave(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        If sender Is U_UsernameTXT Then
            With U_UsernameTXT
                ' VB compares a String with Nothing as if it were an empty string, so this matches
                ' a box left empty.
                If .Text = Nothing Then .Text = "Enter Username"
            End With
        ElseIf sender Is U_PassTXT Then
            With U_PassTXT
                ' The mask is removed so the restored prompt shows as readable text.
                If .Text = Nothing Then .Text = "Enter Password" : .PasswordChar = Nothing : .UseSystemPasswordChar = False
            End With
        ElseIf sender Is U_URLTXT Then
            With U_URLTXT
                If .Text = Nothing Then .Text = "Enter Website Host"
            End With
        ElseIf sender Is OfflineWebAddressTXT Then
            With OfflineWebAddressTXT
                If .Text = Nothing Then .Text = "Enter URL"
            End With
        End If
    End Sub

    Protected Friend Sub Control_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        If sender Is URL_Text Then
        End If
    End Sub

    Protected Friend Sub Control_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next

        If sender Is F_UploadCB Then
            ' Submitting is offered only while uploading is checked. Unchecking upload also
            ' unchecks submit, since Nothing converts to False.
            F_SubmitCB.Enabled = F_UploadCB.Checked
            If F_SubmitCB.Enabled = False Then F_SubmitCB.Checked = Nothing
        Else
            ' 50,000 URLs is the sitemap protocol's per-file limit. Above it the options are not
            ' recorded, and the save routines also refuse to write. A disabled control is only
            ' being reset by the focus handler, so that change is not recorded either.
            If CrawledFilesLV.SelectedItems.Count <= 0 Or CrawledFilesLV.Items.Count > 50000 Or sender.Enabled = False Then Exit Sub

            If sender Is FO_LastModDTP Then
                ' Looks first for the file's existing row, then for the first row with no key. If
                ' both scans fail, the table is full and nothing is recorded. The loop variable
                ' keeps its value when GoTo leaves the loop, so n is the chosen row. For example,
                ' if rows 0 to 2 hold other files and row 3 is empty, the first scan finds nothing
                ' and the second stops at n = 3.
                Dim iFile As System.Windows.Forms.ListViewItem = CrawledFilesLV.FocusedItem, n As Integer = 0
                For n = 0 To CrawledFilesLV.Items.Count
                    If LastModVar(n, 0) = iFile.SubItems(1).Text Then GoTo SaveLastMod
                Next
                For n = 0 To CrawledFilesLV.Items.Count
                    If IsNothing(LastModVar(n, 0)) = True Then GoTo SaveLastMod
                Next
                Exit Sub
SaveLastMod:
                LastModVar(n, 0) = iFile.SubItems(1).Text
                LastModVar(n, 1) = FO_LastModDTP.Enabled.ToString
                ' The picker's display text is stored rather than a Date, and SaveXML writes that
                ' text unchanged as the lastmod value.
                LastModVar(n, 2) = FO_LastModDTP.Text
            ElseIf sender Is FO_ChaFreqCMB Then
                Dim iFile As System.Windows.Forms.ListViewItem = CrawledFilesLV.FocusedItem, n As Integer = 0
                For n = 0 To CrawledFilesLV.Items.Count
                    If ChangeFreqVar(n, 0) = iFile.SubItems(1).Text Then GoTo SaveChangeFreq
                Next
                For n = 0 To CrawledFilesLV.Items.Count
                    If IsNothing(ChangeFreqVar(n, 0)) = True Then GoTo SaveChangeFreq
                Next
                Exit Sub
SaveChangeFreq:
                ChangeFreqVar(n, 0) = iFile.SubItems(1).Text
                ChangeFreqVar(n, 1) = FO_ChaFreqCMB.Enabled.ToString
                ChangeFreqVar(n, 2) = FO_ChaFreqCMB.SelectedItem.ToString
            ElseIf sender Is FO_PriorityTB Then
                Dim iFile As System.Windows.Forms.ListViewItem = CrawledFilesLV.FocusedItem, n As Integer = 0
                For n = 0 To CrawledFilesLV.Items.Count
                    If PriorityVar(n, 0) = iFile.SubItems(1).Text Then GoTo SavePriority
                Next
                For n = 0 To CrawledFilesLV.Items.Count
                    If IsNothing(PriorityVar(n, 0)) = True Then GoTo SavePriority
                Next
                Exit Sub
SavePriority:
                PriorityVar(n, 0) = iFile.SubItems(1).Text
                PriorityVar(n, 1) = FO_PriorityTB.Enabled.ToString
                ' Track bar tenths become a fraction: Value 7 is stored as "0.7".
                ' Control_ItemFocused multiplies it back by 10, and SaveXML converts it with CDbl.
                PriorityVar(n, 2) = (FO_PriorityTB.Value / 10).ToString
            ElseIf sender Is F_UploadCB Then
            Else
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' On each tick, places the list view directly under CrawlSpace, with height 397, when that
    ''' panel is 39 or 75 pixels high. At any other CrawlSpace height nothing is moved.
    ''' </summary>
    Protected Friend Sub Control_Elapsed(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        If CrawlSpace.Height = 39 Then
            If CrawledFilesLV.Location <> New Point(0, 39) Then CrawledFilesLV.Location = New Point(0, 39)
            CrawledFilesLV.Height = 397
        ElseIf CrawlSpace.Height = 75 Then
            If CrawledFilesLV.Location <> New Point(0, 75) Then CrawledFilesLV.Location = New Point(0, 75)
            CrawledFilesLV.Height = 397
        End If
    End Sub
#End Region

#Region "Sitemap Saving"


    ''' <summary>
    ''' When SitemapStyle is 0, the user is asked whether to switch to XML. OK simulates a click on
    ''' Style_XML through Control_MouseClick with EMUMouseclick. The Else belongs to the inner If,
    ''' so declining just ends the sub.
    ''' </summary>
    Protected Friend Sub XML_Only()
        On Error Resume Next 'Actually changing options when not set to XML sitemaps
        If SitemapStyle = 0 Then If PresetMode_Text("These options only apply to XML sitemaps. Would you " & vbNewLine & "like to switch to XML format?", 0, Nothing) = DialogResult.OK Then Control_MouseClick(Style_XML, EMUMouseclick) Else Exit Sub
    End Sub

    Protected Friend Sub SaveXML(ByVal SitemapPath As String) 'Saves XML sitemaps to users system
        Dim x As Integer, y As String, z As String, UrlElement As System.Xml.Linq.XElement, xElement2 As System.Xml.Linq.XElement
        Dim xDoc As System.Xml.Linq.XDocument, xElement1 As System.Xml.Linq.XElement, GlobalXMLNamespace As XNamespace = "http://www.sitemaps.org/schemas/sitemap/0.9", URLSETTag As XName = GlobalXMLNamespace.GetName("urlset")
        Dim LocalXMLNamespace As XNamespace = "", XMLTag As XName = LocalXMLNamespace.GetName("xmlns"), URLTag As XName = GlobalXMLNamespace.GetName("url"), LOCTag As XName = GlobalXMLNamespace.GetName("loc"), PriorityTag As XName = GlobalXMLNamespace.GetName("priority"), ChangeFreqTag As XName = GlobalXMLNamespace.GetName("changefreq"), LastModTag As XName = GlobalXMLNamespace.GetName("lastmod")

        On Error Resume Next
        If CrawledFilesLV.Items.Count <= 0 Or CrawledFilesLV.Items.Count > 50000 Then Exit Sub
        xDoc = New XDocument(New XDeclaration("1.0", "UTF-8", Nothing)) 'Sitemap Container
        With xDoc 'Main Sitemap Top
            ' An xmlns attribute with no namespace declares the sitemap namespace as the default.
            ' The url, loc and option tags, all created in that namespace, are therefore written
            ' without a prefix.
            xElement1 = New XElement(URLSETTag) : xElement1.Add(New XAttribute(XMLTag, "http://www.sitemaps.org/schemas/sitemap/0.9")) : xElement1.Add("")
            .Add(xElement1) 'End of Sitemap Top
        End With

        For x = 0 To CrawledFilesLV.Items.Count - 1 'Begining of individual URL Parent-Child
            ' Only list items drawn in black are written. Items in any other colour are left out
            ' here and in SaveTXT.
            If CrawledFilesLV.Items(x).ForeColor = Color.Black Then
                If WebsiteLocal = False Then
                    z = WebsiteURL
                Else
                    z = OfflineWebAddress
                End If
                ' The base is WebsiteURL when online and OfflineWebAddress when offline. The path
                ' is the second column minus its first character, joined to the third column, and
                ' the whole address is then escaped.
                y = CrawledFilesLV.Items(x).SubItems(1).Text.Remove(0, 1) & CrawledFilesLV.Items(x).SubItems(2).Text
                UrlElement = New XElement(URLTag) : UrlElement.Add(New XElement(LOCTag, Escape_URL(z & y)))

                ' Each option is inserted right after loc, so later inserts land in front of
                ' earlier ones. After the three loops the order is loc, lastmod, changefreq,
                ' priority. A row adds an element only when its flag is "True" and it holds a
                ' value.
                For ii As Integer = 0 To CrawledFilesLV.Items.Count
                    If PriorityVar(ii, 0) = CrawledFilesLV.Items(x).SubItems(1).Text Then
                        If PriorityVar(ii, 1) = "True" And IsNothing(PriorityVar(ii, 2)) = False Then
                            xElement2 = New XElement(PriorityTag) : xElement2.Add(CDbl(PriorityVar(ii, 2))) 'Priority Object
                            UrlElement.Nodes(0).AddAfterSelf(xElement2)
                        End If
                    End If
                Next

                For ii As Integer = 0 To CrawledFilesLV.Items.Count
                    If ChangeFreqVar(ii, 0) = CrawledFilesLV.Items(x).SubItems(1).Text Then
                        If ChangeFreqVar(ii, 1) = "True" And IsNothing(ChangeFreqVar(ii, 2)) = False Then
                            xElement2 = New XElement(ChangeFreqTag) : xElement2.Add(ChangeFreqVar(ii, 2)) 'Change Frquency
                            UrlElement.Nodes(0).AddAfterSelf(xElement2)
                        End If
                    End If
                Next

                For ii As Integer = 0 To CrawledFilesLV.Items.Count
                    If LastModVar(ii, 0) = CrawledFilesLV.Items(x).SubItems(1).Text Then
                        If LastModVar(ii, 1) = "True" And IsNothing(LastModVar(ii, 2)) = False Then
                            xElement2 = New XElement(LastModTag) : xElement2.Add(LastModVar(ii, 2))
                            UrlElement.Nodes(0).AddAfterSelf(xElement2)
                        End If
                    End If
                Next

                xDoc.Root.Add(UrlElement)
            End If
        Next

        ' If no item qualified, an error is shown instead of saving a sitemap with an empty
        ' urlset. A save that fails is reported too.
        Err.Clear()
        If xDoc.Root.HasElements = True Then xDoc.Save(SitemapPath) Else PresetMode_Text("1003", 3, "'File(s) to be Included' Cannot be Empty")
        ' Err was cleared just before the save, so errors skipped earlier in the loops cannot
        ' trigger this message.
        If Err.Number <> 0 Then PresetMode_Text("1008", 3, "Sitemap Save Failed")
    End Sub

    ''' <summary>
    ''' Writes one escaped address per line, using the same black-item rule and path joining as
    ''' SaveXML. In offline mode every item is skipped while OfflineWebAddress is Nothing, which
    ''' leads to the empty-list error.
    ''' </summary>
    Protected Friend Sub SaveTXT(ByVal SitemapPath As String) 'Saves TXT sitemaps to users system
        Dim UrlList As String, ii As Integer

        On Error Resume Next
        If CrawledFilesLV.Items.Count <= 0 Or CrawledFilesLV.Items.Count > 50000 Then Exit Sub

        For ii = 0 To CrawledFilesLV.Items.Count - 1
            If CrawledFilesLV.Items(ii).ForeColor = Color.Black Then
                If WebsiteLocal = True And IsNothing(OfflineWebAddress) = False Then
                    UrlList = UrlList & Escape_URL(OfflineWebAddress & CrawledFilesLV.Items(ii).SubItems(1).Text.Remove(0, 1) & CrawledFilesLV.Items(ii).SubItems(2).Text) & vbCrLf
                ElseIf WebsiteLocal = False Then
                    UrlList = UrlList & Escape_URL(WebsiteURL & CrawledFilesLV.Items(ii).SubItems(1).Text.Remove(0, 1) & CrawledFilesLV.Items(ii).SubItems(2).Text) & vbCrLf
                End If
            End If
        Next

        ' Lines end in CRLF and the file is written as UTF-8, replacing any existing file. A write
        ' that fails is reported.
        Err.Clear()
        ' UrlList starts as Nothing, which & treats as empty text. It still equals Nothing here
        ' when no line was added.
        If UrlList <> Nothing Then FileIO.FileSystem.WriteAllText(SitemapPath, UrlList, False, System.Text.Encoding.UTF8) Else PresetMode_Text("1003", 3, "'File(s) to be Included' Cannot be Empty")
        If Err.Number <> 0 Then PresetMode_Text("1008", 3, "Sitemap Save Failed")
    End Sub

#End Region

#Region "Robots.txt Saving"

    ''' <summary>
    ''' Starts with one User-agent line covering all robots, then adds a Disallow line for each
    ''' RobotVar row whose third column names FO_RoboNoBTN, using the first column as the path. Rows
    ''' are scanned from 0 to Items.Count inclusive.
    ''' </summary>
    Protected Friend Sub SaveRobots(ByVal WebsitePath As String) 'Saves Robots.txt to users system
        Dim UrlList As String = "User-agent: *" & vbNewLine, ii As Integer

        On Error Resume Next
        If CrawledFilesLV.Items.Count <= 0 Or CrawledFilesLV.Items.Count > 50000 Then Exit Sub

        For ii = 0 To CrawledFilesLV.Items.Count
            If RobotVar(ii, 2) = "FO_RoboNoBTN" Then UrlList &= "Disallow: " & RobotVar(ii, 0) & vbNewLine
        Next

        ' "User-agent: *" is 13 characters and vbNewLine adds 2, giving 15. A length above 15
        ' therefore means at least one Disallow line; otherwise no file is written. RobotsFile is
        ' set to the path either way.
        If Len(UrlList) > 15 Then FileIO.FileSystem.WriteAllText(WebsitePath & "\robots.txt", UrlList, False)
        RobotsFile = WebsitePath & "\robots.txt"
    End Sub
#End Region

#Region "Sitemap Uploading"
    ''' <summary>
    ''' Passes the file, address and optional credentials to Evrnetwork.UploadFile. On Error GoTo
    ''' routes any error to one "Upload Failed" message, and Exit Sub keeps a successful run from
    ''' reaching that handler.
    ''' </summary>
    Protected Friend Sub UploadSite(ByVal SitemapPath As String, ByVal WebAddress As String, Optional ByVal Username As String = Nothing, Optional ByVal Pass As String = Nothing)
        On Error GoTo ErrorHandler

        Evrnetwork.UploadFile(SitemapPath, WebAddress, Username, Pass, False, 300)

        Exit Sub
ErrorHandler:
        MsgBox("Upload Failed")
    End Sub
#End Region
#End Region
End Class
