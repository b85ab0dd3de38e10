' Mirrors file system changes from watched folders onto their paired folders. ActivateSyncPath
' builds an ActiveFolder with a FileSystemWatcher, stores it in SyncFolders keyed by the watched
' path, and wires four handlers; DeActivateSyncPath undoes those steps. Each handler skips the
' event when FileWatcherBusy is set or a ping-pong check says there is nothing to do. Otherwise it
' maps the path to its paired target through SyncFolders and hands the work to FileOperations.
' Every message, including those FileOperations raises, leaves through the one BackupEventAlert
' event.
Option Strict On
Imports System.IO
Imports System.Threading.Thread
Imports VB = Microsoft.VisualBasic
Imports System.Threading
Public Class FileWatcher
    Public SyncFolders As New Folders
    Public Event BackupEventAlert(ByVal Message As String, ByVal ErrorType As ProfilesManagement.Enumerations.LogType)
    Private Filter As String = "*.*"
    Private IncludeSubDir As Boolean = True
    ''' <summary>
    ''' Set while a handler runs; an event arriving meanwhile is dropped, not queued.
    ''' </summary>
    Private FileWatcherBusy As Boolean = False
    ''' <summary>
    ''' Declared WithEvents so that LogIt can handle this object's BackupEventAlert and pass its
    ''' messages on.
    ''' </summary>
    Private WithEvents PathIO As New FileOperations

    Public Sub New()

    End Sub

    ''' <summary>
    ''' These values are read by each later ActivateSyncPath call when it creates a watcher.
    ''' </summary>
    Public Sub New(ByVal IncSubFldr As Boolean, ByVal Fltr As String)
        Filter = Fltr
        IncludeSubDir = IncSubFldr
    End Sub

    ''' <summary>
    ''' Hands the watchers' events to the handlers one at a time, in the order they come, as
    ''' the handlers expect: a runtime that raises each event on its own thread would otherwise
    ''' find FileWatcherBusy set and drop events that come together, such as the two of a rename.
    ''' </summary>
    Private Class SerialEvents
        Implements System.ComponentModel.ISynchronizeInvoke

        ''' <summary>
        ''' Runs the handler to completion on the calling thread and returns no result object, so
        ''' the watcher's thread waits until the handler is done.
        ''' </summary>
        Public Function BeginInvoke(ByVal method As [Delegate], ByVal args() As Object) As IAsyncResult Implements System.ComponentModel.ISynchronizeInvoke.BeginInvoke
            Invoke(method, args)
            Return Nothing
        End Function

        Public Function EndInvoke(ByVal result As IAsyncResult) As Object Implements System.ComponentModel.ISynchronizeInvoke.EndInvoke
            Return Nothing
        End Function

        Public Function Invoke(ByVal method As [Delegate], ByVal args() As Object) As Object Implements System.ComponentModel.ISynchronizeInvoke.Invoke
            ' Every watcher of this FileWatcher shares one SerialEvents, so locking on this
            ' instance serializes handlers across all of them.
            SyncLock Me
                Return method.DynamicInvoke(args)
            End SyncLock
        End Function

        Public ReadOnly Property InvokeRequired As Boolean Implements System.ComponentModel.ISynchronizeInvoke.InvokeRequired
            Get
                ' Always True, so the watcher routes every event through BeginInvoke here.
                Return True
            End Get
        End Property
    End Class
    Private OneEventAtATime As New SerialEvents

    ''' <summary>
    ''' Starts mirroring the watched folder onto the paired one, with this class's Filter and
    ''' IncludeSubDir. The watcher is kept in SyncFolders under the watched path.
    ''' A watched folder that is not there is reported, and no watcher is started for it.
    ''' </summary>
    Public Sub ActivateSyncPath(ByVal Path As String, ByVal PairedPath As String, ByVal FolderType As ActiveFolder.ActiveFolderType)
        ' ContainsPath is also true for a path inside a folder that is already monitored, so a
        ' nested folder gets no second watcher.
        If SyncFolders.ContainsPath(Path) Then Exit Sub
        If Not Directory.Exists(Path) Then
            RaiseEvent BackupEventAlert("Live Sync folder not found (monitor off)" & Path, ProfilesManagement.Enumerations.LogType.Warning)
            Exit Sub
        End If
        Dim ActivePath As New ActiveFolder(Path, PairedPath, FolderType)
        ActivePath.Folder = New FileSystemWatcher(Path, Filter)
        ActivePath.Folder.IncludeSubdirectories = IncludeSubDir
        ActivePath.Folder.SynchronizingObject = OneEventAtATime
        AddHandler ActivePath.Folder.Created, AddressOf FileSystemWatcherCreated
        AddHandler ActivePath.Folder.Deleted, AddressOf FileSystemWatcherDeleted
        AddHandler ActivePath.Folder.Changed, AddressOf FileSystemWatcherUpdated
        AddHandler ActivePath.Folder.Renamed, AddressOf FileSystemWatcherRenamed
        ' Registered before raising is enabled, so the first event's lookups in SyncFolders
        ' already find this folder.
        SyncFolders.add(Path, ActivePath)
        ActivePath.Folder.EnableRaisingEvents = True
        RaiseEvent BackupEventAlert("Live Sync folder Activated sucessfully (monitor on)" & Path, ProfilesManagement.Enumerations.LogType.Normal)
    End Sub

    Public Sub DeActivateSyncPath(ByVal Path As String)
        If SyncFolders.ContainsPath(Path) = False Then Exit Sub
        Dim ActivePath As ActiveFolder = SyncFolders.GetFolder(Path)
        ' Events stop before the handlers are detached and the entry is removed, so no handler
        ' runs against a folder that SyncFolders no longer knows.
        ActivePath.Folder.EnableRaisingEvents = False
        RemoveHandler ActivePath.Folder.Created, AddressOf FileSystemWatcherCreated
        RemoveHandler ActivePath.Folder.Deleted, AddressOf FileSystemWatcherDeleted
        RemoveHandler ActivePath.Folder.Changed, AddressOf FileSystemWatcherUpdated
        RemoveHandler ActivePath.Folder.Renamed, AddressOf FileSystemWatcherRenamed
        ActivePath = Nothing
        SyncFolders.Remove(Path)
        RaiseEvent BackupEventAlert("Watch Monitor Eliminated", ProfilesManagement.Enumerations.LogType.Complete)
        RaiseEvent BackupEventAlert("Live Sync folder Deactivated sucessfully (monitor off)" & Path, ProfilesManagement.Enumerations.LogType.Normal)
    End Sub


    Private Sub FileSystemWatcherCreated(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        ' A True result from PingPongCheck means the paired copy already matches, or the path
        ' cannot be mapped or typed.
        If FileWatcherBusy Or PingPongCheck(e.FullPath) = True Then Exit Sub
        FileWatcherBusy = True
        Try
            LogIt("New " & PathType(e.FullPath) & " : @" & SyncFolders.GetFolderType(e.FullPath).ToString & SyncFolders.GetRelativePath(e.FullPath), ProfilesManagement.Enumerations.LogType.Action)
            ' The remote target is the same relative path under the paired folder, as worked in
            ' Folders.GetRemoteTarget.
            PathIO.MoveSyncPath(e.FullPath, SyncFolders.GetRemoteTarget(e.FullPath), True)
            LogIt(PathType(e.FullPath) & " Created : @" & "-" & SyncFolders.GetOppositeFolderType(e.FullPath).ToString & SyncFolders.GetRelativePath(e.FullPath), ProfilesManagement.Enumerations.LogType.Normal)
        Catch ex As Exception
            LogIt("Live Sync failed: " & e.FullPath & " " & ex.Message, ProfilesManagement.Enumerations.LogType.ErrorEvent)
        End Try
        ' The flag is cleared after the Try block, so a failed copy cannot block later events.
        FileWatcherBusy = False
        ' The pause runs inside the SerialEvents lock, so the next queued event waits at least
        ' this long.
        Sleep(1)
    End Sub

    Private Sub FileSystemWatcherDeleted(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        ' Deletions use their own check, which reads the type from the remote target because the
        ' deleted path is gone.
        If FileWatcherBusy Or PingPongCheckDelete(e.FullPath) = True Then Exit Sub
        FileWatcherBusy = True
        Try
            LogIt(PathType(e.FullPath) & " Removed : @" & "-" & SyncFolders.GetFolderType(e.FullPath).ToString & SyncFolders.GetRelativePath(e.FullPath), ProfilesManagement.Enumerations.LogType.Action)
            PathIO.DeleteSyncPath(SyncFolders.GetRemoteTarget(e.FullPath))
            LogIt(PathType(e.FullPath) & " Deleted : @" & "-" & SyncFolders.GetOppositeFolderType(e.FullPath).ToString & SyncFolders.GetRelativePath(e.FullPath), ProfilesManagement.Enumerations.LogType.Normal)
        Catch ex As Exception
            LogIt("Live Sync failed: " & e.FullPath & " " & ex.Message, ProfilesManagement.Enumerations.LogType.ErrorEvent)
        End Try
        FileWatcherBusy = False
        Sleep(1)
    End Sub

    Private Sub FileSystemWatcherUpdated(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        If FileWatcherBusy Or PingPongCheck(e.FullPath) = True Then Exit Sub
        FileWatcherBusy = True
        Try
            LogIt(PathType(e.FullPath) & " Modified : @" & "-" & SyncFolders.GetFolderType(e.FullPath).ToString & SyncFolders.GetRelativePath(e.FullPath), ProfilesManagement.Enumerations.LogType.Action)
            PathIO.MoveSyncPath(e.FullPath, SyncFolders.GetRemoteTarget(e.FullPath), True)
            LogIt(PathType(e.FullPath) & " Updated : @" & "-" & SyncFolders.GetOppositeFolderType(e.FullPath).ToString & SyncFolders.GetRelativePath(e.FullPath), ProfilesManagement.Enumerations.LogType.Normal)
        Catch ex As Exception
            LogIt("Live Sync failed: " & e.FullPath & " " & ex.Message, ProfilesManagement.Enumerations.LogType.ErrorEvent)
        End Try
        FileWatcherBusy = False
        Sleep(10)
    End Sub

    Private Sub FileSystemWatcherRenamed(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs)
        ' Only the new path is checked: if an item with the new name already exists on the paired
        ' side (for files, within a second of the source's write time), the rename is skipped.
        If FileWatcherBusy Or PingPongCheck(e.FullPath) = True Then Exit Sub
        FileWatcherBusy = True
        Try
            LogIt(PathType(e.FullPath) & " Name Changed : @" & "-" & SyncFolders.GetFolderType(e.FullPath).ToString & SyncFolders.GetRelativePath(e.FullPath), ProfilesManagement.Enumerations.LogType.Action)
            ' Both the old and the new name are mapped to the paired folder, so the rename is
            ' replayed on the paired folder's item with the old name.
            PathIO.RenameSyncPath(SyncFolders.GetRemoteTarget(e.OldFullPath), SyncFolders.GetRemoteTarget(e.FullPath))
            LogIt(PathType(e.FullPath) & " Renamed : @" & "-" & SyncFolders.GetOppositeFolderType(e.FullPath).ToString & SyncFolders.GetRelativePath(e.FullPath), ProfilesManagement.Enumerations.LogType.Normal)
        Catch ex As Exception
            LogIt("Live Sync failed: " & e.FullPath & " " & ex.Message, ProfilesManagement.Enumerations.LogType.ErrorEvent)
        End Try
        FileWatcherBusy = False
        Sleep(10)
    End Sub

    ''' <summary>
    ''' Also handles PathIO's alerts, so FileOperations messages reach listeners through this
    ''' class's one event.
    ''' </summary>
    Private Sub LogIt(ByVal Message As String, ByVal ErrorType As ProfilesManagement.Enumerations.LogType) Handles PathIO.BackupEventAlert
        RaiseEvent BackupEventAlert(Message, ErrorType)
    End Sub

    ''' <summary>
    ''' Returns True to skip. Example: a file written at 10:00:00 whose target was written at
    ''' 10:00:01 gives a DateDiff of 1, which is not above 1, so it is skipped; a 3-second gap is
    ''' mirrored. A folder is skipped whenever its target folder exists.
    ''' </summary>
    Private Function PingPongCheck(ByVal FileFullPath As String) As Boolean
        Dim TargetPath = SyncFolders.GetRemoteTarget(FileFullPath)
        Dim Ftype As String = PathType(FileFullPath)
        ' A path that cannot be mapped, or one with no recognised attribute, is treated as nothing
        ' to do.
        If TargetPath = "" Or Ftype = "" Then
            Return True
        ElseIf Ftype = "Folder" Then
            If Directory.Exists(TargetPath) = True Then Return True Else Return False
        Else
            If File.Exists(TargetPath) = True Then
                If Math.Abs(VB.DateDiff(VB.DateInterval.Second, File.GetLastWriteTime(FileFullPath), File.GetLastWriteTime(TargetPath))) > 1 Then Return False Else Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' The folder test is the reverse of PingPongCheck's: a folder deletion goes ahead only while
    ''' the remote folder exists. For files, the remote file must exist and its write time must
    ''' differ by more than a second from what is read at the deleted path.
    ''' </summary>
    Private Function PingPongCheckDelete(ByVal FileFullPath As String) As Boolean
        Dim Ftype As String = PathType(SyncFolders.GetRemoteTarget(FileFullPath))
        Dim TargetPath = SyncFolders.GetRemoteTarget(FileFullPath)
        If Ftype = "" Then
            Return True
        ElseIf Ftype = "Folder" Then
            If Directory.Exists(TargetPath) = True Then Return False Else Return True
        Else
            If File.Exists(TargetPath) = True Then
                If Math.Abs(VB.DateDiff(VB.DateInterval.Second, File.GetLastWriteTime(FileFullPath), File.GetLastWriteTime(TargetPath))) > 1 Then Return False Else Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' An empty result means no listed attribute flag is set. Both checks treat that as a reason
    ''' to ignore the event. A path may carry several flags, such as a hidden folder.
    ''' </summary>
    Private Function PathType(ByVal PathStr As String) As String
        ' DirectoryInfo reads attributes for files as well, so one lookup serves both kinds.
        Dim dirPath As New DirectoryInfo(PathStr)
        Dim attr As FileAttributes = dirPath.Attributes
        If (attr And FileAttributes.Directory) = FileAttributes.Directory Then
            Return "Folder"
        ElseIf (attr And (FileAttributes.Archive Or FileAttributes.Compressed Or _
               FileAttributes.Encrypted Or FileAttributes.Hidden Or _
               FileAttributes.Normal Or FileAttributes.Temporary Or _
               FileAttributes.NotContentIndexed Or FileAttributes.System Or _
               FileAttributes.SparseFile Or FileAttributes.ReparsePoint Or _
               FileAttributes.ReadOnly)) <> 0 Then
            Return "File"
        Else
            Return ""
        End If
    End Function
End Class
