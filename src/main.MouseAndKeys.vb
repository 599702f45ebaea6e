' Handles left and right mouse clicks, hovers and key releases for many of the form's controls
' through three shared handlers, each branching on which control raised the event. Clicks switch
' display modes (URL editing, crawl space, file options pane, online or offline crawling, text or
' XML sitemap) and open the folder dialogs and the upload login window. They also record per-file
' sitemap options in the LastModVar, ChangeFreqVar, PriorityVar and RobotVar tables, keyed by list
' item text. The handlers call each other with made-up event arguments: a browse click sends an
' Enter key to Control_KeyUp to commit a path, and a pane click calls Control_MouseHover to
' repaint its arrow. While UploadWND is visible, click and hover handling goes ahead only for
' controls whose Tag is "UploadWND".
Partial Public Class main
    Inherits System.Windows.Forms.Form

    'APPLICATION SETTINGS

    Public STS_EvrnetBTN As System.Windows.Forms.ToolStripButton
    Public EvrnetBTN_Context As System.Windows.Forms.ContextMenu

    '-----------------------
    '---MAIN CONTROL SUBS---
    '-----------------------
    Protected Friend Sub Control_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        ' The left-button branch is one If/ElseIf chain on the identity of sender, so a click runs
        ' at most one branch; a control not listed does nothing beyond the gate and RegKey_Load.
        If e.Button = Windows.Forms.MouseButtons.Left then 'Left mouse button orders
            ' The comparison binds before And, so this reads as "window visible and Tag is not
            ' UploadWND"; the rest of the form stays inert behind the upload window.
            If UploadWND.Visible = True And sender.Tag = "UploadWND" = False Then Exit Sub

            ' RegKey_Load is called before any branch is chosen, so it runs on every left click
            ' that gets past the upload-window gate.
            RegKey_Load()
            If sender Is URL_Label Or sender Is URL_Text Then 'Change website URL
                URL_Edit(False)
            ElseIf sender Is ScanBTN Then
                ' The button image goes back to its normal state before Site_Scan runs, so the
                ' pressed look doesn't stay on during the scan.
                sender.BackgroundImage = My.Resources.CrawlBTN_Normal
                Site_Scan() 'SCANBTN click
            ElseIf sender Is Bro_Label Then 'Select website path
                sender.Image = Nothing
                With Bro_Dialog
                    .RootFolder = Environment.SpecialFolder.Desktop
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' The chosen folder always ends with a separator, e.g. "C:\Site" becomes
                        ' "C:\Site\"; a drive root such as "C:\" already ends with one and is left
                        ' as is.
                        If Not .SelectedPath.EndsWith("\") Then
                            .SelectedPath = .SelectedPath & "\"
                        End If
                        URL_Text.Text = Bro_Dialog.SelectedPath
                        URL_Text.SelectionStart = URL_Text.Text.Length 'set text cursor at the end
                        ' Sends a made-up Enter key through Control_KeyUp, which calls
                        ' URL_Edit(False), so the picked path is committed just as if the user had
                        ' typed it and pressed Enter.
                        Control_KeyUp(URL_Text, New System.Windows.Forms.KeyEventArgs(Windows.Forms.Keys.Enter))
                    End If
                End With
            ElseIf sender Is CS_ExpandBTN Then
                ' Reuses the hover handler to set the Arrow_Hover image, then resizes the crawl
                ' space; Update forces the options panel to repaint at once after the resize.
                Control_MouseHover(sender, New System.EventArgs) 'Expand/contract crawlspace
                Resize_CrawlSpace()
                FileOptionsPanel.Update()
            ElseIf sender Is CS_PaneBTN Or sender Is FOCloseBTN Then  'Open/Close file options pane
                ' FOCloseBTN is left out so it keeps its own image; the hover handler would give
                ' it CloseBTN_Hover.
                If Not sender Is FOCloseBTN Then Control_MouseHover(sender, New System.EventArgs)
                ' A disabled URL_Label is taken to mean a URL edit is open, so it is committed
                ' first with a made-up Enter.
                If URL_Label.Enabled = False Then Control_KeyUp(URL_Label, New System.Windows.Forms.KeyEventArgs(Windows.Forms.Keys.Enter)) 'Editing URL
                ' Closes the finalize menu by re-entering this handler as an FCloseBTN click,
                ' which calls FinalizeMenu and clears that button's image.
                If FinalizeMenuPanel.Visible = True Then Control_MouseClick(FCloseBTN, EMUMouseclick) 'hide finalize menu
                With CS_PaneBTN
                    ' The button's Tag holds the pane state: "Left" means the pane is shown.
                    ' Hiding it widens the list by 215 and the file name column by 110, and
                    ' showing it takes back the same amounts. The two branches must stay symmetric
                    ' or the widths drift on each toggle. Any other Tag value changes nothing.
                    If .Tag = "Left" Then
                        .Tag = "Right"
                        .BackgroundImage = My.Resources.RightArrow_Normal
                        With FileOptionsPanel
                            .Visible = False
                            .Enabled = False
                        End With
                        With CrawledFilesLV
                            .Width += 215
                        End With
                        With CF_FileName
                            .Width += 110
                        End With
                        SightToolTip.SetToolTip(CS_PaneBTN, "Expand File Options Pane")
                    ElseIf .Tag = "Right" Then
                        .Tag = "Left"
                        .BackgroundImage = My.Resources.LeftArrow_Normal
                        With CrawledFilesLV
                            .Width -= 215
                        End With
                        With CF_FileName
                            .Width -= 110
                        End With
                        With FileOptionsPanel
                            .Enabled = True
                            .Visible = True
                            .Refresh()
                        End With
                        SightToolTip.SetToolTip(CS_PaneBTN, "Collapse File Options Pane")
                    End If
                End With

            ElseIf sender Is Style_Text Then 'sitemap style
                ' SitemapStyle is 0 for text and 1 for XML; the chosen option is drawn DimGray and
                ' the other DarkGray.
                sender.ForeColor = Color.DimGray
                Style_XML.ForeColor = Color.DarkGray
                SitemapStyle = 0
            ElseIf sender Is Style_XML Then
                sender.ForeColor = Color.DimGray
                Style_Text.ForeColor = Color.DarkGray
                SitemapStyle = 1
            ElseIf sender Is Type_Online Then 'change to online crawling
                sender.ForeColor = Color.DimGray
                Type_Offline.ForeColor = Color.DarkGray
                ' Online mode hides the offline address box and puts its placeholder back, then
                ' shows the FTP login label instead.
                With OfflineWebAddressTXT
                    .Text = "Enter URL"
                    .Enabled = False
                    .Visible = False
                End With
                With FTP_LoginLB
                    .Enabled = True
                    .Visible = True
                End With
                WebsiteLocal = False 'save settings
            ElseIf sender Is Type_Offline Then 'change to offline crawling
                sender.ForeColor = Color.DimGray
                Type_Online.ForeColor = Color.DarkGray
                With FTP_LoginLB
                    .Visible = False
                    .Enabled = False
                End With
                ' An open URL edit is committed before the offline address box takes its place.
                If URL_Text.Visible = True Then Control_KeyUp(URL_Text, New System.Windows.Forms.KeyEventArgs(Windows.Forms.Keys.Enter)) 'Deselect URL_text
                With OfflineWebAddressTXT
                    ' Restores the last committed offline address, unless none was kept (Nothing)
                    ' or it is still the placeholder.
                    If Not IsNothing(OfflineWebAddress) And OfflineWebAddress <> "Enter URL" Then .Text = OfflineWebAddress
                    .Enabled = True
                    .Visible = True
                End With
                Type_Offline.Focus()
                WebsiteLocal = True 'save settings
            ElseIf sender Is CrawledFilesLV Then 'deselecting/selecting files
                ' The focused item's Text works as a flag: "r" marks it left out of the sitemap
                ' and drawn DarkGray, and a click sets "a" and black. The option handlers below
                ' test that DarkGray colour to spot left-out files.
                With CrawledFilesLV.FocusedItem
                    If .Text = "r" Then
                        .Text = "a"
                        .ForeColor = Color.Black
                        For a = 0 To .SubItems.Count - 1
                            .SubItems(a).ForeColor = Color.Black
                        Next
                    Else
                        .Text = "r"
                        .ForeColor = Color.DarkGray
                        For b = 0 To .SubItems.Count - 1
                            .SubItems(b).ForeColor = Color.DarkGray
                        Next
                        ' Leaving a file out resets the option editors to their defaults and
                        ' disables them: today's date, list index 3, priority 5 (stored later as
                        ' "0.5") and both robot buttons off.
                        FO_LastModDTP.Value = Date.Today
                        FO_LastModDTP.Enabled = False
                        FO_ChaFreqCMB.SelectedIndex = 3
                        FO_ChaFreqCMB.Enabled = False
                        FO_PriorityTB.Value = 5
                        FO_PriorityTB.Enabled = False
                        FO_RoboYesBTN.Enabled = False
                        FO_RoboNoBTN.Enabled = False 'set everything to defaults
                    End If
                    ' Sort_Count(False) runs after either toggle, whether the file was just
                    ' included or left out.
                    Sort_Count(False)
                End With
            ElseIf sender Is FO_LastModHead_Opt Then  'lastmod option clicks
                sender.Image = My.Resources.Enabled_Hover
                ' Each option header acts only when a list item is selected, and it works on the
                ' FocusedItem.
                If CrawledFilesLV.SelectedItems.Count > 0 Then
                    XML_Only()
                    With CrawledFilesLV.FocusedItem
                        ' For a left-out file the user is asked first. OK re-includes it by
                        ' replaying a list click, which flips "r" to "a". Cancel leaves everything
                        ' unchanged.
                        If .ForeColor = Color.DarkGray Then
                            If PresetMode_Text("Include file in sitemap?", 2, Nothing) = Windows.Forms.DialogResult.OK Then
                                Control_MouseClick(CrawledFilesLV, EMUMouseclick)
                            Else
                                Exit Sub
                            End If
                        End If
                        ' Two-pass slot lookup: the first pass finds a row whose key matches the
                        ' file's second subitem, and the second finds the first empty row. If
                        ' neither turns up among the 50001 rows, nothing is recorded. E.g. a file
                        ' already at slot 7 is updated in place; a new file with rows 0 to 2 in
                        ' use goes to slot 3.
                        Dim slot As Integer = 0
                        For slot = 0 To 50000
                            If LastModVar(slot, 0) = .SubItems(1).Text Then GoTo LastModFound
                        Next
                        For slot = 0 To 50000
                            If IsNothing(LastModVar(slot, 0)) Then GoTo LastModFound
                        Next
                        Exit Sub
LastModFound:
                        ' The header click toggles the date picker. The row then keeps the key,
                        ' the enabled state as "True" or "False" and the picker's displayed text,
                        ' so a disabled entry still holds its last date.
                        With FO_LastModDTP
                            If .Enabled = False Then
                                .Enabled = True
                            Else
                                .Enabled = False
                            End If
                        End With
                        LastModVar(slot, 0) = .SubItems(1).Text
                        LastModVar(slot, 1) = FO_LastModDTP.Enabled.ToString
                        LastModVar(slot, 2) = FO_LastModDTP.Text
                    End With
                Else
                    Exit Sub
                End If
            ElseIf sender Is FO_ChangeFreqHead_Opt Then 'changefreq option clicks
                sender.Image = My.Resources.Enabled_Hover
                If CrawledFilesLV.SelectedItems.Count > 0 Then
                    With CrawledFilesLV.FocusedItem
                        If .ForeColor = Color.DarkGray Then
                            If PresetMode_Text("Include file in sitemap?", 2, Nothing) = Windows.Forms.DialogResult.OK Then
                                Control_MouseClick(CrawledFilesLV, EMUMouseclick)
                            Else
                                Exit Sub
                            End If
                        End If
                        ' Same lookup-and-toggle pattern as the last-modified table, but column 2
                        ' holds the text of the selected change-frequency item.
                        Dim slot As Integer = 0
                        For slot = 0 To 50000
                            If ChangeFreqVar(slot, 0) = .SubItems(1).Text Then GoTo ChangeFreqFound
                        Next
                        For slot = 0 To 50000
                            If IsNothing(ChangeFreqVar(slot, 0)) Then GoTo ChangeFreqFound
                        Next
                        Exit Sub
ChangeFreqFound:
                        With FO_ChaFreqCMB
                            If .Enabled = False Then
                                .Enabled = True
                            Else
                                .Enabled = False
                            End If
                        End With
                        ChangeFreqVar(slot, 0) = .SubItems(1).Text
                        ChangeFreqVar(slot, 1) = FO_ChaFreqCMB.Enabled.ToString
                        ChangeFreqVar(slot, 2) = FO_ChaFreqCMB.SelectedItem.ToString
                    End With
                Else
                    Exit Sub
                End If
            ElseIf sender Is FO_PriorityHead_Opt Then 'Re-prioritize bttn clicks
                sender.Image = My.Resources.Enabled_Hover
                If CrawledFilesLV.SelectedItems.Count > 0 Then
                    With CrawledFilesLV.FocusedItem
                        If .ForeColor = Color.DarkGray Then
                            If PresetMode_Text("Include file in sitemap?", 2, Nothing) = Windows.Forms.DialogResult.OK Then
                                Control_MouseClick(CrawledFilesLV, EMUMouseclick)
                            Else
                                Exit Sub
                            End If
                        End If
                        Dim slot As Integer = 0
                        For slot = 0 To 50000
                            If PriorityVar(slot, 0) = .SubItems(1).Text Then GoTo PriorityFound
                        Next
                        For slot = 0 To 50000
                            If IsNothing(PriorityVar(slot, 0)) Then GoTo PriorityFound
                        Next
                        Exit Sub
PriorityFound:
                        ' Same toggle pattern for priority, but the row is written after the flip,
                        ' so column 1 always matches the trackbar's new enabled state.
                        With FO_PriorityTB
                            If .Enabled = True Then
                                .Enabled = False
                            Else
                                .Enabled = True
                            End If
                        End With
                        PriorityVar(slot, 0) = .SubItems(1).Text
                        PriorityVar(slot, 1) = FO_PriorityTB.Enabled.ToString
                        ' The trackbar value is scaled to a fraction, e.g. 7 becomes "0.7" and the
                        ' default 5 becomes "0.5".
                        PriorityVar(slot, 2) = (FO_PriorityTB.Value / 10).ToString
                    End With
                Else
                    Exit Sub
                End If
            ElseIf sender Is FO_RobotHead_Opt Then
                ' The robots header only enables or disables both robot buttons together; it
                ' writes nothing to RobotVar.
                With FO_RoboYesBTN
                    If .Enabled = True Then
                        .Enabled = False
                        FO_RoboNoBTN.Enabled = False
                    Else
                        .Enabled = True
                        FO_RoboNoBTN.Enabled = True
                    End If
                End With
            ElseIf sender Is FO_RoboYesBTN Or sender Is FO_RoboNoBTN Then
                If sender Is FO_RoboYesBTN Then
                    sender.BackgroundImage = My.Resources.RobotYes_Normal
                Else
                    sender.BackgroundImage = My.Resources.RobotNo_Normal
                End If
                If CrawledFilesLV.SelectedItems.Count > 0 Then
                    With CrawledFilesLV.FocusedItem
                        ' Unlike the other tables, the robot key joins subitems 1 and 2, so two
                        ' files that share subitem 1 get separate rows. Column 2 gets the clicked
                        ' button's Name; column 1 is not written here.
                        Dim slot As Integer = 0
                        For slot = 0 To 50000
                            If RobotVar(slot, 0) = .SubItems(1).Text & .SubItems(2).Text Then GoTo RobotFound 'yes robots check
                        Next
                        For slot = 0 To 50000
                            If IsNothing(RobotVar(slot, 0)) Then GoTo RobotFound
                        Next
                        Exit Sub
RobotFound:
                        RobotVar(slot, 0) = .SubItems(1).Text & .SubItems(2).Text
                        RobotVar(slot, 2) = sender.Name
                    End With
                Else
                    Exit Sub
                End If
            ElseIf sender Is F_SitemapLocationLB Then  'sitemap location label click
                ' Swaps the location label for an editable text box and a browse button;
                ' Control_KeyUp reverses this when Enter commits the text.
                With F_SitemapLocationLB
                    .Visible = False
                    .Enabled = False
                End With
                With F_SitemapSaveLocationTXT
                    .Enabled = True
                    .Visible = True
                End With
                With F_SitemapLocationBroLB
                    .Enabled = True
                    .Visible = True
                End With
                F_SitemapSaveLocationTXT.Focus()
            ElseIf sender Is F_SitemapLocationBroLB Then  'change save location click
                F_SitemapLocationBroLB.Image = Nothing
                With Bro_Dialog
                    .SelectedPath = 0
                    .RootFolder = Environment.SpecialFolder.Desktop
                    .Description = "Select Sitemap Save Location"
                    ' On OK the chosen path goes through the same Enter commit as typed text. The
                    ' Description is then set back to "Select Website Path" because Bro_Dialog is
                    ' shared with the Bro_Label branch, which never sets it.
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        F_SitemapSaveLocationTXT.Text = .SelectedPath
                        Control_KeyUp(F_SitemapSaveLocationTXT, New System.Windows.Forms.KeyEventArgs(Windows.Forms.Keys.Enter))
                    End If
                    .Description = "Select Website Path"
                End With
            ElseIf  sender Is F_UploadSettingsLB Or sender Is FTP_LoginLB Then  'upload panel click
                If sender Is F_UploadSettingsLB Then sender.BackgroundImage = My.Resources.UploadSettingsBTN_Normal
                ' A hidden URL_Label means the URL is being edited, so that edit is committed
                ' before the upload window opens.
                If URL_Label.Visible = False Then Control_KeyUp(URL_Text, New System.Windows.Forms.KeyEventArgs(Windows.Forms.Keys.Enter))
                ' Seeds the host from the site URL unless it is still the placeholder, compared
                ' without regard to case.
                If WebsiteURL.ToLower <> "enter website url" Then WebsiteHost = WebsiteURL
                With UploadWND
                    .Enabled = True
                    .Visible = True
                    U_ConfirmBTN.Focus()
                    .BringToFront()
                End With
                If Not IsNothing(WebsiteUsername) Then U_UsernameTXT.Text = WebsiteUsername
                ' A stored password is shown masked; the close branch turns masking off again so
                ' its placeholder reads as plain text.
                If Not IsNothing(WebsitePassword) Then
                    U_PassTXT.Text = WebsitePassword
                    U_PassTXT.PasswordChar = "*"
                    U_PassTXT.UseSystemPasswordChar = True
                End If
                If Not IsNothing(WebsiteHost) Then U_URLTXT.Text = WebsiteHost

            ElseIf sender Is F_GenerateSitemapLB Then  'generate sitemap click
                sender.BackgroundImage = My.Resources.GenerateBTN_Normal
                GenerateSitemap()
            ElseIf sender Is STS_PelronorBTN Then  'render options context menu
                ' Shows the context menu near the form's bottom-right corner, e.g. an 800x600 form
                ' gives the point (776, 558) relative to the form.
                PelronorBTN_Context.Show(Me, New Point(Me.ClientRectangle.Location.X + Me.Width - 24, Me.ClientRectangle.Location.Y + Me.Height - 42))
            ElseIf sender Is U_CloseBTN Then  'close upload window
                sender.Image = Nothing
                With UploadWND
                    .Enabled = False
                    .Visible = False
                End With
                ' These placeholder strings are exactly the values the save branch rejects, so a
                ' closed and reopened window can't be saved without new input.
                U_UsernameTXT.Text = "Enter Username"
                With U_PassTXT
                    .PasswordChar = Nothing
                    .UseSystemPasswordChar = False
                    .Text = "Enter Password"
                End With
                U_URLTXT.Text = "Enter Website Host"
            ElseIf sender Is U_ConfirmBTN Then  'click the save button on ftp login window
                sender.BackgroundImage = My.Resources.SaveBTN_Press
                ' All three fields must hold something other than their placeholders; otherwise a
                ' message is shown and nothing is stored.
                If Not IsNothing(U_UsernameTXT.Text) And U_UsernameTXT.Text <> "Enter Username" And Not IsNothing(U_PassTXT.Text) And U_PassTXT.Text <> "Enter Password" And Not IsNothing(U_URLTXT.Text) And U_URLTXT.Text <> "Enter Website Host" Then
                    WebsiteUsername = U_UsernameTXT.Text
                    WebsitePassword = U_PassTXT.Text
                    ' The host is normalised by AbsoluteFormat and also becomes WebsiteURL, so the
                    ' URL label afterwards shows the FTP host.
                    WebsiteHost = AbsoluteFormat(U_URLTXT.Text, True)

                    WebsiteURL = WebsiteHost
                    URL_Label.Text = FormatURL(WebsiteURL, False)
                    ' Closing goes through the U_CloseBTN branch, which resets the fields to
                    ' placeholders. It must come after the values are copied out above.
                    Call Control_MouseClick(U_CloseBTN, EMUMouseclick)
                    FTP_LoginLB.Text = "UPDATE FTP SETTINGS"
                Else
                    PresetMode_Text("Cannot Update. Invalid Settings.", 0, Nothing)
                End If
            ElseIf sender Is STS_FinalizeBTN Or sender Is FCloseBTN Then  'finalize button
                ' FinalizeBTN and FCloseBTN both end up in FinalizeMenu; the close button's hover
                ' image is cleared afterwards.
                FinalizeMenu()
                FCloseBTN.Image = Nothing
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then  'right mouse button orders
            ' A right click on this button re-enters the handler with EMUMouseclick, so it takes
            ' whichever branch that argument's button selects.
            If sender Is STS_PelronorBTN Then  'Pelronor button
                Control_MouseClick(sender, EMUMouseclick)
            End If
        End If
    End Sub
    Protected Friend Sub Control_MouseHover(sender As Object, e As System.EventArgs)
        ' Errors skip to the next statement. This matters because sender is late-bound and not
        ' every control has Image, Tag or CreateGraphics members.
        On Error Resume Next

        ' Uses the same upload-window gate as the click handler, so controls behind the window get
        ' no hover effects.
        If UploadWND.Visible = True And sender.Tag = "UploadWND" = False Then Exit Sub
        If sender Is FCloseBTN Or sender Is FOCloseBTN Or sender Is U_CloseBTN Then  'close/hide button color change
            With sender
                .Image = My.Resources.CloseBTN_Hover
            End With
        ElseIf sender Is Bro_Label Or sender Is F_SitemapLocationBroLB Then  'browse button
            With sender
                .Image = My.Resources.BrowseBTN_Hover
            End With
        ElseIf sender Is CS_ExpandBTN Or sender Is CS_PaneBTN Then  'addition pane arrow
            With sender
                .Image = My.Resources.Arrow_Hover
            End With
        ElseIf sender Is FO_LastModHead_Opt Or sender Is FO_ChangeFreqHead_Opt Or sender Is FO_PriorityHead_Opt Then
            With sender
                .Image = My.Resources.Enabled_Hover
            End With
        ElseIf sender Is F_SitemapLocationLB Or sender Is URL_Label Or sender Is Style_Text Or sender Is Style_XML Or sender Is Type_Online Or sender Is Type_Offline Or sender Is ScanBTN Or sender Is FTP_LoginLB Then 'dim rectangle when hovering over regular controls
            With sender
                ' Draws a one-pixel DimGray outline inset by one pixel, so the right and bottom
                ' edges fall inside the control. E.g. a 100x20 control gets a 99x19 rectangle
                ' covering pixels 0 to 99 and 0 to 19. It is drawn straight to the screen, so the
                ' next repaint removes it.
                Dim g As Graphics = .CreateGraphics()
                g.DrawRectangle(Pens.DimGray, New Rectangle(New Point(0, 0), New Size(.Width - 1, .Height - 1)))
                g.Dispose()
            End With
        End If
    End Sub
    Protected Friend Sub Control_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        ' Errors skip to the next statement, so a failing commit (URL_Edit or FormatWebAddress)
        ' doesn't stop the rest of the branch.
        On Error Resume Next
        ' Enter commits the URL from either control, while Escape cancels only from the text box.
        ' The label accepts Enter so other handlers can commit an open edit through it.
        If sender Is URL_Text Or sender Is URL_Label Then 'commit the website URL, or cancel the edit
            If e.KeyCode = Keys.Enter Then
                URL_Edit(False)
            ElseIf e.KeyCode = Keys.Escape And sender Is URL_Text Then
                URL_Edit(True)
            End If
        ElseIf sender Is OfflineWebAddressTXT And e.KeyCode = Keys.Enter Then 'offline base address
            ' An address FormatWebAddress can't use is kept as Nothing, so GenerateSitemap asks again.
            OfflineWebAddress = FormatWebAddress(OfflineWebAddressTXT.Text)
            ' The box is hidden after every Enter, whether or not the address could be used.
            With OfflineWebAddressTXT
                .Visible = False
                .Enabled = False
            End With
        ElseIf sender Is F_SitemapSaveLocationTXT And e.KeyCode = Keys.Enter Then 'sitemap save location
            ' The typed save location is stored as entered, with no check, and shown on the label
            ' that takes the text box's place again.
            WebsiteSav = F_SitemapSaveLocationTXT.Text
            With F_SitemapSaveLocationTXT
                .Visible = False
                .Enabled = False
            End With
            With F_SitemapLocationBroLB
                .Visible = False
                .Enabled = False
            End With
            With F_SitemapLocationLB
                .Text = WebsiteSav
                .Enabled = True
                .Visible = True
            End With
        End If
    End Sub

End Class
