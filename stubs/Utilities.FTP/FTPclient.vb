' Stand-in for the Utilities.FTP client library, written for this project.
' It does the FTP work with System.Net.FtpWebRequest (passive mode, binary transfers).
Imports System.IO
Imports System.Net

Namespace Utilities.FTP

    Public Class FTPclient

        Public Property Hostname As String
        Public Property Username As String
        Public Property Password As String

        Public Sub New()
        End Sub

        ' True when the file is on the server: MDTM answers 550 for a missing file and for a folder.
        ' (SIZE is not used: Mono sends it without TYPE I, and servers such as pyftpdlib refuse it in ASCII mode.)
        Public Function FtpFileExists(ByVal path As String) As Boolean
            Try
                Dim Request As FtpWebRequest = GetRequest(path, WebRequestMethods.Ftp.GetDateTimestamp)
                Using Response As FtpWebResponse = CType(Request.GetResponse(), FtpWebResponse)
                    Return True
                End Using
            Catch ex As WebException
                Return False
            End Try
        End Function

        Public Sub FtpDelete(ByVal path As String)
            Dim Request As FtpWebRequest = GetRequest(path, WebRequestMethods.Ftp.DeleteFile)
            Using Response As FtpWebResponse = CType(Request.GetResponse(), FtpWebResponse)
            End Using
        End Sub

        ' Uploads a local file; any failure gives False rather than an exception.
        Public Function Upload(ByVal localFile As String, ByVal remotePath As String) As Boolean
            Try
                If Not File.Exists(localFile) Then Return False
                Dim Request As FtpWebRequest = GetRequest(remotePath, WebRequestMethods.Ftp.UploadFile)
                Using Source As FileStream = File.OpenRead(localFile)
                    Request.ContentLength = Source.Length
                    Using Target As Stream = Request.GetRequestStream()
                        Source.CopyTo(Target)
                    End Using
                End Using
                Using Response As FtpWebResponse = CType(Request.GetResponse(), FtpWebResponse)
                    Return Response.StatusCode = FtpStatusCode.ClosingData OrElse
                           Response.StatusCode = FtpStatusCode.FileActionOK
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function

        ' Lists a folder (LIST) and parses each line into an FTPfileInfo.
        Public Function ListDirectoryDetail(ByVal directory As String) As FTPdirectory
            If Not directory.EndsWith("/") Then directory &= "/"
            Dim Result As New FTPdirectory
            Dim Request As FtpWebRequest = GetRequest(directory, WebRequestMethods.Ftp.ListDirectoryDetails)
            Using Response As FtpWebResponse = CType(Request.GetResponse(), FtpWebResponse)
                Using Reader As New StreamReader(Response.GetResponseStream())
                    Dim Line As String = Reader.ReadLine()
                    Do While Line IsNot Nothing
                        Dim Info As FTPfileInfo = FTPfileInfo.Parse(Line)
                        If Info IsNot Nothing Then Result.Add(Info)
                        Line = Reader.ReadLine()
                    Loop
                End Using
            End Using
            Return Result
        End Function

        ' Joins Hostname ("ftp://host[:port]/") and an absolute path without doubling the slash.
        Private Function GetUri(ByVal path As String) As String
            Dim Host As String = If(Hostname, "").Trim()
            If Not Host.StartsWith("ftp://", StringComparison.OrdinalIgnoreCase) Then Host = "ftp://" & Host
            Host = Host.TrimEnd("/"c)
            If path Is Nothing Then path = ""
            If Not path.StartsWith("/") Then path = "/" & path
            Return Host & path
        End Function

        Private Function GetRequest(ByVal path As String, ByVal method As String) As FtpWebRequest
            Dim Request As FtpWebRequest = CType(WebRequest.Create(GetUri(path)), FtpWebRequest)
            Request.Method = method
            Request.Credentials = New NetworkCredential(Username, Password)
            Request.UsePassive = True
            Request.UseBinary = True
            Request.KeepAlive = False
            Return Request
        End Function

    End Class

End Namespace
