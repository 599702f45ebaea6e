' Builds the program's main window and holds the state the rest of the form shares: controls,
' sitemap choices, display settings, per-file option tables, background workers and an FTP client.
' New runs InitializeComponent and then the Engage_ setup steps, with Engage_Main first. It then
' reads the saved sitemap Style and Type to dim one label of each pair, and calls RegKey_Load
' last. Settings that RegKey_Load assigns, such as LP_Boo, still hold their field values while the
' Engage_ steps run. Every field initializer below runs before the body of New, so RegSTR and the
' install paths are ready when New reads them.
Imports System.IO
Imports Microsoft.Win32
Imports Utilities.FTP


Partial Public Class main

    Inherits System.Windows.Forms.Form


    '//////////////////////////////
    '//////// ENCAPSULATION ////////

    '///////////////////////////////

    Public Sub New()
        '////////////////////////

        '//////// INITIALIZATION ////////

        InitializeComponent()

        ' Engage_Main comes first among the setup steps: it creates the file list, applies
        ' SightFont and places the list according to LP_Boo.
        Engage_Main()
        Engage_PelronorBTN()
        Engage_CrawlSpace()
        Engage_FileOptionsPane()
        Engage_FinalizeMenu()
        Engage_UploadWND()

        ' Registry.GetValue gives its default 0 when the value is missing and Nothing when the key
        ' is missing; CInt turns Nothing into 0, so both cases give Style 0.
        SitemapStyle = CInt(Registry.GetValue(RegSTR, "Style", 0))
        ' Style 1 dims Style_Text and any other value dims Style_XML, so exactly one label of the
        ' pair is grey.
        If (SitemapStyle = 1) Then
            Style_Text.ForeColor = Color.DarkGray
        Else
            Style_XML.ForeColor = Color.DarkGray
        End If
        ' Type follows the same rule: 1 dims Type_Online, anything else dims Type_Offline, and
        ' Type_Robot is left as it is.
        SitemapType = CInt(Registry.GetValue(RegSTR, "Type", 0))
        If (SitemapType = 1) Then
            Type_Online.ForeColor = Color.DarkGray
        Else
            Type_Offline.ForeColor = Color.DarkGray
        End If

        ' This runs after the Engage_ calls, so the values it loads are not yet set when those
        ' steps run.
        RegKey_Load()

    End Sub 'New

    ''' <summary>
    ''' Loads the settings kept under RegSTR. Each is read as New reads Style and Type; a missing
    ''' key or value gives the default here, which lists sizes in KB with two decimals.
    ''' </summary>
    Public Sub RegKey_Load()
        ' A line that throws is skipped and its field keeps its earlier value; for example, a
        ' Collapsed value of "yes" makes CBool fail, and LP_Boo stays False.
        On Error Resume Next
        CF_Sort = CBool(Setting("Sort", False))
        ' The size unit: 0 bytes, 1 KB, 2 MB, 3 GB.
        CP_INT = CInt(Setting("SizeUnit", 1))
        ' The ^ operator gives a Double that is stored in an Integer: unit 2 gives 1048576 and
        ' unit 3 gives 1073741824, which still fits in an Integer.
        CP_Val = 1024 ^ CP_INT
        ' A unit outside 0 to 3 raises an index error here that is skipped, so CP_STR keeps its
        ' earlier value while CP_Val has already changed.
        CP_STR = {" Bytes", " KB", " MB", " GB"}(CP_INT)
        DP_Int = CInt(Setting("DecimalPlaces", 2))
        ' The number of decimal places becomes that many zero digits for the format, so 2 gives
        ' "00" and 3 gives "000".
        DP_STR = StrDup(DP_Int, "0")
        ' The decimal symbol is always a period; it is not read from the registry.
        DP_Sym = "."c
        ' Without the digit separator the size format is "##0.00" instead of "#,0.00".
        DS_STR = CStr(Setting("DigitSeparator", "True"))
        ' Both this and CBool(LP_STR) expect the stored text to read True or False; other text
        ' throws, and the line is skipped.
        DS_Boo = CBool(DS_STR)
        DS_Sym = If(DS_Boo, ","c, "#"c)
        LP_STR = CStr(Setting("Collapsed", "False"))
        LP_Boo = CBool(LP_STR)
        ' A multi-string registry value comes back as a String array; when the value is missing,
        ' the nine extensions listed here are used.
        FT_STR = Setting("FileTypes", New String() {".htm", ".html", ".shtml", ".xhtml", ".php", ".asp", ".aspx", ".jsp", ".cfm"})
    End Sub

    Private Function Setting(ByVal Name As String, ByVal DefaultValue As Object) As Object
        ' Passing Nothing as the GetValue default gives Nothing whether the key or the value is
        ' missing, so If() puts the caller's default in both cases. A stored value comes back in
        ' its registry type and is not converted.
        Return If(Registry.GetValue(RegSTR, Name, Nothing), DefaultValue)
    End Function

    Public Sub Engage_Main()
        ' A setup line that fails is skipped and the rest of the list and column setup still runs.
        On Error Resume Next
        AddHandler Me.KeyUp, AddressOf Control_KeyUp
        ' At 50 ms the timer would tick about 20 times a second, but it starts disabled, so
        ' Control_Elapsed runs only after something enables it.
        With SmoothTimer
            .Interval = 50
            .Enabled = False
            AddHandler .Tick, AddressOf Control_Elapsed
        End With
        ' The five column widths add up to 32+300+70+90+135 = 627 pixels, which is narrower than
        ' the 809-pixel list.
        With CF_Included
            .Name = "CF_Included"
            .Text = "Incl."
            .TextAlign = System.Windows.Forms.HorizontalAlignment.Center
            .Width = 32
        End With
        With CF_FileName
            .Name = "CF_FileName"
            .Text = "File Name"
            .TextAlign = System.Windows.Forms.HorizontalAlignment.Left
            .Width = 300
        End With
        With CF_FileType
            .Name = "CF_FileType"
            .Text = "File Type"
            .TextAlign = System.Windows.Forms.HorizontalAlignment.Center
            .Width = 70
        End With
        With CF_FileSize
            .Name = "CF_FileSize"
            .Text = "File Size"
            .TextAlign = System.Windows.Forms.HorizontalAlignment.Right
            .Width = 90
        End With
        With CF_ModificationDate
            .Name = "CF_ModificationDate"
            .Text = "Modification Date"
            .TextAlign = System.Windows.Forms.HorizontalAlignment.Right
            .Width = 135
        End With
        With CrawledFilesLV
            .Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
            ' This order decides which column an item's text fills (Incl.) and which columns its
            ' subitems fill, from File Name to Modification Date.
            .Columns.AddRange(New System.Windows.Forms.ColumnHeader() {CF_Included, CF_FileName, CF_FileType, CF_FileSize, CF_ModificationDate})
            .Font = SightFont
            .ForeColor = Color.Black
            .FullRowSelect = True
            .GridLines = True
            .HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
            ' With multi-select off, at most one item is selected when SelectedIndexChanged
            ' reaches Control_ItemFocused.
            .MultiSelect = False
            .Name = "CrawledFilesLV"
            ' Ascending sorting compares each item's Text, which is the first (Incl.) column; the
            ' header is not clickable, so the user cannot change the sort.
            .Sorting = System.Windows.Forms.SortOrder.Ascending
            .TabStop = False
            .View = System.Windows.Forms.View.Details
            ' When LP_Boo is True, the list moves up 36 pixels to y 39 and grows 36 pixels taller
            ' to 434, so its bottom edge stays at 473 (75+398 = 39+434).
            If LP_Boo Then
                .Location = New System.Drawing.Point(0, 39)
                .Size = New System.Drawing.Size(809, 434)
            Else
                .Location = New System.Drawing.Point(0, 75)
                .Size = New System.Drawing.Size(809, 398)
            End If
            ' A double-click on the list is handled by Control_MouseClick.
            AddHandler .MouseDoubleClick, AddressOf Control_MouseClick
            AddHandler .SelectedIndexChanged, AddressOf Control_ItemFocused
            Me.Controls.Add(CrawledFilesLV)
        End With
    End Sub

    ''' <summary>
    ''' Arial at 8 points; it is created as a field, so it exists before Engage_Main gives it to the
    ''' list.
    ''' </summary>
    Public SightFont As System.Drawing.Font = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
    '/////////////////////////////////////////////////////////
    '///////////////////////  Constants  /////////////////////
    '/////////////////////////////////////////////////////////
    Public RegSTR As String = "HKEY_CURRENT_USER\Software\Pelronor\Sight"
    ''' <summary>
    ''' These come from the machine-wide Pelronor key; the given path is used only when the named
    ''' value is missing.
    ''' </summary>
    Public CoreSTR As String = CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\"))
    Public InstallSTR As String = CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "InstallSTR", "C:\Program Files\Pelronor\"))
    ''' <summary>
    ''' Stays False until RegKey_Load reads the Collapsed setting.
    ''' </summary>
    Public LP_Boo As Boolean = False
    '/////////////////////////////////////////////////////////
    '////////////////////  Display Panels  ///////////////////
    '/////////////////////////////////////////////////////////
    Dim DP_Int As Integer = 0
    Dim DS_Boo As Boolean = False
    Public CP_INT As Integer = 0
    ''' <summary>
    ''' Holds 1024 raised to CP_INT, as set by RegKey_Load.
    ''' </summary>
    Public CP_Val As Integer = 0
    '/////////////////////////////////////////////////////////
    '////////////////////  Crawled Files  ////////////////////
    '/////////////////////////////////////////////////////////
    Public CF_Sort As Boolean = False
    '/////////////////////////////////////////////////////////
    '///////////////////////  File Types  ////////////////////
    '/////////////////////////////////////////////////////////
    Public FT_STR() As String = {"500"}

    ''' <summary>
    ''' An instance of the Visual Basic network helper for the form to use.
    ''' </summary>
    Public Evrnetwork As New Microsoft.VisualBasic.Devices.Network
    ''' <summary>
    ''' The Tick event and Interval wired in Engage_Main mark this as the Windows Forms timer, so
    ''' Control_Elapsed runs on the UI thread.
    ''' </summary>
    Public SmoothTimer As New Timer
    ''' <summary>
    ''' A fixed left single-click at point 0,0 with no wheel delta.
    ''' </summary>
    Friend EMUMouseclick As System.Windows.Forms.MouseEventArgs = New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 0, 0, 0)
    '/////////////////////////////////////////////////////////
    '////////////////////////  Website  //////////////////////
    '/////////////////////////////////////////////////////////
    Public WebsiteLocal As Boolean = False
    Public WebsiteExists As Boolean = False
    Public WebsiteURL As String = "Enter Website URL"
    Dim WebsiteSav As String = "Enter Website Save Location"


    ''' <summary>
    ''' Set in New from the Style setting; 1 and any other value select different labels.
    ''' </summary>
    Public SitemapStyle As Integer = 0
    ''' <summary>
    ''' Set in New from the Type setting, by the same 1 versus other rule.
    ''' </summary>
    Public SitemapType As Integer = 0

    '/////////////////////////////////////////////////////////
    '//////////////////////  CrawlSpace  /////////////////////
    '/////////////////////////////////////////////////////////
    Friend CrawledFilesLV As New System.Windows.Forms.ListView
    ''' <summary>
    ''' The column headers are declared here and given their text, alignment and width in
    ''' Engage_Main.
    ''' </summary>
    Dim CF_Included As New System.Windows.Forms.ColumnHeader
    Dim CF_FileName As New System.Windows.Forms.ColumnHeader
    Dim CF_FileType As New System.Windows.Forms.ColumnHeader
    Dim CF_FileSize As New System.Windows.Forms.ColumnHeader
    Dim CF_ModificationDate As New System.Windows.Forms.ColumnHeader
    Friend SightToolTip As New System.Windows.Forms.ToolTip
    Friend CrawlSpace As New System.Windows.Forms.Panel
    Friend URL_Label As New Web_Label
    Friend Bro_Label As New Web_Label
    Friend URL_Text As New System.Windows.Forms.TextBox
    Dim ScanBTN As New System.Windows.Forms.Label
    Friend CS_ExpandBTN As New System.Windows.Forms.Label
    Dim CS_PaneBTN As New System.Windows.Forms.Label
    Friend StyleLB As New System.Windows.Forms.Label
    Friend TypeLB As New System.Windows.Forms.Label
    Friend Style_Text As New Web_Label
    Friend Style_XML As New Web_Label
    Friend Type_Online As New Web_Label
    Friend Type_Offline As New Web_Label
    Friend Type_Robot As New Web_Label
    Friend FTP_LoginLB As New Web_Label
    Dim Bro_Dialog As New System.Windows.Forms.FolderBrowserDialog
    Friend OfflineWebAddress As String = "Enter URL"
    Friend OfflineWebAddressTXT As New System.Windows.Forms.TextBox
    Dim ActivityIndi As New Web_Label

    Dim CF_STR As String
    '/////////////////////////////////////////////////////////
    '///////////////////////  Finalize  //////////////////////
    '/////////////////////////////////////////////////////////
    Public FinalizeMenuPanel As New System.Windows.Forms.Panel
    Dim FCloseBTN As New System.Windows.Forms.Label
    Dim F_SitemapLocation As New System.Windows.Forms.Label
    Dim F_GenerateSitemapLB As New System.Windows.Forms.Label
    Dim F_UploadSettingsLB As New System.Windows.Forms.Label
    Dim F_SubmitSitemapLB As New System.Windows.Forms.Label
    Dim F_SitemapLocationLB As New Web_Label
    Dim F_SitemapLocationBroLB As New Web_Label
    Dim F_SitemapSaveLocationTXT As New System.Windows.Forms.TextBox
    Dim F_AdPlaceHolder As Object = New Object
    Dim F_CompressCB As New System.Windows.Forms.CheckBox
    Dim F_UploadCB As New System.Windows.Forms.CheckBox
    Dim F_SubmitCB As New System.Windows.Forms.CheckBox

    Dim SubmitSitemapContext As New System.Windows.Forms.ContextMenu
    Dim SS_Bing As New System.Windows.Forms.MenuItem
    Dim SS_Google As New System.Windows.Forms.MenuItem

    ''' <summary>
    ''' Each of these four tables has bounds 50000 and 2, which gives 50001 rows of three strings.
    ''' </summary>
    Public LastModVar(50000, 2) As String
    Public ChangeFreqVar(50000, 2) As String
    Public PriorityVar(50000, 2) As String
    Public RobotVar(50000, 2) As String
    '/////////////////////////////////////////////////////////
    '/////////////////////  File Options  ////////////////////
    '/////////////////////////////////////////////////////////
    Friend FileOptionsPanel As New System.Windows.Forms.Panel
    Dim FileOptionsHeader As New System.Windows.Forms.Label
    Dim FOCloseBTN As New System.Windows.Forms.Label
    Dim FO_LastModHead As New System.Windows.Forms.Label
    Dim FO_ChangeFreqHead As New System.Windows.Forms.Label
    Dim FO_PriorityHead As New System.Windows.Forms.Label
    Dim FO_RobotHead As New System.Windows.Forms.Label
    Dim FO_LastModHead_Opt As New System.Windows.Forms.Label
    Dim FO_ChangeFreqHead_Opt As New System.Windows.Forms.Label
    Dim FO_PriorityHead_Opt As New System.Windows.Forms.Label
    Dim FO_RobotHead_Opt As New System.Windows.Forms.Label
    Dim FO_LastModDTP As New System.Windows.Forms.DateTimePicker
    Dim FO_ChaFreqCMB As New System.Windows.Forms.ComboBox
    Dim FO_PriorityTB As New System.Windows.Forms.TrackBar
    Dim FO_RoboYesBTN As New System.Windows.Forms.Label
    Dim FO_RoboNoBTN As New System.Windows.Forms.Label
    Dim FO_AdPlaceholder As Object = New Object
    '/////////////////////////////////////////////////////////
    '///////////////////////  Uploads  ///////////////////////
    '/////////////////////////////////////////////////////////
    Public UploadWND As New System.Windows.Forms.Panel
    Dim U_CloseBTN As New System.Windows.Forms.Label
    ''' <summary>
    ''' Unlike F_AdPlaceHolder and FO_AdPlaceholder, this field holds Nothing until something
    ''' assigns it.
    ''' </summary>
    Dim U_AdPlaceHolder As Object
    Dim U_UsernameTXT As New System.Windows.Forms.TextBox
    Dim U_PassTXT As New System.Windows.Forms.TextBox
    Dim U_URLTXT As New System.Windows.Forms.TextBox
    Dim U_ConfirmBTN As New System.Windows.Forms.Label
    '/////////////////////////////////////////////////////////
    '////////////////////  Sight ToolStrip  //////////////////
    '/////////////////////////////////////////////////////////
    Dim STS_FileCountLB As New System.Windows.Forms.ToolStripLabel
    Dim STS_MiscCountLB As New System.Windows.Forms.ToolStripLabel
    Dim STS_CountSep As New System.Windows.Forms.ToolStripSeparator
    Dim STS_FinalizePelronorSep As New System.Windows.Forms.ToolStripSeparator
    Dim STS_FinalizeBTN As New System.Windows.Forms.ToolStripButton
    Dim STS_PelronorBTN As New System.Windows.Forms.ToolStripButton
    Public SightToolStrip As New System.Windows.Forms.ToolStrip With {.Name = "SightToolStrip"}
    '/////////////////////////////////////////////////////////
    '/////////////////////  Pelronor Button  ///////////////////
    '/////////////////////////////////////////////////////////
    Dim HelpCentre_MI As New System.Windows.Forms.MenuItem
    Dim Launcher_MI As New System.Windows.Forms.MenuItem
    Dim Configuration_MI As New System.Windows.Forms.MenuItem
    Dim Internet_MI As New System.Windows.Forms.MenuItem
    Dim Facebook_MI As New System.Windows.Forms.MenuItem
    Dim Twitter_MI As New System.Windows.Forms.MenuItem
    Dim Pelronor_MI As New System.Windows.Forms.MenuItem
    Public Product_MI As New System.Windows.Forms.MenuItem
    Public PelronorBTN_Context As New System.Windows.Forms.ContextMenu With {.Name = "PelronorBTN_Context"}
    '/////////////////////////////////////////////////////////
    '//////////////// Online Threads & Delegates /////////////
    '/////////////////////////////////////////////////////////
    '/////////////////////////////////////////////////////////
    '///////////////////// Main Thread ///////////////////////
    '/////////////////////////////////////////////////////////
    Public Pelronor_FTP As New FTPclient
    '/////////////////////////////////////////////////////////
    '////////////////////////  Threads  //////////////////////
    '/////////////////////////////////////////////////////////
    Public WithEvents ScanSite_Online As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' WithEvents lets methods attach to DoWork and the other worker events through Handles
    ''' clauses.
    ''' </summary>
    Public WithEvents UploadSitemap As New System.ComponentModel.BackgroundWorker
    Public WithEvents SubmitSitemap As New System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Each delegate is bound once when the form is built: this one to FTP_ListDir, the next one to
    ''' SubmitSite_Task.
    ''' </summary>
    Dim File_List_Delegate As New File_ListD(AddressOf FTP_ListDir)
    Dim Submit_Sitemap_Delegate As New Submit_SitemapD(AddressOf SubmitSite_Task)

End Class
