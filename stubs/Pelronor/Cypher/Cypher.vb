' Stand-in for the maker's Cypher.dll from the Pelronor launcher install.
' The program loads it with Assembly.LoadFrom and calls these Shared members
' through Type.InvokeMember: message boxes, a process check and an ad slot control.
Imports System.Diagnostics
Imports System.Drawing
Imports System.Windows.Forms

Namespace Cypher

    Public Class Cypher

        ' Shows a stock message chosen by its mode number.
        Public Shared Function PresetMode(Mode As Integer) As DialogResult
            Dim Caption As String = Application.ProductName
            If Mode = 11 Then
                Return MessageBox.Show("No Internet connection is available.", Caption,
                                       MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            Return MessageBox.Show("Message mode " & Mode & ".", Caption, MessageBoxButtons.OK)
        End Function

        ' Shows a message built from Code and Text; Mode picks buttons and icon.
        Public Shared Function PresetMode_Text(Code As String, Mode As Integer, Text As String) As DialogResult
            Dim Caption As String = Application.ProductName
            Select Case Mode
                Case 0
                    Return MessageBox.Show(Code, Caption, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                Case 2
                    Return MessageBox.Show(Code, Caption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case 3
                    Return MessageBox.Show("Error " & Code & ": " & Text, Caption,
                                           MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    Return MessageBox.Show(Code, Caption, MessageBoxButtons.OK)
            End Select
        End Function

        ' True when a process with this name is running.
        Public Shared Function ProcessesRunning(Application As String) As Boolean
            Return Process.GetProcessesByName(Application).Length > 0
        End Function

    End Class

    Public Class dialog

        Private Shared Slot As Control

        ' The ad slot: a plain blank control, the same one until its form disposes it.
        Public Shared ReadOnly Property WH11_1 As Control
            Get
                If Slot Is Nothing OrElse Slot.IsDisposed Then Slot = New Control()
                Return Slot
            End Get
        End Property

        Public Shared Sub WH11_1_Settings(Anchor As AnchorStyles, X As Integer, Y As Integer,
                                          Width As Integer, Height As Integer)
            Slot.Anchor = Anchor
            Slot.Location = New Point(X, Y)
            Slot.Size = New Size(Width, Height)
        End Sub

    End Class

End Namespace
