Imports IO = System.IO

Partial Public Class main
    Inherits System.Windows.Forms.Form

    'TOOLTIP: general tooltip to provide descriptions for Sight controls
    'MAIN WIDGETS: Many of the widget controls were made into global variables to ease modification
    'RELATIONAL LOGIC all of the widgets are uniform throughout the application, however widgets located in different areas offer different visual characteristics

#Region "INTERFACE: WEB-SEARCH CRAWL SPACE"

    'CRAWLSPACE TASKBAR: The crawl space controls are primarily located in a bar at the top of the interface to act as a web page scan command center

    'PRODUCTION PARAMETER: Options pertaining to the actual execution of a given process similar to pre-processing parameters

    'PREPROCESSING PARAMETER: Stuff put in place to ensure the process executes as user expected

    'PROCESS COMPLETION INDICATOR

#End Region

#Region "INTERFACE: STATUS-BAR TOOLSTRIP"

    'SIGHT LOADSCREEN: Loadscreen OR splashscreen appearing when Sight first executes

    'SIGHT TOOLBOX: Status bar and tool panel located at the bottom of the Sight main that displays useful information

    'PELRONOR STATUS MENU: Pelronor context menu comprising command-buttons that launch further actions or tasks

#End Region

#Region "CLASSES: SIGHT CATEGORIES"

    'CLASS ARRANGEMENT: The classes serve to organize Sight controls into functionality categories

#Region "ENUMERATORS: XML GENESIS"

    'SIGHT COLORS: the colors for each class of element is made uniform in the Sight class via color schemes
    'XML PARSER: XML programmatical statements here describe instructions for the Sight XML parser to execute

#End Region

