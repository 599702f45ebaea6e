' Stand-in for the Utilities.FTP client library, written for this project.
' A folder listing as FTPclient.ListDirectoryDetail returns it (the FTP work is done with FtpWebRequest).
Imports System.Collections.Generic

Namespace Utilities.FTP

    Public Class FTPdirectory
        Inherits List(Of FTPfileInfo)

        ' The files (not folders) whose extension matches; "" gives every file.
        Public Function GetFiles(ByVal extension As String) As FTPdirectory
            Dim Wanted As String = If(extension, "").TrimStart("."c)
            Dim Result As New FTPdirectory
            For Each Info As FTPfileInfo In Me
                If Not Info.IsDirectory AndAlso
                   (Wanted = "" OrElse String.Equals(Info.Extension, Wanted, StringComparison.OrdinalIgnoreCase)) Then
                    Result.Add(Info)
                End If
            Next
            Return Result
        End Function

    End Class

End Namespace
