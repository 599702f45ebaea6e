' Stand-in for the Utilities.FTP client library, written for this project.
' One entry of a LIST reply (the FTP work is done with FtpWebRequest in FTPclient).
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace Utilities.FTP

    Public Class FTPfileInfo

        Public Property NameOnly As String = ""
        Public Property Extension As String = ""
        Public Property Size As Long
        Public Property FileDateTime As Date

        Friend Property Filename As String = ""
        Friend Property IsDirectory As Boolean

        ' Unix "ls -l": type+perms, links, owner, group, size, month, day, time or year, name.
        Private Shared ReadOnly UnixLine As New Regex(
            "^(?<type>[-dl])\S{9}\S*\s+\d+\s+\S+\s+\S+\s+(?<size>\d+)\s+(?<month>\w{3})\s+(?<day>\d{1,2})\s+(?<when>\d{1,2}:\d{2}|\d{4})\s+(?<name>.+)$")

        ' Gives Nothing for lines that are not entries ("total 8", blanks, "." and "..").
        Friend Shared Function Parse(ByVal line As String) As FTPfileInfo
            If line Is Nothing Then Return Nothing
            line = line.TrimEnd()
            Dim Info As New FTPfileInfo
            Dim M As Match = UnixLine.Match(line)
            If Not M.Success Then Return Nothing
            Info.IsDirectory = (M.Groups("type").Value = "d")
            Info.Size = Long.Parse(M.Groups("size").Value)
            Info.FileDateTime = UnixDate(M.Groups("month").Value, M.Groups("day").Value, M.Groups("when").Value)
            Info.Filename = M.Groups("name").Value
            ' A link shows as "name -> target".
            If M.Groups("type").Value = "l" AndAlso Info.Filename.Contains(" -> ") Then
                Info.Filename = Info.Filename.Substring(0, Info.Filename.IndexOf(" -> "))
            End If
            If Info.Filename = "." OrElse Info.Filename = ".." Then Return Nothing

            ' "index.html" gives "index" and "html"; a leading dot (".htaccess") is not an extension.
            Dim Dot As Integer = Info.Filename.LastIndexOf("."c)
            If Info.IsDirectory OrElse Dot <= 0 Then
                Info.NameOnly = Info.Filename
                Info.Extension = ""
            Else
                Info.NameOnly = Info.Filename.Substring(0, Dot)
                Info.Extension = Info.Filename.Substring(Dot + 1)
            End If
            Return Info
        End Function

        ' "Dec 15 16:00" is within the last six months: this year, or last year if that lies ahead.
        Private Shared Function UnixDate(ByVal month As String, ByVal day As String, ByVal timeOrYear As String) As Date
            Dim MonthNo As Integer = Array.IndexOf(CultureInfo.InvariantCulture.DateTimeFormat.AbbreviatedMonthNames,
                                                   CultureInfo.InvariantCulture.TextInfo.ToTitleCase(month.ToLower())) + 1
            If MonthNo < 1 Then Return Date.MinValue
            Dim DayNo As Integer = Integer.Parse(day)
            If timeOrYear.Contains(":") Then
                Dim Parts As String() = timeOrYear.Split(":"c)
                Dim Year As Integer = Date.Now.Year
                Dim Stamp As New Date(Year, MonthNo, Math.Min(DayNo, Date.DaysInMonth(Year, MonthNo)), Integer.Parse(Parts(0)), Integer.Parse(Parts(1)), 0)
                If Stamp > Date.Now.AddDays(2) Then
                    Year -= 1
                    Stamp = New Date(Year, MonthNo, Math.Min(DayNo, Date.DaysInMonth(Year, MonthNo)), Integer.Parse(Parts(0)), Integer.Parse(Parts(1)), 0)
                End If
                Return Stamp
            End If
            Dim FullYear As Integer = Integer.Parse(timeOrYear)
            Return New Date(FullYear, MonthNo, Math.Min(DayNo, Date.DaysInMonth(FullYear, MonthNo)))
        End Function

    End Class

End Namespace