#Region "OBJECTS: INTERNET CONNECTIVITY"

    'SIGHT VISIT-WEBPAGE: Opens the specified webpage in the user's default Internet Browser
    Protected Friend Sub Control_VisitWebpage_Task(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        If sender Is Facebook_MI Then
            Process.Start(ES_FacebookSTR)
        ElseIf sender Is Twitter_MI Then
            Process.Start(ES_TwitterSTR)
        ElseIf sender Is Pelronor_MI Then
            Process.Start(ES_PelronorSTR)
        ElseIf sender Is Product_MI Then
            Process.Start(ES_ProductSTR)
        Else
            ' Launcher, Help Centre and Configuration Utility are parts of the Pelronor launcher,
            ' which is told the part by the menu item's name.
            Process.Start(InstallSTR & "Launcher\Launcher.exe", sender.Name)
        End If
    End Sub

#End Region

#End Region

#Region "DESIGNER GENERATED MODIFICATIONS"

    ''' <summary>
    ''' Positions, styles and wires every control in the top bar. Each field must already hold an
    ''' instance. On Error Resume Next skips any failing statement, so a missing instance leaves
    ''' that control unconfigured with no error raised.
    ''' </summary>
    Public Sub Engage_CrawlSpace()
        'ON ERROR RESUME NEXT : In case there is an error ignore and continue
        On Error Resume Next

        'CRAWLSPACE: The crawl space is a panel fixed at the top of the main interface and serves as a command center
        With CrawlSpace
            ' Left|Right anchoring stretches the bar to the form width, and the right-anchored
            ' buttons move with it.
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            .BackColor = System.Drawing.Color.WhiteSmoke
            .BackgroundImage = My.Resources.Resources.CrawlSpace_Background
            .BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
            .Font = SightFont
            .Location = New System.Drawing.Point(0, 0)
            .Name = "CrawlSpace"

            'CRAWLSPACE LP: When the crawlspace shrinks, it displays only the main URL label and expand button
            If LP_Boo = True Then
                .Size = New System.Drawing.Size(809, 39)
            Else
                .Size = New System.Drawing.Size(809, 75)
            End If

            ' CrawlSpace is added to the form before any child is added to it. Later blocks call
            ' CrawlSpace.Controls.Add, so this block must stay first.
            Me.Controls.Add(CrawlSpace)
        End With

        'URL LABEL: The url label identifies the text box for the web url
        With URL_Label
            .AutoSize = True
            .BackColor = System.Drawing.Color.Transparent
            .ForeColor = System.Drawing.Color.DimGray
            .Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
            .Location = New System.Drawing.Point(54, 11)
            .MaximumSize = New System.Drawing.Size(295, 15)
            .MinimumSize = New System.Drawing.Size(0, 16)
            .Name = "URL_Label"
            ' TabStop False keeps the label out of keyboard tab order, so it is reachable only by
            ' mouse.
            .TabStop = False
            .Text = "enter website url"
            ' The same four mouse handlers are attached to every clickable label. Each handler has
            ' to tell controls apart by the sender it receives.
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            CrawlSpace.Controls.Add(URL_Label)
        End With

        'URL TEXTBOX: User enters the URL of the webpage hoping that Sight's crawl properly increases their knowledge of the web page
        With URL_Text
            ' URL_Text starts disabled and hidden. It sits almost over URL_Label, (57,9) against
            ' (54,11), so only one of the two should be shown at a time.
            .Enabled = False
            .ForeColor = System.Drawing.Color.Gray
            .Location = New Point(57, 9)
            .Multiline = False
            .Name = "URL_Text"
            .Size = New Size(225, 20)
            .TabStop = False
            .Text = "Enter Website URL"
            .Visible = False
            AddHandler .KeyUp, AddressOf Control_KeyUp
            AddHandler .Leave, AddressOf Control_Leave
            CrawlSpace.Controls.Add(URL_Text)
        End With

        'BRO LABEL: Opens a file-explorer window that allows the user to select a path for the offline siteB
        With Bro_Label
            .AutoSize = False
            .BackColor = System.Drawing.Color.Transparent
            .BackgroundImage = My.Resources.Resources.BrowseBTN_Normal
            .Enabled = False
            .Location = New System.Drawing.Point(27, 10)
            .Name = "Bro_Label"
            ' AutoSize False keeps the 24x19 size so the browse image is not resized by text
            ' measurement.
            .Size = New System.Drawing.Size(24, 19)
            .Visible = False
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            ' SightToolTip must exist before this runs, or the call fails and On Error Resume Next
            ' skips it.
            SightToolTip.SetToolTip(Bro_Label, "Browse Website Path")
            CrawlSpace.Controls.Add(Bro_Label)
        End With

        'DL LABEL: Displays an icon that alerts the website is downloading
        With ActivityIndi
            .AutoSize = False
            .BackColor = System.Drawing.Color.Transparent
            .Image = My.Resources.Resources.Downloading
            .ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
            ' ActivityIndi uses the same rectangle as Bro_Label, 24x19 at (27,10), and both start
            ' hidden. If both are made visible, one covers the other.
            .Location = New System.Drawing.Point(27, 10)
            .Name = "ActivityIndi"
            .Size = New System.Drawing.Size(24, 19)
            .Visible = False
            CrawlSpace.Controls.Add(ActivityIndi)
        End With

        'BRO DIALOG: When Bro Label is activated, a File Explorer Window appears where the user selects a folder
        With Bro_Dialog
            .Description = "Select Website Path"
            ' With RootFolder set to Desktop, the dialog only offers folders inside the desktop
            ' tree.
            .RootFolder = Environment.SpecialFolder.Desktop
            ' Hiding the new-folder button limits the user to folders that already exist.
            .ShowNewFolderButton = False
        End With

        'FTP LABEL: Identifies the FTP Text fields
        With FTP_LoginLB
            .AutoSize = False
            .BackColor = System.Drawing.Color.Transparent
            .Font = New System.Drawing.Font("Arial Black", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
            .ForeColor = System.Drawing.Color.DimGray
            .Location = New System.Drawing.Point(319, 12)
            .Name = "FTP_LoginLB"
            .Size = New System.Drawing.Size(192, 15)
            .Text = "ENTER FTP CREDENTIALS"
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .TabStop = False
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            SightToolTip.SetToolTip(FTP_LoginLB, "Set FTP Credentials")
            CrawlSpace.Controls.Add(FTP_LoginLB)
        End With

        'SCAN BTN: Engages the web-page crawl-scan when clocked by the user
        With ScanBTN
            ' Top|Right anchoring keeps the gap to the right edge fixed as the form resizes: 809 -
            ' (670 + 73) = 66 pixels.
            .Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
            .BackColor = System.Drawing.Color.Transparent
            .BackgroundImage = My.Resources.Resources.CrawlBTN_Normal
            .ForeColor = System.Drawing.Color.Black
            .Location = New System.Drawing.Point(670, 9)
            .Name = "ScanBTN"
            .Size = New System.Drawing.Size(73, 21)
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            SightToolTip.SetToolTip(ScanBTN, "Search Website for Files")
            CrawlSpace.Controls.Add(ScanBTN)
        End With

        'CS EXPAND BTN: Shrinks or expands the Sight taskbar to accommodate a smaller or bigger area for program introspection
        With CS_ExpandBTN
            .Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
            .BackColor = System.Drawing.Color.Transparent
            .BackgroundImage = My.Resources.Resources.DownArrow_Normal
            .BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
            ' This button ends at 749 + 21 = 770, leaving a 6 pixel gap before CS_PaneBTN at 776.
            ' That button ends at 797, 12 short of the 809 width.
            .Location = New System.Drawing.Point(749, 11)
            .Name = "CS_ExpandBTN"
            .Size = New System.Drawing.Size(21, 19)
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            SightToolTip.SetToolTip(CS_ExpandBTN, "Collapse Main Menu")
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            CrawlSpace.Controls.Add(CS_ExpandBTN)
        End With

        'PANE BTN: Displays the Crawl Space to the right and expands the crawl control menu to full length after a file is fetched
        With CS_PaneBTN
            .Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
            .BackColor = System.Drawing.Color.Transparent
            .BackgroundImage = My.Resources.Resources.RightArrow_Normal
            .BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
            .Location = New System.Drawing.Point(776, 11)
            .Name = "CS_PaneBTN"
            .Size = New System.Drawing.Size(21, 19)
            ' Tag starts as "Right" to match the RightArrow image set above. Keep the image and
            ' the Tag in step if either one changes.
            .Tag = "Right"
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            SightToolTip.SetToolTip(CS_PaneBTN, "Expand File Options Pane")
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            CrawlSpace.Controls.Add(CS_PaneBTN)
        End With

        'STYLE LABEL: Toggles between Text and XML Sitemaps and displays crawl controls settings
        With StyleLB
            .AutoSize = False
            .BackColor = System.Drawing.Color.Transparent
            .ForeColor = System.Drawing.Color.DimGray
            .Location = New System.Drawing.Point(12, 44)
            .Name = "StyleLB"
            .Size = New System.Drawing.Size(81, 16)
            .Text = "Sitemap Style: "
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            CrawlSpace.Controls.Add(StyleLB)
        End With

        'Style Text: Allows the user to toggle between a text file or XML File sitemap
        With Style_Text
            .AutoSize = False
            .BackColor = System.Drawing.Color.Transparent
            .ForeColor = System.Drawing.Color.DimGray
            .Location = New System.Drawing.Point(97, 44)
            .Name = "Style_Text"
            .Size = New Point(63, 16)
            .Text = "Text Based"
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            CrawlSpace.Controls.Add(Style_Text)
        End With

        'Style XML: Allows the user to toggle between a text file or XML File sitemap
        With Style_XML
            .AutoSize = False
            .BackColor = System.Drawing.Color.Transparent
            .ForeColor = System.Drawing.Color.DimGray
            .Location = New System.Drawing.Point(176, 44)
            .Name = "Style_XML"
            .Size = New Point(64, 16)
            .Text = "XML Based"
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            CrawlSpace.Controls.Add(Style_XML)
        End With

        'TYPE-LABEL: Toggles between Online or Offline website Sitemap creation
        With TypeLB
            ' With AutoSize True the label is sized from its text, so the Size below gets replaced
            ' once the text is measured.
            .AutoSize = True
            .BackColor = System.Drawing.Color.Transparent
            .ForeColor = System.Drawing.Color.DimGray
            .Location = New System.Drawing.Point(302, 44)
            .Name = "TypeLB"
            .Size = New System.Drawing.Size(90, 16)
            .Text = "Create Sitemap: "
            CrawlSpace.Controls.Add(TypeLB)
        End With

        'TYPE ONLINE: Type Online Option indicates the webpage address is an online process involving FTP
        With Type_Online
            .AutoSize = False
            .BackColor = System.Drawing.Color.Transparent
            .ForeColor = System.Drawing.Color.DimGray
            .Location = New System.Drawing.Point(398, 44)
            .Name = "Type_Online"
            .Size = New Point(41, 16)
            .Text = "Online"
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            CrawlSpace.Controls.Add(Type_Online)
        End With

        'TYPE OFFLINE: Type Offline Option indicates the webpage address is an offline process involving file management
        With Type_Offline
            .AutoSize = False
            .BackColor = System.Drawing.Color.Transparent
            .ForeColor = System.Drawing.Color.DimGray
            .Location = New System.Drawing.Point(453, 44)
            .Name = "Type_Offline"
            .Size = New Point(44, 16)
            .Text = "Offline"
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            AddHandler .MouseDown, AddressOf Control_MouseDown
            AddHandler .MouseLeave, AddressOf Control_MouseLeave
            AddHandler .MouseHover, AddressOf Control_MouseHover
            AddHandler .MouseClick, AddressOf Control_MouseClick
            CrawlSpace.Controls.Add(Type_Offline)
        End With

        'OFFLINE WEBADDRESS: stores the web address for the local file system directory
        With OfflineWebAddressTXT
            .Enabled = False
            .ForeColor = System.Drawing.Color.DimGray
            ' This box spans x 296 to 534 on the top row and overlaps FTP_LoginLB, which spans 319
            ' to 511. Showing both at once stacks them.
            .Location = New System.Drawing.Point(296, 9)
            .Name = "OfflineWebAddressTXT"
            .Size = New System.Drawing.Size(238, 20)
            .Text = "Enter URL"
            .Visible = False
            AddHandler .KeyUp, AddressOf Control_KeyUp
            AddHandler .Enter, AddressOf Control_Enter
            AddHandler .Leave, AddressOf Control_Leave
            CrawlSpace.Controls.Add(OfflineWebAddressTXT)
        End With
    End Sub

    ''' <summary>
    ''' Sets up the bottom status strip and the context menu items. Every field must already hold an
    ''' instance. On Error Resume Next skips a failing statement and carries on, so a missing item
    ''' is left unconfigured.
    ''' </summary>
    Public Sub Engage_PelronorBTN()
        'ON ERROR RESUME NEXT : In case there is an error ignore and continue
        On Error Resume Next

        'File(s): 0 Label displays the total number of detected files encountered by Sight crawl-scan
        With STS_FileCountLB
            .Alignment = System.Windows.Forms.ToolStripItemAlignment.Left
            .Text = "File(s): 0"
            ' The tooltip records the working directory only when this runs. It does not follow
            ' later directory changes.
            .ToolTipText = System.IO.Directory.GetCurrentDirectory
        End With

        'Misc. File(s): 0 Label displays the total number of detected files encountered, non of which are covered in information documented under Mime-Type
        With STS_MiscCountLB
            .AutoToolTip = False
            .Text = "Miscellaneous File(s): 0"
        End With

        'Finalize BTN: Clicking the button finalizes any changes made to Sight's user implemented file elements and layouts
        'FINALIZE: The function letting the user save a given layout or file state after having made a change
        With STS_FinalizeBTN
            .Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
            .DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
            .Text = "Finalize"
            .ToolTipText = "Finalize Sitemap Creation"
            ' ToolStripItem raises MouseUp with MouseEventArgs, which lets it share the handler
            ' the labels use for MouseClick. It fires for any mouse button, not just the left.
            AddHandler .MouseUp, AddressOf Control_MouseClick
        End With

        'Separator between Finalize Button and Pelronor Button
        With STS_FinalizePelronorSep
            .Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        End With

        'Pelronor BTN: Pelronor button drops a few links that open some webpages to explain pelronor and its applications
        With STS_PelronorBTN
            .AutoSize = False
            .AutoToolTip = False
            .Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
            .BackgroundImage = My.Resources.Resources.Pelronor_BTN
            .ToolTipText = "Access Pelronor Services and Resources"
            ' This uses the same MouseUp-to-Control_MouseClick wiring as Finalize. The handler
            ' receives the button as sender.
            AddHandler .MouseUp, AddressOf Control_MouseClick
        End With

        'TOOLSTRIP: Tools positioned at the end of a window, applications could be anything
        With SightToolStrip
            .Dock = System.Windows.Forms.DockStyle.Bottom
            .GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
            .RenderMode = System.Windows.Forms.ToolStripRenderMode.System
            .BackColor = System.Drawing.Color.White
            .Visible = True
            ' Items with Right alignment are laid out from the right edge in collection order.
            ' STS_PelronorBTN is therefore rightmost, then the separator, then Finalize, so
            ' reordering this array moves the buttons.
            .Items.AddRange(New System.Windows.Forms.ToolStripItem() {STS_FileCountLB,
            New System.Windows.Forms.ToolStripSeparator, STS_MiscCountLB, STS_PelronorBTN,
            STS_FinalizePelronorSep, STS_FinalizeBTN})
        End With
        ' The strip is docked to the bottom and added after CrawlSpace, which sits at (0,0)
        ' without docking, so the two do not compete for the same edge.
        Me.Controls.Add(SightToolStrip)

        'HELP CENTRE MENU: Acts as an integrated help desk in providing useful information for Sight
        'LAUNCHER: The launcher organizes Sight's most useful tools and processes to save precious screen realestate
        'CONFIG: Configuration utility address lot of the window preferences and application controls
        'VISIT ONLINE: links to visit pelronor online
        With Launcher_MI
            ' DefaultItem draws Launcher in bold as the menu's default entry. Only one item in a
            ' menu should carry this flag.
            .DefaultItem = True
            .Name = "Launcher_MI"
            .Text = "Launcher"
            ' All menu items share Control_VisitWebpage_Task. The ES_ address strings are assigned
            ' only in the blocks below, so they are empty until this method has run.
            AddHandler .Click, AddressOf Control_VisitWebpage_Task
        End With

        With HelpCentre_MI
            ' The Name spelling differs from the field name, so any lookup by Name must use
            ' "HelpCenter_MI".
            .Name = "HelpCenter_MI"
            .Shortcut = Shortcut.F1
            .Text = "Help Centre"
            AddHandler .Click, AddressOf Control_VisitWebpage_Task
        End With

        With Configuration_MI
            .Name = "Configuration_MI"
            .Shortcut = Shortcut.F2
            .Text = "Configuration Utility"
            AddHandler .Click, AddressOf Control_VisitWebpage_Task
        End With

        With Internet_MI
            ' This item has no handler and stays disabled, acting as a heading for the link items
            ' after it.
            .Enabled = False
            .Text = "Visit Pelronor Online"
        End With

        'FACEBOOK: Links to the official Sight Facebook page
        With Facebook_MI
            ' The leading space in the text is part of the menu label and is shared by the other
            ' link items.
            .Text = " Facebook"
            ES_FacebookSTR = "http://www.facebook.com/pages/Company/100000000000000"
            AddHandler .Click, AddressOf Control_VisitWebpage_Task
        End With

        'TWITTER: Links to the official Sight Twitter stream
        With Twitter_MI
            .Text = " Twitter"
            ES_TwitterSTR = "http://www.twitter.com/company_online"
            AddHandler .Click, AddressOf Control_VisitWebpage_Task
        End With

        'PELRONOR: Links to the official Pelronor homepage
        With Pelronor_MI
            .Text = " Evrnetwork"
            ES_PelronorSTR = "http://www.company.example/"
            AddHandler .Click, AddressOf Control_VisitWebpage_Task
        End With

        'SIGHT: Sight's official homepage with download page
        With Product_MI
            .Text = " Official Product Page"
            ES_ProductSTR = "http://www.company.example/sight.htm"
            AddHandler .Click, AddressOf Control_VisitWebpage_Task
        End With

        With PelronorBTN_Context
            ' A MenuItem with text "-" is drawn as a separator. The array order is the order shown
            ' in the menu.
            .MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Launcher_MI, _
                                                                    New MenuItem("-"), _
                                                                    HelpCentre_MI, _
                                                                    Configuration_MI, _
                                                                    New MenuItem("-"), _
                                                                    Internet_MI, _
                                                                    Facebook_MI, _
                                                                    Twitter_MI, _
                                                                    Pelronor_MI, _
                                                                    Product_MI})
        End With
    End Sub

#End Region

End Class
