' Supplies the main window's helpers: two controls that show the hand cursor, the collapse and
' expand toggle for the crawl-space header, and the normalising of website addresses for online
' (FTP) or offline (local folder) use. FormatURL, URL_Edit and ValidateURL call one another and
' read and write shared state on main, such as WebsiteURL, WebsiteLocal and WebsiteExists, and
' they change controls directly, so they belong on the UI thread. Prompts and process checks go
' through an external assembly, found from a registry value and called by reflection. The module
' also gzips a file and fetches a URL's body for sitemap submission.
Imports Microsoft.Win32
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.IO.Compression
Imports System.IO
Imports System.Net
Public Module SIGHT
    ''' <summary>
    ''' Picture box that shows the system hand cursor whenever Windows asks which cursor to display,
    ''' so it looks clickable like a link.
    ''' </summary>
    Public Class Web_Image
        Inherits PictureBox
        Const WM_SETCURSOR As Integer = &H20
        Const IDC_HAND As Long = 32649&

        Private Declare Function LoadCursor Lib "user32.dll" Alias "LoadCursor" (ByVal instance As Integer, ByVal nCursorNum As Integer) As Integer

        Private Declare Function SetCursor Lib "user32.dll" Alias "SetCursor" (ByVal nCursorNum As Integer) As Integer

        ''' <summary>
        ''' WM_SETCURSOR is handled here and not passed to the base class, so the default cursor
        ''' cannot override the hand. Every other message goes through unchanged. LoadCursor with a
        ''' zero instance loads a system cursor, not one from a resource.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As Message)
            On Error Resume Next
            If m.Msg = WM_SETCURSOR Then
                SetCursor(LoadCursor(0, IDC_HAND))
            Else
                MyBase.WndProc(m)
            End If
        End Sub

    End Class
    ''' <summary>
    ''' Label version of Web_Image, with the same cursor handling.
    ''' </summary>
    Public Class Web_Label
        Inherits Label
        Const WM_SETCURSOR As Integer = &H20
        Const IDC_HAND As Long = 32649&

        Private Declare Function LoadCursor Lib "user32.dll" Alias "LoadCursor" (ByVal instance As Integer, ByVal nCursorNum As Integer) As Integer

        Private Declare Function SetCursor Lib "user32.dll" Alias "SetCursor" (ByVal nCursorNum As Integer) As Integer

        Protected Overrides Sub WndProc(ByRef m As Message)
            On Error Resume Next
            If m.Msg = WM_SETCURSOR Then
                SetCursor(LoadCursor(0, IDC_HAND))
            Else
                MyBase.WndProc(m)
            End If
        End Sub

    End Class
    ''' <summary>
    ''' Returns the standard DarkGray colour under this spelling.
    ''' </summary>
    Public ReadOnly Property DarkGrey As Color
        Get
            Return Color.DarkGray
        End Get
    End Property

    ''' <summary>
    ''' Switches the header between collapsed (height 39) and expanded (height 75). The 36-pixel
    ''' difference is applied to the file list and the options panel, so the controls below shift
    ''' rather than overlap. Any open URL or offline-address edit is committed first. If the height
    ''' is neither 39 nor 75, the layout stays as it is, but the options pane is still repainted.
    ''' </summary>
    Public Sub Resize_CrawlSpace()
        On Error Resume Next
        ' With the text box visible, URL_Edit takes its commit branch: it hides the editor and
        ' formats the typed text.
        If main.URL_Text.Visible Then
            URL_Edit(False)
        End If

        If main.OfflineWebAddressTXT.Visible Then
            ' A simulated Enter key commits the offline address box through the form's own key
            ' handler.
            main.Control_KeyUp(main.OfflineWebAddressTXT, New KeyEventArgs(Keys.Enter))
        End If
        ' Expanding moves the list from y=39 to y=75 and shrinks it by 36, so its bottom edge
        ' stays put.
        If main.CrawlSpace.Height = 39 Then
            main.CrawlSpace.Height = 75
            main.CrawledFilesLV.Location = New Point(0, 75)
            main.CrawledFilesLV.Height -= 36

            ' The FTP login link appears only for online (non-local) sites.
            If main.WebsiteLocal = False Then
                main.FTP_LoginLB.Visible = True
                main.FTP_LoginLB.Enabled = True
            End If
            With main.FileOptionsPanel
                .Location = New Point(.Location.X, .Location.Y + 36)
                .Height -= 36
            End With
            With main.StyleLB
                .Enabled = True
                .Visible = True
            End With
            With main.Style_Text
                .Enabled = True
                .Visible = True
            End With
            With main.Style_XML
                .Enabled = True
                .Visible = True
            End With
            With main.TypeLB
                .Enabled = True
                .Visible = True
            End With
            With main.Type_Online
                .Enabled = True
                .Visible = True
            End With
            With main.Type_Offline
                .Enabled = True
                .Visible = True
            End With
            With main.Type_Robot
                .Enabled = True
                .Visible = True
            End With
            main.CS_ExpandBTN.BackgroundImage = My.Resources.DownArrow_Normal
            main.SightToolTip.SetToolTip(main.CS_ExpandBTN, "Collapse Main Menu")
        ElseIf main.CrawlSpace.Height = 75 Then
            main.CrawlSpace.Height = 39
            main.CrawledFilesLV.Location = New Point(0, 39)
            main.CrawledFilesLV.Height += 36
            main.FTP_LoginLB.Visible = False
            main.FTP_LoginLB.Enabled = False
            With main.FileOptionsPanel
                .Location = New Point(.Location.X, .Location.Y - 36)
                .Height += 36
            End With
            With main.StyleLB
                .Enabled = False
                .Visible = False
            End With
            With main.Style_Text
                .Enabled = False
                .Visible = False
            End With
            With main.Style_XML
                .Enabled = False
                .Visible = False
            End With
            With main.TypeLB
                .Enabled = False
                .Visible = False
            End With
            With main.Type_Online
                .Enabled = False
                .Visible = False
            End With
            With main.Type_Offline
                .Enabled = False
                .Visible = False
            End With
            With main.Type_Robot
                .Enabled = False
                .Visible = False
            End With
            main.CS_ExpandBTN.BackgroundImage = My.Resources.UpArrow_Normal
            main.SightToolTip.SetToolTip(main.CS_ExpandBTN, "Expand Main Menu")
        End If
        main.FileOptionPane_Paint()
    End Sub

    Public Function FormatURL(ByVal URL As String, _
                                          Optional ByVal OfflineURL As Boolean = False) As String
        On Error Resume Next
        If URL = Nothing Or URL = "Enter Website URL" Then
            Return "Enter Website URL"
        End If
        Dim FormattedURL As String = URL.ToLower
        Dim DomainName As String = URL.ToLower
        If OfflineURL = True Then
            GoTo DoNotFormat
        End If

        ' A slash in offline mode or a backslash in online mode conflicts with the mode. Accepting
        ' switches mode by a simulated click, and formatting continues with whatever
        ' main.WebsiteLocal then reports. Declining reopens the URL editor and returns the
        ' placeholder.
        If URL.Contains("/") And main.WebsiteLocal = True Then
            If PresetMode_Text("The URL entered is contrary to the Offline mode " & vbNewLine & "guidlines. Switch to Online mode?", 0) = Windows.Forms.DialogResult.OK Then
                main.Control_MouseClick(main.Type_Online, main.EMUMouseclick)
            Else
                If main.URL_Label.Visible = True Then
                    main.Control_MouseClick(main.URL_Label, main.EMUMouseclick)
                End If
                Return "Enter Website URL"
            End If

        ElseIf URL.Contains("\") And main.WebsiteLocal = False Then
            If PresetMode_Text("The URL entered is contrary to the Online mode " & vbNewLine & "guidlines. Switch to Offline mode?", 0) = Windows.Forms.DialogResult.OK Then
                main.Control_MouseClick(main.Type_Offline, main.EMUMouseclick)
            Else
                If main.URL_Label.Visible = True Then
                    main.Control_MouseClick(main.URL_Label, main.EMUMouseclick)
                End If
                Return "Enter Website URL"
            End If
        End If

        ' A local site is a folder path, so no network steps apply.
        If main.WebsiteLocal = True Then
            If FormattedURL.EndsWith("\") = False Then
                FormattedURL = FormattedURL.Insert(FormattedURL.Length, "\")
            End If
            GoTo FormatDone
        End If

DoNotFormat:
        ' Without a connection the user may switch to offline mode. The typed text then moves to
        ' the offline address box, but only if it has no backslash, and the URL resets to the
        ' placeholder. Otherwise the URL resets and the label is shown again.
        If main.Evrnetwork.IsAvailable = True Then
            If FormattedURL.StartsWith("http://") Then
                FormattedURL = FormattedURL.Remove(0, 7)
            ElseIf FormattedURL.StartsWith("https://") Then
                FormattedURL = FormattedURL.Remove(0, 8)
            End If
            If FormattedURL.StartsWith("ftp://") = False Then
                FormattedURL = FormattedURL.Insert(0, "ftp://")
            End If
            If FormattedURL.EndsWith("/") = False Then
                FormattedURL = FormattedURL.Insert(FormattedURL.Length, "/")
            End If
        Else
            If PresetMode_Text("Connection not Available. Switch to Offline Mode?", 0) = Windows.Forms.DialogResult.OK Then
                ' The header is expanded first, so that the mode options being clicked are visible
                ' and enabled.
                If main.CrawlSpace.Height = 39 Then
                    Resize_CrawlSpace()
                End If
                main.Control_MouseClick(main.Type_Offline, main.EMUMouseclick)
                main.OfflineWebAddress = FormattedURL
                main.WebsiteURL = "Enter Website URL"
                FormattedURL = main.WebsiteURL
                DomainName = main.WebsiteURL
                With main.URL_Text
                    .Visible = False
                    .Enabled = False
                    .Text = FormattedURL
                End With
                With main.URL_Label
                    .Visible = False
                    .Enabled = False
                    .Text = FormattedURL
                End With
                With main.OfflineWebAddressTXT
                    .Enabled = True
                    .Visible = True
                    If main.OfflineWebAddress.Contains("\") = False Then
                        .Text = main.OfflineWebAddress
                    End If
                End With
            Else
                main.WebsiteURL = "Enter Website URL"
                main.WebsiteURL = "Enter Website URL"
                FormattedURL = main.WebsiteURL
                DomainName = main.WebsiteURL
                With main.URL_Text
                    .Visible = False
                    .Enabled = False
                    .Text = FormattedURL
                End With
                With main.URL_Label
                    .Visible = True
                    .Enabled = True
                    .Text = FormattedURL
                End With
            End If
        End If
FormatDone:
        If OfflineURL = True Then
            Return FormattedURL
        Else
            ' Only a real address is stored and validated. ValidateURL reads main.WebsiteURL, so
            ' the assignment has to come before the call.
            If FormattedURL.ToLower <> "enter website url" Then
                main.WebsiteURL = FormattedURL
                ValidateURL()
            End If
            If DomainName.StartsWith("http://") Then
                DomainName = DomainName.Remove(0, 7)
            ElseIf DomainName.StartsWith("https://") Then
                DomainName = DomainName.Remove(0, 8)
            ElseIf DomainName.StartsWith("ftp://") Then
                DomainName = DomainName.Remove(0, 6)
            End If
            If DomainName.StartsWith("www.") Then
                DomainName = DomainName.Remove(0, 4)
            End If
            If DomainName.EndsWith("/") Then
                DomainName = DomainName.Remove(DomainName.Length - 1)
            End If
            Return DomainName
        End If
    End Function

    ''' <summary>
    ''' Pings the given address. An error inside Ping leaves the function to return the default
    ''' False.
    ''' </summary>
    Public Function ValidateURL(ByVal URL As String) As Boolean
        On Error Resume Next
        Return main.Evrnetwork.Ping(URL)
    End Function

    ''' <summary>
    ''' Online, WebsiteExists is set from a ping of main.WebsiteURL, but only when the network is
    ''' available; otherwise it keeps its previous value. For a local site the folder must exist. If
    ''' it does not, the user is told, any offline edit is committed and WebsiteURL is cleared. An
    ''' error jumps to the end, leaving whatever was set before it.
    ''' </summary>
    Public Sub ValidateURL()
        On Error GoTo ErrorHandler
        If main.WebsiteLocal = False Then
            If main.Evrnetwork.IsAvailable = True Then
                If main.Evrnetwork.Ping(main.WebsiteURL) = True Then
                    main.WebsiteExists = True
                Else
                    main.WebsiteExists = False
                End If
            End If
            Exit Sub
        ElseIf main.WebsiteLocal = False OrElse main.WebsiteURL = "Enter Website URL" Then
            Exit Sub
        End If
        If FileIO.FileSystem.DirectoryExists(main.WebsiteURL) = True Then
            main.WebsiteExists = True
        Else
            main.WebsiteExists = False
            PresetMode_Text("Directory Doesn't Exist", 0)
            If main.OfflineWebAddressTXT.Visible = True Then
                main.Control_KeyUp(main.OfflineWebAddressTXT, New KeyEventArgs(Keys.Enter))
            End If
            main.WebsiteURL = Nothing
        End If
        Exit Sub
ErrorHandler:
    End Sub

    ''' <summary>
    ''' Toggles the URL between its display label and its edit box. If the label is showing, the box
    ''' opens with the current URL or the placeholder, with its whole text selected. Otherwise the
    ''' box closes and the label shows FormatURL's result. Esc True discards the typed text and
    ''' reformats the stored WebsiteURL instead.
    ''' </summary>
    Public Sub URL_Edit(Optional ByVal Esc As Boolean = False)
        On Error Resume Next
        If main.OfflineWebAddressTXT.Visible = True Then
            main.Control_KeyUp(main.OfflineWebAddressTXT, New KeyEventArgs(Keys.Enter))
        End If
        If main.URL_Label.Visible = True Then
            With main.URL_Label
                .Visible = False
                .Enabled = False
            End With
            With main.Bro_Label
                .Enabled = True
                .Visible = True
            End With
            With main.URL_Text
                .Enabled = True
                .Visible = True
                .Focus()
                main.ActiveControl = main.URL_Text
                If IsNothing(main.WebsiteURL) Then
                    .Text = "Enter Website URL"
                Else
                    .Text = main.WebsiteURL
                End If
                main.URL_Text.SelectionLength = main.URL_Text.TextLength
            End With
        Else
            main.ActiveControl = Nothing
            With main.Bro_Label
                .Visible = False
                .Enabled = False
            End With
            With main.URL_Text
                .Visible = False
                .Enabled = False
                .SelectionLength = 0
                ' An emptied box falls back to the placeholder, so FormatURL returns the
                ' placeholder and not an empty domain.
                If .Text = "" Then
                    .Text = "Enter Website URL"
                End If
            End With
            With main.URL_Label
                If Esc = False Then
                    .Text = FormatURL(main.URL_Text.Text)
                Else
                    .Text = FormatURL(main.WebsiteURL)
                End If
                .Enabled = True
                .Visible = True
            End With
        End If
    End Sub

    Public Function FormatWebAddress(ByVal WebAddress As String, _
                                                 Optional ByVal Offline As Boolean = True) As Object
        On Error Resume Next
        Dim FormattedAddress As String = WebAddress.ToLower
        If IsNothing(FormattedAddress) Or FormattedAddress.Contains(" ") Or FormattedAddress = " " Then
            Return Nothing
        End If
        If FormattedAddress.Contains("\") Then
            Return FormattedAddress
        Else
            If FormattedAddress.StartsWith("http://") = False Then
                FormattedAddress = FormattedAddress.Insert(0, "http://")
            End If
            If FormattedAddress.EndsWith("/") = False Then
                FormattedAddress = FormattedAddress.Insert(FormattedAddress.Count, "/")
            End If
            If Offline = False Then
                If main.Evrnetwork.IsAvailable = True Then
                    If main.Evrnetwork.Ping(FormattedAddress) = True Then
                        Return FormattedAddress
                    Else
                        Return Nothing
                    End If
                End If
            Else
                Return FormattedAddress
            End If
        End If
    End Function

    Public Function AbsoluteFormat(ByVal UnformattedURL As String, _
                                              Optional ByVal FTP As Boolean = True) As Object
        On Error Resume Next
        If UnformattedURL = Nothing Or UnformattedURL = "Enter Website URL" Then
            Return "Enter Website URL"
        End If
        Dim AbsoluteURL As String = UnformattedURL.ToLower
        If AbsoluteURL.StartsWith("http://") Then
            AbsoluteURL = AbsoluteURL.Remove(0, 7)
        ElseIf AbsoluteURL.StartsWith("https://") Then
            AbsoluteURL = AbsoluteURL.Remove(0, 8)
        End If
        If FTP = True Then
            If AbsoluteURL.StartsWith("ftp://") = False Then
                AbsoluteURL = AbsoluteURL.Insert(0, "ftp://")
            End If
        Else
            If AbsoluteURL.StartsWith("http://") = False Or AbsoluteURL.StartsWith("https://") = False Then
                AbsoluteURL = AbsoluteURL.Insert(0, "http://")
            End If
        End If
        If AbsoluteURL.EndsWith("/") = False Then
            AbsoluteURL = AbsoluteURL.Insert(AbsoluteURL.Length, "/")
        End If
        Return AbsoluteURL
    End Function

    ''' <summary>
    ''' Reads the whole source into memory, which caps it at Integer length, and writes it
    ''' gzip-compressed to the destination, replacing any existing file. A missing source throws
    ''' before the destination is created.
    ''' </summary>
    Public Sub CompressFile(ByVal sourceFile As String, ByVal destinationFile As String)
        If System.IO.File.Exists(sourceFile) = False Then
            Throw New System.IO.FileNotFoundException()
        End If

        Dim buffer As Byte() = Nothing
        Dim sourceStream As FileStream = Nothing
        Dim destinationStream As FileStream = Nothing
        Dim compressedStream As GZipStream = Nothing
        Try
            sourceStream = New FileStream(sourceFile, FileMode.Open, FileAccess.Read, FileShare.Read)
            buffer = New Byte(CInt(sourceStream.Length) - 1) {}
            sourceStream.Read(buffer, 0, buffer.Length)
            destinationStream = New FileStream(destinationFile, FileMode.Create, FileAccess.Write)
            ' leaveOpen True means closing the gzip stream does not close the file. The Finally
            ' block therefore closes the gzip stream first, which writes its final block, and then
            ' the file stream.
            compressedStream = New GZipStream(destinationStream, CompressionMode.Compress, True)
            compressedStream.Write(buffer, 0, buffer.Length)
        Catch ex As System.ApplicationException

        Finally
            If sourceStream IsNot Nothing Then
                sourceStream.Close()
            End If
            If compressedStream IsNot Nothing Then
                compressedStream.Close()
            End If

            If destinationStream IsNot Nothing Then
                destinationStream.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Downloads the URL's response body as text. Errors propagate to the caller.
    ''' </summary>
    Public Function SubmitSITEMAP(ByVal URL As String) As String
        Dim source As String = ""
        Dim webClient As New WebClient
        Dim theStream As New StreamReader(webClient.OpenRead(URL))
        source = theStream.ReadToEnd()
        theStream.Close()
        Return source
    End Function

    ''' <summary>
    ''' Makes the same request but discards the body. It returns True on success; any error is shown
    ''' in a message box and returns False.
    ''' </summary>
    Public Function Sitemap_Submission(ByVal URL As String) As Boolean
        On Error GoTo ErrorHandler

        Dim webClient As New WebClient
        Dim theStream As New StreamReader(webClient.OpenRead(URL))
        theStream.ReadToEnd()
        theStream.Close()
        Return True
ErrorHandler:
        MsgBox(ErrorToString())
        Return False
    End Function

    ''' <summary>
    ''' The registry value, if present, is a folder to which the assembly file name is appended;
    ''' otherwise a fixed default path is used. The assembly is loaded on every call, and its method
    ''' of the same name is invoked with Mode. Any failure returns the default DialogResult, None.
    ''' </summary>
    Public Function PresetMode(ByVal Mode As Integer) As System.Windows.Forms.DialogResult
        On Error GoTo ErrorHandler
        Dim Cypher As System.Reflection.Assembly = Nothing
        Dim CorePath As String = Nothing

        Dim CypherType As System.Type = Nothing
        Dim Dialog As System.Windows.Forms.DialogResult

        If Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) = Nothing Then
            CorePath = "C:\Program Files\Pelronor\Launcher\Cypher.dll"
        Else
            CorePath = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\") & "\Cypher.dll"
        End If

        Cypher = System.Reflection.Assembly.LoadFrom(CorePath)
        CypherType = Cypher.GetType("Cypher.Cypher")
        Dialog = CypherType.InvokeMember("PresetMode", Reflection.BindingFlags.InvokeMethod, Type.DefaultBinder, "", New Object() {Mode})
        Return Dialog
ErrorHandler:
        Return Dialog
    End Function

    ''' <summary>
    ''' Same lookup and invocation as PresetMode, passing the message, mode and optional extra text.
    ''' Callers in this module act only when the result is OK.
    ''' </summary>
    Public Function PresetMode_Text(ByVal Code As String, ByVal Mode As Integer, Optional ByVal Text As String = Nothing) As System.Windows.Forms.DialogResult
        On Error GoTo ErrorHandler
        Dim Cypher As System.Reflection.Assembly = Nothing
        Dim CorePath As String = Nothing

        Dim CypherType As System.Type = Nothing
        Dim Dialog As System.Windows.Forms.DialogResult

        If Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) = Nothing Then
            CorePath = "C:\Program Files\Pelronor\Launcher\Cypher.dll"
        Else
            CorePath = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\") & "\Cypher.dll"
        End If

        Cypher = System.Reflection.Assembly.LoadFrom(CorePath)
        CypherType = Cypher.GetType("Cypher.Cypher")
        Dialog = CypherType.InvokeMember("PresetMode_Text", Reflection.BindingFlags.InvokeMethod, Type.DefaultBinder, "", New Object() {Code, Mode, Text})
        Return Dialog
ErrorHandler:
        Return Dialog
    End Function

    ''' <summary>
    ''' Asks the external assembly whether the named application is running. Any failure, including
    ''' a missing assembly, returns False.
    ''' </summary>
    Public Function ProcessRunning(ByVal Application As String) As Boolean
        On Error GoTo ErrorHandler
        Dim Cypher As System.Reflection.Assembly = Nothing
        Dim CorePath As String = Nothing

        Dim CypherType As System.Type = Nothing
        Dim Running As Boolean

        If Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) = Nothing Then
            CorePath = "C:\Program Files\Pelronor\Launcher\Cypher.dll"
        Else
            CorePath = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\") & "\Cypher.dll"
        End If

        Cypher = System.Reflection.Assembly.LoadFrom(CorePath)
        CypherType = Cypher.GetType("Cypher.Cypher")
        Running = CypherType.InvokeMember("ProcessesRunning", Reflection.BindingFlags.InvokeMethod, Type.DefaultBinder, "", New Object() {Application})
        Return Running
ErrorHandler:
        Return False
    End Function

    ''' <summary>
    ''' Checks two required files. Only the first missing one is reported. After the coded message,
    ''' the UI thread's message loop is ended, and every process with the name given here is killed,
    ''' the current one included.
    ''' </summary>
    Public Sub Critical_ComponentSearch()
        On Error Resume Next
        If FileIO.FileSystem.FileExists(main.InstallSTR & "Launcher\Launcher.exe") = False Then
            PresetMode_Text("1001", 3, "Critical component not found.")
            Application.ExitThread()
            Dim processCheck As Process
            For Each processCheck In Process.GetProcessesByName("Sight")
                processCheck.Kill()
            Next
        ElseIf FileIO.FileSystem.FileExists(main.CoreSTR & "Interop.IWshRuntimeLibrary.dll") = False Then
            PresetMode_Text("1002", 3, "Critical component not found.")
            Application.ExitThread()
            Dim processCheck As Process
            For Each processCheck In Process.GetProcessesByName("Sight")
                processCheck.Kill()
            Next
        End If
    End Sub


End Module
