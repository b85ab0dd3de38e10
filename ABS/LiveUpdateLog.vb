' Keeps update-check dates and the check interval in an INI file in the startup folder, read and
' written with Nini, and decides when an update check is due. The constructor creates the file and
' its "Update" section if missing, then loads the last check date and the interval;
' ShouldLiveUpdateRun and ShouldUpdateRun compare that date with the current time.
' DoWeHaveNewUpdate builds a URL from the "www" section, downloads a version file into a temporary
' folder, compares its first line with the running assembly's version and then removes the folder.
' Progress and failures are reported through BackupEventAlert.
Imports System.IO
Imports Nini
Imports Nini.Config
Public Class LiveUpdateLog
    ''' <summary>
    ''' The configuration lives in an INI-format file that has a .dll extension.
    ''' </summary>
    Private PathToFile As String = Application.StartupPath & "\GeneralConfiguration.dll"
    Private source As IniConfigSource
    ''' <summary>
    ''' Cached date string of the last check; it stays empty until the constructor or
    ''' ShouldUpdateRun loads it, and WriteLastUpdateChecked refreshes it.
    ''' </summary>
    Private LastUpdateCheck As String = ""
    ''' <summary>
    ''' Number of days between live update checks; 45 is used when the file has no UpdateInterval
    ''' key.
    ''' </summary>
    Dim CheckInterval As Integer = 45

    Public Event BackupEventAlert(ByVal Message As String, ByVal ErrorType As ProfilesManagement.Enumerations.LogType)


    Sub New()

        Try
            ' The culture is switched to en-US so that the date written below uses that format,
            ' and it is switched back after saving.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")

            If Not File.Exists(PathToFile) Then
                ' An empty file is created first so that the INI source has something to load.
                Dim create As New FileStream(PathToFile, FileMode.Create, FileAccess.Write, FileShare.Write)
                create.Close()
            End If
            source = New IniConfigSource(PathToFile)

            If source.Configs("Update") Is Nothing Then
                source.AddConfig("Update")
            End If

            If source.Configs("Update").Contains("LastUpdateChecked") = True Then
                LastUpdateCheck = source.Configs("Update").Get("LastUpdateChecked")
            Else

                ' On first run the current time is stored, but LastUpdateCheck stays empty, so
                ' ShouldUpdateRun later reads the date back from the file.
                source.Configs("Update").Set("LastUpdateChecked", GetNowTime.ToString)
            End If
            ' Get returns Nothing when the key is absent, so If falls back to the current value.
            CheckInterval = Int(If(source.Configs("Update").Get("UpdateInterval"), CheckInterval))

            source.Save(PathToFile)
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(_SystemOSculture)

        Catch ex As Exception
            RaiseEvent BackupEventAlert("Default configuration file was created", ProfilesManagement.Enumerations.LogType.Information)

        End Try

    End Sub

    Public Property UpdateInterval() As Integer

        Get
            Return CheckInterval
        End Get
        Set(ByVal value As Integer)
            ' This changes only the value in memory; nothing here saves it to the file.
            CheckInterval = value
        End Set

    End Property
    Public Function ShouldLiveUpdateRun() As Boolean
        Try
            ' True only when more than CheckInterval whole days have passed. For example, with 45
            ' it first returns True on day 46. A date that cannot be parsed gives False.
            If Not DateDiff(DateInterval.Day, CDate(LastUpdateCheck), GetNowTime) > CheckInterval Then

            Else
                Return True
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function
    Public Function ShouldUpdateRun() As Boolean

        ' The file is reloaded in each method so that values saved by other calls are seen.
        source = New IniConfigSource(PathToFile)
        If LastUpdateCheck = "" Then
            LastUpdateCheck = source.Configs("Update").Get("LastUpdateChecked")
        End If


        ' True once the stored check date lies at least one day in the past, as counted by
        ' DateDiff.
        If DateDiff(DateInterval.Day, CDate(LastUpdateCheck), GetNowTime) > 0 Then

            Return True
        End If

        Return False

    End Function

    Public Sub WriteLastUpdate(ByVal DateToWrite As String)
        source = New IniConfigSource(PathToFile)
        source.Configs("Update").Set("LastUpdate", DateToWrite)
        source.Save(PathToFile)
        RaiseEvent BackupEventAlert("Last Update check registered @" & GetNowTime.ToString, ProfilesManagement.Enumerations.LogType.Success)

    End Sub


    Public Sub WriteLastUpdateChecked(ByVal DateToWrite As String)
        source = New IniConfigSource(PathToFile)
        source.Configs("Update").Set("LastUpdateChecked", DateToWrite)
        source.Save(PathToFile)
        ' Updating the cache makes ShouldLiveUpdateRun and ShouldUpdateRun measure from the new
        ' date.
        LastUpdateCheck = DateToWrite
        RaiseEvent BackupEventAlert("Last Update check registered @" & GetNowTime.ToString, ProfilesManagement.Enumerations.LogType.Success)

    End Sub

    Public Function ReadLastUpdate() As String
        source = New IniConfigSource(PathToFile)
        Return source.Configs("Update").Get("LastUpdate")
    End Function
    Public Function ReadLastUpdateChecked() As String
        source = New IniConfigSource(PathToFile)
        Return source.Configs("Update").Get("LastUpdateChecked")
    End Function

    Private Sub DownloadFile(ByVal TargetHttp As String, ByVal LocalFile As String)
        Dim WebResponce As System.Net.HttpWebResponse
        Dim WebRequest As System.Net.HttpWebRequest
        Try
            WebRequest = System.Net.WebRequest.Create(TargetHttp)
            WebResponce = WebRequest.GetResponse()
        Catch
            ' A failed request writes no file, so DoWeHaveNewUpdate fails when it reads the file
            ' and returns False.
            RaiseEvent BackupEventAlert("Update connection Error, Check internet connectivity or firewall state", ProfilesManagement.Enumerations.LogType.Warning)
            Exit Sub
        End Try
        Dim WriteStream As New System.IO.FileStream(LocalFile, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
        RaiseEvent BackupEventAlert("Requesting update information ", ProfilesManagement.Enumerations.LogType.Debug)
        Try
            Do
                Dim Buffer(4095) As Byte
                Dim BytesRead = WebResponce.GetResponseStream.Read(Buffer, 0, 4096)


                ' Read returns 0 only at the end of the response, which ends the copy in 4 KB
                ' chunks.
                If BytesRead = 0 Then Exit Do
                WriteStream.Write(Buffer, 0, BytesRead)
            Loop
        Finally
            ' Also when the connection breaks, so the file is not left open.
            WebResponce.GetResponseStream.Close()
            WriteStream.Close()
        End Try
        RaiseEvent BackupEventAlert("Information received, computing version diferences", ProfilesManagement.Enumerations.LogType.Debug)

    End Sub

    Public Function DoWeHaveNewUpdate() As Boolean
        DoWeHaveNewUpdate = False
        Try
            RaiseEvent BackupEventAlert("Contacting ABS update servers...", ProfilesManagement.Enumerations.LogType.Debug)
            Dim DirectoryName As String = (Application.StartupPath & "/tmpInstall/")
            If System.IO.Directory.Exists(DirectoryName) = False Then System.IO.Directory.CreateDirectory(DirectoryName)
            source = New IniConfigSource(PathToFile)
            Dim FileLocation = source.Configs("www").Get("InternetUpdate")
            Dim VersionFileName = source.Configs("www").Get("UpdateInfoFile")
            ' The last path segment of InternetUpdate is swapped for the version file name; for
            ' example, a/b/setup.exe with version.txt gives a/b/version.txt.
            FileLocation = FileLocation.Substring(0, FileLocation.LastIndexOf("/")) & "/" & VersionFileName

            DownloadFile(FileLocation, DirectoryName & VersionFileName)
            Dim NewVersionString As String = System.IO.File.ReadAllText(DirectoryName & VersionFileName)

            ' Only the first line of the downloaded file is taken as the version.
            DoWeHaveNewUpdate = NewVersionAvailable(NewVersionString.Split(vbCrLf)(0))
        Catch ex As Exception
            DoWeHaveNewUpdate = False
            RaiseEvent BackupEventAlert("Error computing update version...", ProfilesManagement.Enumerations.LogType.Warning)
        End Try
        ' The temporary folder is removed after both success and failure.
        System.IO.Directory.Delete(Application.StartupPath & "/tmpInstall/", True)
    End Function
    Private Function NewVersionAvailable(ByVal WebUpdateVersion As String) As Boolean
        NewVersionAvailable = False
        Dim InstalledVersion As String = ComponentVersion()
        ' The version is packed as major, a two-digit minor and a two-digit build. For example,
        ' 2.3.7 becomes 20307.
        Dim currentVersion As Integer = Int(InstalledVersion.Split(".")(0) & Right("00" & InstalledVersion.Split(".")(1), 2) & Right("00" & InstalledVersion.Split(".")(2), 2))
        Dim webVersion As Integer = Int(WebUpdateVersion.Split(".")(0) & Right("00" & WebUpdateVersion.Split(".")(1), 2) & Right("00" & WebUpdateVersion.Split(".")(2), 2))
        If currentVersion = webVersion Then
            NewVersionAvailable = False
        Else
            ' Any other difference is decided by size; for example, installed 2.3.7 (20307)
            ' against web 2.10.0 (21000) gives True, and a lower web version gives False.
            Return currentVersion < webVersion
        End If

        Return NewVersionAvailable

    End Function
    Private Function ComponentVersion() As String
        Dim v As System.Version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
        ' The revision is dropped, giving the three-part form that NewVersionAvailable splits.
        Return v.Major & "." & v.Minor & "." & v.Build
    End Function

End Class
