' Stand-in for the maker's Launcher\Launcher.exe from the Pelronor launcher install.
' The program starts it with the name of the part to open as its first argument.
Imports System.Windows.Forms

Module Launcher

    <STAThread>
    Sub Main(Args As String())
        Dim Part As String = If(Args.Length > 0, Args(0), "Launcher")
        MessageBox.Show("This is the Pelronor launcher stand-in." & Environment.NewLine &
                        "Part asked for: " & Part, "Launcher")
    End Sub

End Module
