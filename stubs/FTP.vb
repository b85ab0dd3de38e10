' Stand-in for the outside FTP client library (namespace Utilities.FTP): the members that ABS
' calls, over System.Net.FtpWebRequest. The host may carry a port as "host:port".
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

Namespace Utilities.FTP

    ''' <summary>One line of a Unix-style directory listing.</summary>
    Public Class FTPfileInfo
        Public Enum DirectoryEntryTypes
            File
            Directory
        End Enum

        Public ReadOnly Property Filename As String
        Public ReadOnly Property Path As String
        Public ReadOnly Property FileType As DirectoryEntryTypes
        Public ReadOnly Property Size As Long
        Public ReadOnly Property FileDateTime As Date
        Public ReadOnly Property Permission As String

        ''' <summary>
        ''' Only Unix-style listing lines match here, so a Windows-style line such as one with
        ''' "&lt;DIR&gt;" throws FormatException in this stub, unlike the library it imitates, which
        ''' also parses Windows-style directory listings.
        ''' </summary>
        Private Shared ReadOnly UnixLine As New Regex("^(?<perm>[dl\-][rwxsStT\-]{9})\s+\S+\s+\S+\s+\S+\s+(?<size>\d+)\s+(?<date>\w{3}\s+\d{1,2}\s+(\d{1,2}:\d{2}|\d{4}))\s+(?<name>.+)$")

        Public Sub New(ByVal Line As String, ByVal Path As String)
            Dim Found As Match = UnixLine.Match(Line)
            If Not Found.Success Then Throw New FormatException("Unrecognised listing line: " & Line)
            Me.Path = Path
            Filename = Found.Groups("name").Value
            Permission = Found.Groups("perm").Value
            FileType = If(Permission.StartsWith("d"), DirectoryEntryTypes.Directory, DirectoryEntryTypes.File)
            Size = CLng(Found.Groups("size").Value)
            FileDateTime = ParseListingDate(Regex.Replace(Found.Groups("date").Value, "\s+", " "))
        End Sub

        ''' <summary>A year or, for the last six months, a time of day.</summary>
        Private Shared Function ParseListingDate(ByVal Text As String) As Date
            Dim Culture As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
            Dim Result As Date
            If Date.TryParseExact(Text, {"MMM d yyyy", "MMM dd yyyy"}, Culture, Globalization.DateTimeStyles.None, Result) Then Return Result
            Result = Date.ParseExact(Now.Year & " " & Text, {"yyyy MMM d HH:mm", "yyyy MMM dd HH:mm", "yyyy MMM d H:mm"}, Culture, Globalization.DateTimeStyles.None)
            If Result > Now.AddDays(1) Then Result = Result.AddYears(-1)
            Return Result
        End Function

        Public ReadOnly Property FullName As String
            Get
                Return Path & Filename
            End Get
        End Property

        Public ReadOnly Property NameOnly As String
            Get
                Dim Dot As Integer = Filename.LastIndexOf("."c)
                Return If(Dot > 0, Filename.Substring(0, Dot), Filename)
            End Get
        End Property

        ''' <summary>The extension without its dot, "" when there is none.</summary>
        Public ReadOnly Property Extension As String
            Get
                Dim Dot As Integer = Filename.LastIndexOf("."c)
                Return If(Dot > 0, Filename.Substring(Dot + 1), "")
            End Get
        End Property
    End Class

    Public Class FTPdirectory
        Inherits List(Of FTPfileInfo)

        Public Sub New()
        End Sub

        Public Sub New(ByVal Listing As String, ByVal Path As String)
            For Each Line As String In Listing.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                If Not Line.StartsWith("total ") Then Add(New FTPfileInfo(Line, Path))
            Next
        End Sub

        Public Function GetDirectories() As FTPdirectory
            Return GetOfType(FTPfileInfo.DirectoryEntryTypes.Directory, "")
        End Function

        ''' <summary>The files with the given extension (without its dot), or all files for "".</summary>
        Public Function GetFiles(ByVal Extension As String) As FTPdirectory
            Return GetOfType(FTPfileInfo.DirectoryEntryTypes.File, Extension)
        End Function

        Private Function GetOfType(ByVal Type As FTPfileInfo.DirectoryEntryTypes, ByVal Extension As String) As FTPdirectory
            Dim Result As New FTPdirectory
            For Each Entry As FTPfileInfo In Me
                If Entry.FileType = Type AndAlso (Extension = "" OrElse String.Equals(Entry.Extension, Extension.TrimStart("."c), StringComparison.OrdinalIgnoreCase)) Then Result.Add(Entry)
            Next
            Return Result
        End Function
    End Class

    Public Class FTPclient
        Private ReadOnly Hostname As String
        Private ReadOnly Username As String
        Private ReadOnly Password As String

        Public Sub New(ByVal Hostname As String, ByVal Username As String, ByVal Password As String)
            Me.Hostname = Hostname.Replace("ftp://", "").TrimEnd("/"c)
            Me.Username = Username
            Me.Password = Password
        End Sub

        Private Function Request(ByVal Path As String, ByVal Method As String) As FtpWebRequest
            Dim Result As FtpWebRequest = CType(WebRequest.Create("ftp://" & Hostname & "/" & Path.Replace("\", "/").TrimStart("/"c)), FtpWebRequest)
            Result.Method = Method
            Result.Credentials = New NetworkCredential(If(Username = "", "anonymous", Username), Password)
            Result.UsePassive = True
            Result.KeepAlive = False
            Return Result
        End Function

        ''' <summary>
        ''' Runs one command. A server that cannot be reached raises a WebException whose message
        ''' is "Unable to connect to the remote server".
        ''' </summary>
        Private Function Run(ByVal Path As String, ByVal Method As String, Optional ByVal Upload As Stream = Nothing, Optional ByVal Download As Stream = Nothing) As String
            Dim Command As FtpWebRequest = Request(Path, Method)
            If Upload IsNot Nothing Then
                Using Target As Stream = Command.GetRequestStream()
                    Upload.CopyTo(Target)
                End Using
            End If
            Using Response As WebResponse = Command.GetResponse(), Reply As Stream = Response.GetResponseStream()
                If Download IsNot Nothing Then
                    Reply.CopyTo(Download)
                    Return ""
                End If
                Return New StreamReader(Reply).ReadToEnd()
            End Using
        End Function

        Public Function ListDirectoryDetail(ByVal Directory As String) As FTPdirectory
            If Not Directory.EndsWith("/") Then Directory &= "/"
            Return New FTPdirectory(Run(Directory, WebRequestMethods.Ftp.ListDirectoryDetails), Directory)
        End Function

        Public Function Upload(ByVal LocalFile As String, ByVal TargetPath As String) As Boolean
            Using Source As New FileStream(LocalFile, FileMode.Open, FileAccess.Read)
                Run(TargetPath, WebRequestMethods.Ftp.UploadFile, Source)
            End Using
            Return True
        End Function

        Public Function Download(ByVal SourcePath As String, ByVal LocalFile As String) As Boolean
            Using Target As New FileStream(LocalFile, FileMode.Create, FileAccess.Write)
                Run(SourcePath, WebRequestMethods.Ftp.DownloadFile, Nothing, Target)
            End Using
            Return True
        End Function

        Public Function FtpCreateDirectory(ByVal DirectoryPath As String) As Boolean
            Run(DirectoryPath, WebRequestMethods.Ftp.MakeDirectory)
            Return True
        End Function

        Public Function FtpDelete(ByVal FilePath As String) As Boolean
            Run(FilePath, WebRequestMethods.Ftp.DeleteFile)
            Return True
        End Function

        Public Function FtpDeleteDirectory(ByVal DirectoryPath As String) As Boolean
            Run(DirectoryPath, WebRequestMethods.Ftp.RemoveDirectory)
            Return True
        End Function

        ''' <summary>Whether the parent folder's listing holds this name, of either kind.</summary>
        Public Function FtpExists(ByVal RemotePath As String) As Boolean
            RemotePath = "/" & RemotePath.Replace("\", "/").Trim("/"c)
            Dim Parent As String = RemotePath.Substring(0, RemotePath.LastIndexOf("/"c) + 1)
            Dim Name As String = RemotePath.Substring(Parent.Length)
            Return ListDirectoryDetail(Parent).Exists(Function(Entry) Entry.Filename = Name)
        End Function
    End Class

End Namespace
