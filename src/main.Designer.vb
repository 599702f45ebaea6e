Imports System.ComponentModel
Imports System.Xml
Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic.Devices
Imports Utilities.FTP
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally so the base Form still runs its own cleanup even if disposing the component
        ' container throws.
        Try
            ' Only an explicit Dispose passes True. During finalization other managed objects may
            ' already be finalized and must not be touched. The container stays Nothing when no
            ' designer component needed one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'The controls themselves are built at run time by the Engage_ methods.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.ClientSize = New System.Drawing.Size(809, 498)
        Me.Name = "main"
        Me.Text = "Sight"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Control5 As System.Windows.Forms.Control
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Control6 As System.Windows.Forms.Control
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Control7 As System.Windows.Forms.Control
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Control4 As System.Windows.Forms.Control
    Friend WithEvents Control3 As System.Windows.Forms.Control
    Friend WithEvents Control2 As System.Windows.Forms.Control
    Friend WithEvents Control1 As System.Windows.Forms.Control
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Control10 As System.Windows.Forms.Control
    Friend WithEvents Control9 As System.Windows.Forms.Control
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Control12 As System.Windows.Forms.Control
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Control8 As System.Windows.Forms.Control
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Control11 As System.Windows.Forms.Control
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label

    Public CP_STR As String
    Public LP_STR, DP_STR, DS_STR As String
    ''' <summary>
    ''' One As clause gives its type to every name before it, so both of these are Char, just as all
    ''' three names above are String.
    ''' </summary>
    Public DP_Sym, DS_Sym As Char

    'Main Control Variable(s), so not to waste RAM space with too many variables

    Protected Friend WebsiteUsername As String              'FTP Username
    Protected Friend WebsitePassword As String              'FTP Password
    Protected Friend WebsiteHost As String                  'FTP Hostname

    Protected Friend SitemapExt As String                   'FileExtension of High/Low-Priority File Types
    Protected Friend SitemapSTR As String                   'Final XMLSTR
    Protected Friend TrueSave As String                     'TRUE FILE, ie. txt for XML-file, XML or Compressed for Project
    Protected Friend RobotsFile As String                   'Robots.txt File Location

    'Sorting Functions
    Private m_SortingColumn As ColumnHeader
    'Sorting Functions Capabilities

    'MAIN USER INTERFACE
    'CRAWL SPACE OBJECT(S)
    'WEBSITE ADDRESS
    'FINALIZE SETTINGS OBJECT(S)
    'FILE OPTION(S)

    'UPLOAD OBJECT(s)

    Public ES_FacebookSTR, ES_TwitterSTR, ES_PelronorSTR, ES_ProductSTR As String

    ' DELEGATE OBJECT(s) 


    ' STATUS-STRIP OBJECT(s) 

    ' MAIN-MENU OBJECT(s)
    ' FTP Objects Object

    ' BACKGROUND WORKER(s)


End Class
