Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts Sight as the program starts itself (My.Application, whose main form is the form's default
''' instance) on one UI thread, with the launcher stand-in registered in a Mono registry of the
''' tests' own, and runs each step on that thread while it answers the messages the program shows.
''' </summary>
Friend Module UI
    Friend ReadOnly Temp As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "sight-tests-" & Guid.NewGuid().ToString("N"))).FullName
    Friend ReadOnly Launcher As String = MakeLauncher(Path.Combine(Temp, "pelronor"))
    Friend Form As Global.Sight.main

    ''' <summary>The launcher folder the program looks for: Cypher.dll, the interop placeholder and Launcher\Launcher.exe.</summary>
    Friend Function MakeLauncher(Folder As String, Optional WithInterop As Boolean = True) As String
        Dim Here As String = AppDomain.CurrentDomain.BaseDirectory
        Directory.CreateDirectory(Path.Combine(Folder, "Launcher"))
        File.Copy(Path.Combine(Here, "Cypher.dll"), Path.Combine(Folder, "Cypher.dll"))
        File.Copy(Path.Combine(Here, "Launcher.exe"), Path.Combine(Folder, "Launcher", "Launcher.exe"))
        If WithInterop Then File.WriteAllText(Path.Combine(Folder, "Interop.IWshRuntimeLibrary.dll"), "placeholder")
        Return Folder & "/"
    End Function

    ''' <summary>A Mono registry (for MONO_REGISTRY_PATH) whose HKLM\SOFTWARE\Pelronor names Folder as CoreSTR and InstallSTR.</summary>
    Friend Function RegistryFor(Folder As String) As String
        Dim Registry As String = Path.Combine(Temp, "registry-" & Guid.NewGuid().ToString("N"))
        Dim Key As String = Directory.CreateDirectory(Path.Combine(Registry, "LocalMachine", "software", "pelronor")).FullName
        File.WriteAllText(Path.Combine(Key, "values.xml"), "<values><value name=""CoreSTR"" type=""string"">" & Folder &
                          "</value><value name=""InstallSTR"" type=""string"">" & Folder & "</value></values>")
        Return Registry
    End Function

    Private ReadOnly Ready As New AutoResetEvent(False), Again As New AutoResetEvent(False)
    Private UIThread As Thread

    ''' <summary>
    ''' Starts the program afresh: the one UI thread runs My.Application again, whose main form is
    ''' a new default instance once the last one is closed.
    ''' </summary>
    Friend Sub Start()
        If UIThread Is Nothing Then
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", RegistryFor(Launcher))
            UIThread = New Thread(Sub()
                                      Do
                                          Form = Global.Sight.My.MyProject.Forms.main
                                          AddHandler Form.Shown, Sub() Ready.Set()
                                          Global.Sight.My.MyProject.Application.Run(New String() {})
                                          Again.WaitOne()
                                      Loop
                                  End Sub)
            UIThread.SetApartmentState(ApartmentState.STA)
            UIThread.IsBackground = True
            UIThread.Start()
        Else
            Again.Set()
        End If
        If Not Ready.WaitOne(60000) Then Throw New TimeoutException("the main window did not show")
    End Sub

    ''' <summary>
    ''' Runs Action on the UI thread, then waits until Done holds (when given); meanwhile each message
    ''' box is answered with the next of Answers (OK when they run out). Gives the messages' texts.
    ''' </summary>
    Friend Function Run(Action As Action, Optional Done As Func(Of Boolean) = Nothing, Optional Answers As DialogResult() = Nothing) As List(Of String)
        Dim Shown As New List(Of String)
        Dim Pending As IAsyncResult = Form.BeginInvoke(Action)
        Dim Deadline As Date = Date.Now.AddSeconds(60)
        Do
            Thread.Sleep(50)
            Form.Invoke(Sub() Answer(Shown, If(Answers, New DialogResult() {})))
            If Date.Now > Deadline Then Throw New TimeoutException("still waiting; messages: " & String.Join(" | ", Shown))
        Loop Until Pending.IsCompleted AndAlso (Done Is Nothing OrElse CBool(Form.Invoke(Done)))
        Form.EndInvoke(Pending)
        Return Shown
    End Function

    Private Sub Answer(Shown As List(Of String), Answers As DialogResult())
        For Each Box As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Box.GetType().Name = "MessageBoxForm" AndAlso Box.Visible AndAlso Box.DialogResult = DialogResult.None Then
                Shown.Add(CStr(Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box)))
                Box.DialogResult = If(Shown.Count <= Answers.Length, Answers(Shown.Count - 1), DialogResult.OK)
            End If
        Next
    End Sub

    ''' <summary>One of the form's controls or fields, by its name in the code.</summary>
    Friend Function Part(Name As String) As Object
        Return GetType(Global.Sight.main).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(Form)
    End Function

    ''' <summary>A left click as the program's own handlers take it.</summary>
    Friend Sub Click(Target As Object)
        Form.Control_MouseClick(Target, Form.EMUMouseclick)
    End Sub

    Friend Sub PressEnter(Target As Object)
        Form.Control_KeyUp(Target, New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>Types an address into the URL box and commits it, as a user clicking the URL label does.</summary>
    Friend Sub EnterURL(Address As String)
        If Form.URL_Label.Visible Then Click(Form.URL_Label)
        Form.URL_Text.Text = Address
        PressEnter(Form.URL_Text)
    End Sub

    ''' <summary>A lowercase site folder: two webpages (one named in mixed case), a stylesheet, an image and a hidden page. Gives it as the program takes it, with backslashes.</summary>
    Friend Function MakeSite() As String
        Dim Site As String = Directory.CreateDirectory(Path.Combine(Temp, "site-" & Guid.NewGuid().ToString("N").Substring(0, 8))).FullName
        File.WriteAllBytes(Path.Combine(Site, "index.html"), New Byte(2047) {})
        File.WriteAllText(Path.Combine(Site, "About.htm"), "about")
        File.WriteAllText(Path.Combine(Site, "style.css"), "body {}")
        File.WriteAllBytes(Path.Combine(Site, "logo.png"), New Byte(99) {})
        File.WriteAllText(Path.Combine(Site, ".hidden.html"), "hidden")
        Return Site.Replace("/", "\") & "\"
    End Function

    ''' <summary>Offline mode with the site's folder crawled.</summary>
    Friend Sub CrawlOffline(Site As String)
        Click(Form.Type_Offline)
        EnterURL(Site)
        Click(Part("ScanBTN"))
    End Sub

    Friend Function Row(Name As String) As ListViewItem
        Return Form.CrawledFilesLV.Items.Cast(Of ListViewItem).Single(Function(Item) Item.SubItems(1).Text = Name)
    End Function

    ''' <summary>Focuses and selects a row, as clicking it does.</summary>
    Friend Sub SelectRow(Name As String)
        Row(Name).Focused = True
        Row(Name).Selected = True
    End Sub

    ''' <summary>An offline site crawled, with the base address and the save location set.</summary>
    Friend Sub ReadyToGenerate(Out As String)
        Dim Site As String = MakeSite()
        Run(Sub()
                CrawlOffline(Site)
                Click(Form.Type_Offline)
                Form.OfflineWebAddressTXT.Text = "www.example.com"
                PressEnter(Form.OfflineWebAddressTXT)
                OpenFinalize(Out)
            End Sub)
    End Sub

    ''' <summary>Opens the finalize menu and sets the save location as a user types it.</summary>
    Friend Sub OpenFinalize(Folder As String)
        If Not Form.FinalizeMenuPanel.Visible Then Click(Part("STS_FinalizeBTN"))
        Click(Part("F_SitemapLocationLB"))
        Part("F_SitemapSaveLocationTXT").Text = Folder.Replace("/", "\")
        PressEnter(Part("F_SitemapSaveLocationTXT"))
    End Sub

    ''' <summary>Fills the FTP login window and saves it.</summary>
    Friend Sub SaveCredentials(Host As String)
        Click(Form.FTP_LoginLB)
        Part("U_UsernameTXT").Text = "user"
        Part("U_PassTXT").Text = "pass"
        Part("U_URLTXT").Text = Host
        Click(Part("U_ConfirmBTN"))
    End Sub

    Friend Function FreePort() As Integer
        Dim Listener As New TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        FreePort = CType(Listener.LocalEndpoint, IPEndPoint).Port
        Listener.Stop()
    End Function
End Module

''' <summary>Each test starts the program afresh and closes it when done.</summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Sub New()
        Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Invoke(Sub() Form.Close())
    End Sub
End Class

''' <summary>A real FTP server (Debian's pyftpdlib) on 127.0.0.1 over a temporary root holding www/.</summary>
Friend Class FtpServer
    Implements IDisposable
    Friend ReadOnly Www As String
    Friend ReadOnly Host As String
    Private ReadOnly Server As Process

    Sub New()
        Dim Root As String = Path.Combine(Temp, "ftp-" & Guid.NewGuid().ToString("N"))
        Www = Directory.CreateDirectory(Path.Combine(Root, "www")).FullName
        File.WriteAllBytes(Path.Combine(Www, "index.html"), New Byte(2047) {})
        File.WriteAllText(Path.Combine(Www, "style.css"), "body {}")
        Directory.CreateDirectory(Path.Combine(Www, "images"))
        Dim Port As Integer = FreePort()
        Host = "127.0.0.1:" & Port
        Server = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & Port & " -w -u user -P pass -d " & Root) With {.UseShellExecute = False, .RedirectStandardError = True})
        Dim Deadline As Date = Date.Now.AddSeconds(20)
        Do
            Try
                Using Client As New TcpClient("127.0.0.1", Port)
                    Exit Do
                End Using
            Catch ex As SocketException
                If Date.Now > Deadline Then Throw
                Thread.Sleep(100)
            End Try
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill()
        Server.WaitForExit()
    End Sub
End Class
