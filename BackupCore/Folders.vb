''' <summary>
''' Maps paths under monitored folders to their ActiveFolder entries, which are kept in a Hashtable
''' keyed by the watched path. GetParentFolderSource finds the monitored folder that contains a
''' path. The other lookups build on it to give the paired target, the relative path and the side
''' labels used in FileWatcher's logs.
''' </summary>
Public Class Folders
    Private ActiveFolders As New Hashtable

    Public Function GetRemoteTarget(ByVal Src As String) As String
        Try
            Dim ParentFolder As String = GetParentFolderSource(Src)
            ' Example: "C:\Src" paired with "D:\Bak" maps "C:\Src\a.txt" to "D:\Bak\a.txt".
            ' Replace swaps every occurrence of the monitored path, and a path under no monitored
            ' folder fails here and yields an empty string.
            Return Src.Replace(ParentFolder, ActiveFolders.Item(ParentFolder).Dst)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Sub add(ByVal Key As String, ByVal Element As Object)
        ' Hashtable.Add throws on a duplicate key, which is why FileWatcher checks ContainsPath
        ' first.
        ActiveFolders.Add(Key, Element)
    End Sub

    Public Sub Remove(ByVal Path As String)
        ActiveFolders.Remove(Path)
    End Sub

    Public Function GetFolder(ByVal Path As String) As ActiveFolder
        Return DirectCast(ActiveFolders.Item(Path), ActiveFolder)
    End Function

    Public Function ContainsPath(ByVal Path As String) As Boolean
        Return ActiveFolders.ContainsKey(Path) Or IsPathAlreadyMonitored(Path)
    End Function

    Public Function GetActiveFoldersNames() As ArrayList
        Dim PathsArray As New ArrayList
        PathsArray.AddRange(ActiveFolders.Keys)
        Return PathsArray
    End Function

    Private Function IsPathAlreadyMonitored(ByVal PathToMonitor As String) As Boolean
        Dim ParentFolderFound As String = GetParentFolderSource(PathToMonitor)
        If ParentFolderFound = "" Then Return False Else Return True
    End Function

    Private Function GetParentFolderSource(ByVal TargetPath As String) As String
        Dim ResPath As String = ""
        For Each MonitoredPath As String In ActiveFolders.Keys
            ' The test holds when TargetPath is MonitoredPath or lies inside it, so a sibling such
            ' as "C:\Src2" is not inside "C:\Src". The first match wins, and Hashtable order is
            ' unspecified.
            If MonitoredPath & TargetPath.Replace(MonitoredPath, "") = TargetPath AndAlso "\/".Contains((TargetPath & "\").Chars(MonitoredPath.Length)) Then
                ResPath = MonitoredPath
                Exit For
            End If
        Next
        Return ResPath
    End Function

    Public Function GetRelativePath(ByVal TargetPath As String) As String
        Dim ParentFolderSrc As String = GetParentFolderSource(TargetPath)
        ' Cuts only up to the last separator of the monitored folder, so the folder's own name
        ' stays: "C:\Src" gives "C:", turning "C:\Src\a.txt" into "\Src\a.txt".
        Return TargetPath.Replace(ParentFolderSrc.Substring(0, ParentFolderSrc.LastIndexOfAny("\/".ToCharArray)), "")
    End Function

    Public Function GetFolderType(ByVal Target As String) As String
        ' Yields "{Source}" or "{Destination}" from the type of the containing folder.
        Return "{" & GetFolder(GetParentFolderSource(Target)).FolderType.ToString & "}"
    End Function

    Public Function GetOppositeFolderType(ByVal Target As String) As String
        If GetFolderType(Target).Contains("Source") Then Return "{Destination}" Else Return "{Source}"
    End Function

End Class
