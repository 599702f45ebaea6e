' Builds three groups of form controls in code: a file options panel on the right, a finalize menu
' along the bottom and an FTP login window. It also draws border lines on the options panel. Each
' Engage_ method sets layout properties on controls held as fields of the form, adds each parent
' to the form before its children, and wires the children to a small set of shared mouse, value,
' key and focus handlers. Each parent starts hidden and disabled, so building a panel never shows
' it, and the Engage methods have to run before anything makes these panels visible. Every method
' runs under On Error Resume Next, so a failing statement is skipped silently and the rest still
' run.
Partial Public Class main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the options panel. For each page setting (last modified date, change frequency,
    ''' priority, robot access) it adds a grey heading label, a 20x20 toggle beside it and an input
    ''' on the right. The date, frequency and priority inputs start disabled, and nothing in this
    ''' method enables them.
    ''' </summary>
    Public Sub Engage_FileOptionsPane()
        ' With errors resumed, a failing step such as a missing resource or a missing DLL is
        ' skipped and execution moves to the next statement. The panel can then come out partly
        ' built without any exception reaching the caller.
        On Error Resume Next
        ' One font instance is shared by every heading label and toggle below, so changing it here
        ' restyles them all at once.
        Dim MainFont As New Font("Arial Black", 8.25, FontStyle.Bold, GraphicsUnit.Point)


        ' These two locals are used only by the reflection step at the end, which loads the
        ' panel's ad control.
        Dim FileO_Assembly As System.Reflection.Assembly
        Dim FileO_Type As Type
        With FileOptionsPanel
            ' The Top, Bottom and Right anchors keep the panel against the form's right edge and
            ' stretch it vertically as the form resizes. Its right edge lands at 594 + 215 = 809,
            ' the same width as the finalize menu.
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
            .BackColor = Color.DimGray
            .BackgroundImage = Global.Sight.My.Resources.Resources.FileOptions_Background
            .BackgroundImageLayout = ImageLayout.Stretch
            ' Hidden and disabled until other code shows it.
            .Enabled = False
            .Font = New Font("Arial", 8, FontStyle.Regular)
            .Location = New Point(594, 74)
            .Name = "FileOptionsPanel"
            .Size = New Size(215, 443)
            .TabStop = False
            .Visible = False
            Me.Controls.Add(Me.FileOptionsPanel)
        End With
        With FileOptionsHeader
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left
            .BackColor = Color.Transparent
            ' The header uses its own 9 pt font instead of the shared MainFont.
            .Font = New Font("Arial Black", 9, FontStyle.Bold, GraphicsUnit.Point)
            .ForeColor = Color.Black
            ' Children added to FileOptionsPanel are positioned relative to the panel, not the
            ' form.
            .Location = New Point(6, 5)
            .Name = "FileOptionsHeader"
            .Size = New Size(104, 17)
            .Text = "FILE OPTIONS"
            Me.FileOptionsPanel.Controls.Add(Me.FileOptionsHeader)
        End With
        With Me.FOCloseBTN
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .BackColor = Color.Transparent
            .BackgroundImage = Global.Sight.My.Resources.Resources.CloseBTN_Normal
            .Location = New System.Drawing.Point(193, 6)
            .Name = "FOCloseBTN"
            .Size = New System.Drawing.Size(14, 14)
            ' The same four handlers are attached to nearly every clickable control in this file,
            ' so each handler receives events from many different senders.
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            Me.FileOptionsPanel.Controls.Add(Me.FOCloseBTN)
        End With
        With Me.FO_LastModHead
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left
            .BackColor = Color.Transparent
            .Font = MainFont : .ForeColor = Color.DimGray
            .Location = New System.Drawing.Point(6, 52)
            .Name = "FO_LastModHead"
            .Size = New System.Drawing.Size(107, 15)
            .Text = "LAST MODIFIED:"
            Me.FileOptionsPanel.Controls.Add(Me.FO_LastModHead)
        End With
        With FO_LastModHead_Opt
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left
            .BackColor = Color.DarkGray
            .BackgroundImage = Global.Sight.My.Resources.Resources.UnChecked_Normal
            .Font = MainFont
            .Image = Global.Sight.My.Resources.Resources.Enabled_Hover
            .Location = New System.Drawing.Point(31, 70)
            .Name = "FO_LastModHead_Opt"
            .Size = New System.Drawing.Size(20, 20)
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            ' The toggle's tooltip is set first and then copied onto its heading label, so
            ' hovering either one shows the same text. Reversing these two lines would copy a
            ' tooltip that has not been set yet.
            SightToolTip.SetToolTip(FO_LastModHead_Opt, "Set / Include Webpage Last Modification Date")
            SightToolTip.SetToolTip(FO_LastModHead, SightToolTip.GetToolTip(FO_LastModHead_Opt))
            FileOptionsPanel.Controls.Add(FO_LastModHead_Opt)
        End With
        With FO_LastModDTP
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            ' This pattern only takes effect because Format is set to Custom two lines down.
            ' ShowUpDown replaces the drop-down calendar with spin buttons.
            .CustomFormat = "yyyy-MM-dd"
            .Enabled = False
            .Format = DateTimePickerFormat.Custom
            .Location = New System.Drawing.Point(68, 70)
            .Name = "FO_LastModeDTP"
            .Size = New System.Drawing.Size(135, 20)
            .ShowUpDown = True
            ' Date, frequency and priority changes all go to the same Control_ValueChanged
            ' handler.
            AddHandler .ValueChanged, AddressOf Control_ValueChanged
            FileOptionsPanel.Controls.Add(FO_LastModDTP)
        End With
        With FO_ChangeFreqHead
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left
            .BackColor = Color.Transparent
            .Font = MainFont
            .ForeColor = Color.DimGray
            .Location = New System.Drawing.Point(6, 113)
            .Name = "FO_ChangeFreqHead"
            .Size = New System.Drawing.Size(145, 15)
            .Text = "CHANGE FREQUENCY:"
            Me.FileOptionsPanel.Controls.Add(Me.FO_ChangeFreqHead)
        End With
        With FO_ChangeFreqHead_Opt
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left
            .BackColor = Color.DarkGray
            .BackgroundImage = Global.Sight.My.Resources.Resources.UnChecked_Normal
            .Font = MainFont
            .ForeColor = Color.DarkGray
            .Image = Global.Sight.My.Resources.Resources.Enabled_Hover
            .Location = New System.Drawing.Point(31, 132)
            .Name = "FO_ChangeFreqHead_Opt"
            .Size = New System.Drawing.Size(20, 20)
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            SightToolTip.SetToolTip(FO_ChangeFreqHead_Opt, "Set Webpage Modification Frequency")
            SightToolTip.SetToolTip(FO_ChangeFreqHead, SightToolTip.GetToolTip(FO_ChangeFreqHead_Opt))
            FileOptionsPanel.Controls.Add(FO_ChangeFreqHead_Opt)
        End With
        With FO_ChaFreqCMB
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            ' DropDownList keeps the value to one of the listed entries; free text cannot be
            ' typed.
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Enabled = False
            ' The seven entries are the change-frequency words of the sitemap protocol, ordered
            ' from most to least frequent.
            .Items.AddRange(New Object() {"Always", "Hourly", "Daily", "Weekly", "Monthly", "Yearly", "Never"})
            .Name = "FO_ChaFreqCMB"
            .Location = New System.Drawing.Point(68, 131)
            ' Index 3 selects "Weekly" (0 Always, 1 Hourly, 2 Daily, 3 Weekly). The handler is
            ' attached only after this line, so the initial selection does not raise
            ' Control_ValueChanged.
            .SelectedIndex = 3
            .Size = New System.Drawing.Size(135, 22)
            AddHandler .SelectedIndexChanged, AddressOf Control_ValueChanged
            FileOptionsPanel.Controls.Add(FO_ChaFreqCMB)
        End With
        With FO_PriorityHead
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left
            .BackColor = Color.Transparent
            .Font = MainFont
            .ForeColor = Color.DimGray
            .Location = New System.Drawing.Point(6, 176)
            .Name = "FO_PriorityHead"
            .Size = New System.Drawing.Size(71, 15)
            .Text = "PRIORITY:"
            FileOptionsPanel.Controls.Add(FO_PriorityHead)
        End With
        With FO_PriorityHead_Opt
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left
            .BackColor = Color.DarkGray
            .BackgroundImage = Global.Sight.My.Resources.Resources.UnChecked_Normal
            .Font = MainFont
            .ForeColor = Color.DarkGray
            .Image = Global.Sight.My.Resources.Resources.Enabled_Hover
            .Location = New System.Drawing.Point(31, 206)
            .Name = "FO_PriorityHead_Opt"
            .Size = New System.Drawing.Size(20, 20)
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            SightToolTip.SetToolTip(FO_PriorityHead_Opt, "Set Webpage Priority")
            SightToolTip.SetToolTip(FO_PriorityHead, SightToolTip.GetToolTip(FO_PriorityHead_Opt))
            FileOptionsPanel.Controls.Add(FO_PriorityHead_Opt)
        End With
        With FO_PriorityTB
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .BackColor = Color.DarkGray
            .Enabled = False
            .Location = New System.Drawing.Point(68, 194)
            ' The range is 1 to 10, and it starts at 5.
            .Maximum = 10
            .Minimum = 1
            .Name = "FO_PriorityTB"
            .Size = New System.Drawing.Size(135, 45)
            .TickStyle = TickStyle.Both
            ' As with the combo, the value is set before ValueChanged is wired, so the default
            ' raises no event.
            .Value = 5
            AddHandler .ValueChanged, AddressOf Control_ValueChanged
            FileOptionsPanel.Controls.Add(FO_PriorityTB)
        End With
        With FO_RobotHead
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left
            .BackColor = Color.Transparent
            .Font = MainFont
            .ForeColor = Color.DimGray
            .Location = New System.Drawing.Point(9, 252)
            .Name = "FO_RobotHead"
            .Size = New System.Drawing.Size(102, 15)
            .Text = "ALLOW ROBOT:"
            FileOptionsPanel.Controls.Add(FO_RobotHead)
        End With
        With FO_RobotHead_Opt
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left
            ' Unlike the other toggles, this one gets no Image and has a DimGray back color.
            .BackColor = Color.DimGray
            .BackgroundImage = Global.Sight.My.Resources.Resources.UnChecked_Normal
            .Font = MainFont
            .ForeColor = Color.DarkGray
            .Location = New System.Drawing.Point(16, 277)
            .Name = "FO_RobotHead_Opt"
            .Size = New System.Drawing.Size(20, 20)
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            SightToolTip.SetToolTip(FO_RobotHead_Opt, "Set Robot Crawl Access for Webpage")
            SightToolTip.SetToolTip(FO_RobotHead, SightToolTip.GetToolTip(FO_RobotHead_Opt))
            FileOptionsPanel.Controls.Add(FO_RobotHead_Opt)
        End With
        ' The Yes and No buttons start enabled, while the other inputs start disabled. They are
        ' wired without MouseHover, so Control_MouseHover never fires for them.
        With FO_RoboYesBTN
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .BackColor = Color.Transparent
            .BackgroundImage = Global.Sight.My.Resources.Resources.RobotYes_Normal
            .Enabled = True
            .Location = New System.Drawing.Point(31, 276)
            .Name = "FO_RoboYesBTN"
            .Size = New System.Drawing.Size(73, 23)
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseClick, AddressOf Control_MouseClick
            FileOptionsPanel.Controls.Add(FO_RoboYesBTN)
        End With
        With FO_RoboNoBTN
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .BackColor = Color.Transparent
            .BackgroundImage = Global.Sight.My.Resources.Resources.RobotNo_Normal
            .Enabled = True
            .Location = New System.Drawing.Point(110, 276)
            .Name = "FO_RoboNoBTN"
            .Size = New System.Drawing.Size(73, 23)
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseClick, AddressOf Control_MouseClick
            FileOptionsPanel.Controls.Add(FO_RoboNoBTN)
        End With

        ' The With captures FO_AdPlaceholder before the assignment inside replaces it. Nothing in
        ' the block uses a leading dot, so only the field itself matters.
        With FO_AdPlaceholder
            ' The folder comes from the CoreSTR value under an HKEY_LOCAL_MACHINE key, with a
            ' fixed folder used as the default when that value is absent. If the key itself is
            ' missing, Registry.GetValue returns Nothing and the path becomes just the DLL name
            ' after a backslash.
            FileO_Assembly = Reflection.Assembly.LoadFrom(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\") & "\Cypher.dll")
            FileO_Type = FileO_Assembly.GetType("Cypher.dialog")
            ' The ad control is read by late binding from a property of the loaded type. The empty
            ' string is passed as the target object, which reflection ignores for static members.
            FO_AdPlaceholder = FileO_Type.InvokeMember("WH11_1", Reflection.BindingFlags.GetProperty, Type.DefaultBinder, "", New Object() {})
            ' A second call configures through the type rather than through the returned control.
            ' It passes a bottom anchor and four integers.
            FileO_Type.InvokeMember("WH11_1_Settings", Reflection.BindingFlags.InvokeMethod, Type.DefaultBinder, "", New Object() {AnchorStyles.Bottom, 8, 364, 199, 29})
            ' If the load or either call failed, the errors were skipped and FO_AdPlaceholder
            ' still holds whatever it held before, and that value is what gets added here.
            FileOptionsPanel.Controls.Add(FO_AdPlaceholder)
        End With
    End Sub
    ''' <summary>
    ''' Builds the finalize menu along the bottom of the form, above the status strip. It starts
    ''' hidden and disabled; FinalizeMenu shows it and moves the list up by its height.
    ''' </summary>
    Public Sub Engage_FinalizeMenu()
        On Error Resume Next
        ' This MainFont is a separate instance from the one in Engage_FileOptionsPane.
        Dim MainFont As New Font("Arial Black", 8.25, FontStyle.Bold, GraphicsUnit.Point)

        With FinalizeMenuPanel
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            .BackColor = Color.WhiteSmoke
            .Enabled = False
            ' The panel takes the form-wide SightFont; only the heading label below uses MainFont.
            .Font = SightFont
            ' At y 383 with a height of 90, the panel's bottom edge sits at 473. The Bottom, Left
            ' and Right anchors keep it against the bottom and let it widen with the form.
            .Location = New Point(0, 383)
            .Name = "FinalizeMenuPanel"
            .Size = New Size(809, 90)
            .Visible = False
            Me.Controls.Add(FinalizeMenuPanel)
        End With
        With FCloseBTN
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .BackColor = Color.Transparent
            .BackgroundImage = Global.Sight.My.Resources.Resources.CloseBTN_Normal
            ' 787 + 14 = 801 leaves an 8 px gap to the 809 px panel edge, and the Right anchor
            ' keeps that gap as the panel widens.
            .Location = New Point(787, 6)
            .Name = "FCloseBTN"
            .Size = New Size(14, 14)
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            SightToolTip.SetToolTip(FCloseBTN, "Close Finalize Menu")
            FinalizeMenuPanel.Controls.Add(FCloseBTN)
        End With
        With F_SitemapLocation
            .BackColor = Color.Transparent
            .Font = MainFont
            .ForeColor = Color.DimGray
            .Location = New Point(12, 8)
            .Name = "F_SitemapLocation"
            .Size = New Size(200, 15)
            .Text = "SITEMAP SAVE LOCATION:"
            FinalizeMenuPanel.Controls.Add(F_SitemapLocation)
        End With
        ' The label shows the save location; a click swaps it for the text box and browse button.
        With F_SitemapLocationLB
            .BackColor = Color.Transparent
            .ForeColor = Color.DimGray
            .Location = New Point(12, 29)
            .Name = "F_SitemapLocationLB"
            .Size = New Size(400, 16)
            ' WebsiteSav is copied once, at build time. Later changes to that field do not show
            ' here unless Text is set again.
            .Text = WebsiteSav
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            SightToolTip.SetToolTip(F_SitemapLocationLB, "Change Sitemap Save Location")
            FinalizeMenuPanel.Controls.Add(F_SitemapLocationLB)
        End With
        ' The text box and browse button share the label's spot. The box spans x 12 to 382 and the
        ' button 388 to 412, which exactly covers the label's 12 + 400.
        With F_SitemapSaveLocationTXT
            .Enabled = False
            .ForeColor = Color.DimGray
            .Location = New Point(12, 27)
            .Name = "F_SitemapSaveLocationTXT"
            .Size = New Size(370, 20)
            .Visible = False
            ' KeyUp is the only event wired on this text box.
            AddHandler .KeyUp, AddressOf Control_KeyUp
            FinalizeMenuPanel.Controls.Add(F_SitemapSaveLocationTXT)
        End With
        With F_SitemapLocationBroLB
            .BackColor = Color.Transparent
            .BackgroundImage = Global.Sight.My.Resources.Resources.BrowseBTN_Normal
            .Enabled = False
            .Location = New Point(388, 28)
            .Name = "F_SitemapLocationBroLB"
            .Size = New Size(24, 19)
            .Visible = False
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            SightToolTip.SetToolTip(F_SitemapLocationBroLB, "Browse Sitemap Save Location")
            FinalizeMenuPanel.Controls.Add(F_SitemapLocationBroLB)
        End With
        ' No handler is attached, so toggling compression raises nothing from this code; only its
        ' Checked state carries the choice.
        With F_CompressCB
            .AutoSize = True
            .ForeColor = Color.DimGray
            .Location = New Point(12, 58)
            .Name = "F_CompressCB"
            .Text = "Compress Sitemap (GZip)"
            FinalizeMenuPanel.Controls.Add(F_CompressCB)
        End With
        ' Submitting needs the upload, so Control_ValueChanged enables F_SubmitCB with it.
        With F_UploadCB
            .AutoSize = True
            .ForeColor = Color.DimGray
            .Location = New Point(190, 58)
            .Name = "F_UploadCB"
            .Text = "Upload Sitemap"
            AddHandler .CheckedChanged, AddressOf Control_ValueChanged
            FinalizeMenuPanel.Controls.Add(F_UploadCB)
        End With
        ' The submit box has no text of its own. Its caption is the separate label at x 336, one
        ' pixel past the box's right edge at 320 + 15 = 335.
        With F_SubmitCB
            .Enabled = False
            .Location = New Point(320, 58)
            .Name = "F_SubmitCB"
            .Size = New Size(15, 17)
            FinalizeMenuPanel.Controls.Add(F_SubmitCB)
        End With
        ' No click handler is attached to this caption, so clicking it does not toggle the box
        ' beside it.
        With F_SubmitSitemapLB
            .AutoSize = True
            .BackColor = Color.Transparent
            .ForeColor = Color.DimGray
            .Location = New Point(336, 60)
            .Name = "F_SubmitSitemapLB"
            .Text = "Submit Sitemap"
            SightToolTip.SetToolTip(F_SubmitSitemapLB, "Ping Bing and Google with the Uploaded Sitemap")
            FinalizeMenuPanel.Controls.Add(F_SubmitSitemapLB)
        End With
        With F_UploadSettingsLB
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .BackColor = Color.Transparent
            .BackgroundImage = Global.Sight.My.Resources.Resources.UploadSettingsBTN_Normal
            ' The two action buttons span x 560 to 670 and 680 to 790. That leaves a 10 px gap
            ' between them and 19 px to the 809 px edge, and the Top and Right anchors hold those
            ' gaps as the panel widens.
            .Location = New Point(560, 40)
            .Name = "F_UploadSettingsLB"
            .Size = New Size(110, 25)
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            SightToolTip.SetToolTip(F_UploadSettingsLB, "Set FTP Credentials")
            FinalizeMenuPanel.Controls.Add(F_UploadSettingsLB)
        End With
        With F_GenerateSitemapLB
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .BackColor = Color.Transparent
            .BackgroundImage = Global.Sight.My.Resources.Resources.GenerateBTN_Normal
            .Location = New Point(680, 40)
            .Name = "F_GenerateSitemapLB"
            .Size = New Size(110, 25)
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            SightToolTip.SetToolTip(F_GenerateSitemapLB, "Generate Sitemap")
            FinalizeMenuPanel.Controls.Add(F_GenerateSitemapLB)
        End With
    End Sub

    ''' <summary>
    ''' Builds the FTP login window. It and every control in it carry the Tag "UploadWND", the only
    ''' controls the mouse handlers answer while it is open; Control_Enter and Control_Leave clear
    ''' and restore the placeholders of its text boxes.
    ''' </summary>
    Public Sub Engage_UploadWND()
        On Error Resume Next
        With UploadWND
            .BackColor = Color.WhiteSmoke
            .BorderStyle = BorderStyle.FixedSingle
            ' The login window starts disabled and hidden like the other panels.
            .Enabled = False
            .Font = SightFont
            ' Width 260 placed at x 274 puts its centre at 404, about half of the 809 px width the
            ' other panels use.
            .Location = New Point(274, 160)
            .Name = "UploadWND"
            .Size = New Size(260, 150)
            .Tag = "UploadWND"
            .Visible = False
            Me.Controls.Add(UploadWND)
            ' Calling BringToFront after Add moves the window to the top of the form's z-order, so
            ' it is drawn over the panels already on the form.
            .BringToFront()
        End With
        With U_CloseBTN
            .BackColor = Color.Transparent
            .BackgroundImage = Global.Sight.My.Resources.Resources.CloseBTN_Normal
            .Location = New Point(238, 6)
            .Name = "U_CloseBTN"
            .Size = New Size(14, 14)
            .Tag = "UploadWND"
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            UploadWND.Controls.Add(U_CloseBTN)
        End With
        With U_UsernameTXT
            .ForeColor = Color.DimGray
            ' The three text boxes are added top to bottom at y 28, 56 and 84, spaced 28 px apart,
            ' matching their visual order.
            .Location = New Point(20, 28)
            .Name = "U_UsernameTXT"
            .Size = New Size(220, 20)
            .Tag = "UploadWND"
            ' The initial Text doubles as the placeholder.
            .Text = "Enter Username"
            AddHandler .Enter, AddressOf Control_Enter
            AddHandler .Leave, AddressOf Control_Leave
            UploadWND.Controls.Add(U_UsernameTXT)
        End With
        With U_PassTXT
            .ForeColor = Color.DimGray
            .Location = New Point(20, 56)
            .Name = "U_PassTXT"
            .Size = New Size(220, 20)
            .Tag = "UploadWND"
            .Text = "Enter Password"
            AddHandler .Enter, AddressOf Control_Enter
            AddHandler .Leave, AddressOf Control_Leave
            UploadWND.Controls.Add(U_PassTXT)
        End With
        With U_URLTXT
            .ForeColor = Color.DimGray
            .Location = New Point(20, 84)
            .Name = "U_URLTXT"
            .Size = New Size(220, 20)
            .Tag = "UploadWND"
            .Text = "Enter Website Host"
            AddHandler .Enter, AddressOf Control_Enter
            AddHandler .Leave, AddressOf Control_Leave
            UploadWND.Controls.Add(U_URLTXT)
        End With
        With U_ConfirmBTN
            .BackColor = Color.Transparent
            .BackgroundImage = Global.Sight.My.Resources.Resources.SaveBTN_Normal
            ' 167 + 73 = 240 lines the Save button's right edge up with the text boxes, which run
            ' from x 20 to 240.
            .Location = New Point(167, 114)
            .Name = "U_ConfirmBTN"
            .Size = New Size(73, 21)
            .Tag = "UploadWND"
            ' Like the robot buttons, Save gets no MouseHover handler.
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseClick, AddressOf Control_MouseClick
            SightToolTip.SetToolTip(U_ConfirmBTN, "Save FTP Settings")
            UploadWND.Controls.Add(U_ConfirmBTN)
        End With
    End Sub
    ''' <summary>
    ''' Draws two translucent lines straight onto the options panel through CreateGraphics. They are
    ''' not drawn in a Paint event, so the next repaint erases them and the method must be called
    ''' again after any redraw. It takes no sender or event arguments, so it is called directly
    ''' rather than attached as a handler.
    ''' </summary>
    Protected Friend Sub FileOptionPane_Paint()
        On Error Resume Next
        ' While the panel is hidden, the method returns without drawing.
        If FileOptionsPanel.Visible = True Then
            With FileOptionsPanel
                ' Alpha 165 of 255 makes the DimGray line partly transparent over the background
                ' image.
                Dim STAT_Pen As New Pen(Color.FromArgb(165, Color.DimGray))
                .CreateGraphics.DrawLine(STAT_Pen, New PointF(0, 1), New PointF(.Width, 1)) 'TOP-LEFT TO TOP-RIGHT
                ' The lower line's y comes from CrawledFilesLV.Height rather than the panel's own
                ' height, so it follows the list's height.
                .CreateGraphics.DrawLine(STAT_Pen, New PointF(0, CrawledFilesLV.Height), New PointF(.Width, CrawledFilesLV.Height)) 'BOT-LEFT TO BOT-RIGHT
            End With
        End If
    End Sub
End Class
