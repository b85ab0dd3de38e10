Imports System.IO
Imports BackupCore.Enumerations
Public Class FolderItem
    Public FolderObject As PathObject
    Public FileList As Hashtable = New Hashtable
    Public FolderList As Hashtable = New Hashtable
    ''' <summary>
    ''' Only the most recently created child is held here. Handlers attached with AddHandler keep
    ''' working on the earlier children.
    ''' </summary>
    Friend WithEvents SubFolder As FolderItem
    Friend WithEvents tmpFileObject As FileItem
    Public Event FolderStatusChanged(ByVal FileStatus As BackupObjectStatus)

    ''' <summary>
    ''' Function to read the source folder structure
    ''' </summary>
    ''' <param name="FullPath">The full path ofthis folder object</param>
    ''' <param name="BackupRootPath">The backup root path</param>
    ''' <param name="Profile">The backup profile object</param>
    ''' <returns>Always returns true</returns>
    ''' <remarks>
    ''' Function read the folder structure recursivelly according to the profile 
    ''' settings and popullate the FileList, FolderList hashtables with PathObject by
    ''' calling ReadSourceStructure on each subfolder. 
    ''' The top level ReadSourceStructure should be executed by the caller procedure
    ''' </remarks>
    Public Function ReadSourceStructure(ByVal FullPath As String, _
    ByVal BackupRootPath As String, ByVal Profile As ProfilesManagement.Profiles.BackupProfileExposed) As Boolean
        ' Must be set first, since the relative path is used for keys and for the subfolder
        ' listing.
        FolderObject = New PathObject(FullPath, BackupRootPath)
        Dim fsFiles As FileSearch = New FileSearch
        'searching all directories for the extensions of the profile filter list
        fsFiles.SearchExtensions.AddRange(Profile._AdvanceOptions.GetAllFilterInOneLineString.Split(New Char() {","}))
        fsFiles.LookInSideTheFilterListOnly = Profile._AdvanceOptions.IncludeEverythingInsideTheList
        Dim ffiles() As FileInfo
        ffiles = fsFiles.Search(FullPath)
        'For any object found, create a FileObject and add it to FileList HashTable
        For Each file As FileInfo In ffiles
            tmpFileObject = New FileItem(file.FullName, BackupRootPath)
            AddHandler tmpFileObject.FileStatusChanged, AddressOf FileChangedStatus
            ' The key is the relative path. This Add is outside the Try, so a duplicate key throws
            ' to the caller.
            FileList.Add(tmpFileObject.FileObject.ObjectRelativePath, tmpFileObject)
        Next
        Try
            ' Subfolders are listed from BackupRootPath joined to the relative path, so
            ' ObjectRelativePath must rebuild the full path when appended to BackupRootPath. Any
            ' error stops listing the remaining subfolders, and the function still returns True.
            For Each dir As String In Directory.GetDirectories(BackupRootPath & FolderObject.ObjectRelativePath, "*.*")
                SubFolder = New FolderItem
                AddHandler SubFolder.FolderStatusChanged, AddressOf FileChangedStatus
                SubFolder.ReadSourceStructure(dir, BackupRootPath, Profile)
                'callback ReadSourceStructure with the subfolder information
                FolderList.Add(SubFolder.FolderObject.ObjectRelativePath, SubFolder)
            Next
        Catch ex As UnauthorizedAccessException
        Catch ex As Exception
        End Try
        Return True
    End Function

    ''' <summary>
    ''' This relies on the numeric order of BackupObjectStatus, so a folder's status only ever rises
    ''' here. Outdated is stored as Updated, and each raise bubbles one level further up the parent
    ''' chain.
    ''' </summary>
    Private Sub FileChangedStatus(ByVal Status As BackupObjectStatus)
        'When a file is updated or created inside the folder, propagate this item to the parent folder
        'in order to know that this folder have modifications inside it
        If Status > FolderObject.ObjectStatus Then
            If Status = BackupObjectStatus.Outdated Then
                FolderObject.ObjectStatus = BackupObjectStatus.Updated
            Else
                FolderObject.ObjectStatus = Status
            End If
            RaiseEvent FolderStatusChanged(FolderObject.ObjectStatus)
        End If
    End Sub

    ''' <summary>
    ''' Function to populate the FileList and FolderList from a scan read target folder
    ''' </summary>
    ''' <param name="ScanReadObject">A PathObject created by the Scan read function</param>
    ''' <returns>True if the source object and the scan read object were equals, False in the other way</returns>
    ''' <remarks>
    ''' Create the FileList and FolderList hashtable based in the scan read
    ''' files and folders  by looping the FolderList and call FindObject from subfolder object
    ''' </remarks>
    Public Function FindObject(ByVal ScanReadObject As PathObject) As Boolean
        ' A plain prefix test prunes subtrees that cannot hold the scanned object.
        If Not ScanReadObject.ObjectRelativePath.StartsWith(FolderObject.ObjectRelativePath) Then
            'If this object folder is not inside the ScandReadObject return false and reports this information to the caller object
            Return False
        End If
        Dim OK As Boolean = False
        If FolderObject.ObjectRelativePath = ScanReadObject.ObjectRelativePath Then
            'If this object folder is the same of the ScanReadObject report true to the caller object
            OK = True
            ' The parent reacts to this raise only if NoChange ranks above its own status.
            FolderObject.ObjectStatus = BackupObjectStatus.NoChange
            RaiseEvent FolderStatusChanged(BackupObjectStatus.NoChange)
        ElseIf FolderList.ContainsKey(ScanReadObject.ObjectRelativePath) Then
            'if the subfolder was scan read, set the status of the source folder to NoChange
            'because the destination folder always have NoChange
            OK = True
            ' Hashtable values are Object, so these member calls are late-bound.
            FolderList(ScanReadObject.ObjectRelativePath).FolderObject.ObjectStatus = BackupObjectStatus.NoChange
        ElseIf FileList.ContainsKey(ScanReadObject.ObjectRelativePath) Then
            OK = True
            FileList(ScanReadObject.ObjectRelativePath).FileObject.ObjectStatus _
            = FileList(ScanReadObject.ObjectRelativePath).GetObjectStatus(ScanReadObject.LastTimeWrittenDate)
            'Updating the folder date to the newer file or subfolder date
            If FileList(ScanReadObject.ObjectRelativePath).FileObject.ObjectStatus = BackupObjectStatus.Updated _
             Or FileList(ScanReadObject.ObjectRelativePath).FileObject.ObjectStatus = BackupObjectStatus.Created Then
                FolderObject.LastTimeWrittenDate = ScanReadObject.LastTimeWrittenDate
            End If
        Else
            'Loop on the subfolders to find the target folder
            For Each Fitem As DictionaryEntry In FolderList
                ' Depth-first search that stops at the first subfolder claiming the object.
                OK = Fitem.Value.FindObject(ScanReadObject)
                If OK = True Then
                    'exit when found
                    Exit For
                End If
            Next
        End If
        Return OK
    End Function

    ''' <summary>
    ''' Procedure that fix the Status of the Parent folder based in the Folder content
    ''' </summary>
    ''' <remarks>
    ''' If this object is empty, then this object return NotValid. If this item is new,
    ''' then the object was created in this backup, else the object was partially copied in the last backup
    ''' </remarks>
    Public Sub FixParentFlagState(ByVal FoldersInLastBackup As ArrayList)
        ' Subfolders are fixed first, so their status is final before this folder reads it.
        For Each Fitem As DictionaryEntry In FolderList
            Fitem.Value.FixParentFlagState(FoldersInLastBackup)
            ' An empty subfolder created in this run marks this folder Updated.
            If Fitem.Value.FileList.Count = 0 And Fitem.Value.FolderList.Count = 0 _
             And Fitem.Value.FolderObject.ObjectStatus = BackupObjectStatus.Created Then
                'This code was included because if a empty folder is found, it is removed
                FolderObject.ObjectStatus = BackupObjectStatus.Updated
                RaiseEvent FolderStatusChanged(FolderObject.ObjectStatus)
            End If
        Next
        For Each FileEntry As DictionaryEntry In FileList
            If FileEntry.Value.FileObject.ObjectStatus = BackupObjectStatus.Created Then
                ' Uses ArrayList.Contains, an exact string comparison. The folder is Updated
                ' if the last backup already had it, otherwise Created.
                If FoldersInLastBackup.Contains(FolderObject.ObjectRelativePath) Then
                    FolderObject.ObjectStatus = BackupObjectStatus.Updated
                Else
                    FolderObject.ObjectStatus = BackupObjectStatus.Created
                End If
                FolderObject.LastTimeWrittenDate = FileEntry.Value.FileObject.LastTimeWrittenDate
                RaiseEvent FolderStatusChanged(FolderObject.ObjectStatus)
            End If
        Next
        For Each SubEntry As DictionaryEntry In FolderList
            If SubEntry.Value.FolderObject.ObjectStatus = BackupObjectStatus.Created Then
                If FoldersInLastBackup.Contains(FolderObject.ObjectRelativePath) Then
                    FolderObject.ObjectStatus = BackupObjectStatus.Updated
                Else
                    FolderObject.ObjectStatus = BackupObjectStatus.Created
                End If
                FolderObject.LastTimeWrittenDate = SubEntry.Value.FolderObject.LastTimeWrittenDate
                RaiseEvent FolderStatusChanged(FolderObject.ObjectStatus)
            End If
        Next
    End Sub

    Public Function GetAllObjects(Optional ByVal ObjectStatus As BackupObjectStatus = BackupObjectStatus.AllItems) As ArrayList
        Dim Alist As New ArrayList
        ' Every folder is descended into, whatever its own status. For example, asking for Created
        ' under a folder that is Updated returns the created files and folders inside it.
        If FolderObject.ObjectStatus = ObjectStatus Or ObjectStatus = BackupObjectStatus.AllItems Then
            Alist.Add(FolderObject)
        End If
        For Each Fitem As DictionaryEntry In FileList
            If Fitem.Value.FileObject.ObjectStatus = ObjectStatus Or ObjectStatus = BackupObjectStatus.AllItems Then
                Alist.Add(Fitem.Value.FileObject)
            End If
        Next
        For Each Fitem As DictionaryEntry In FolderList
            Alist.AddRange(Fitem.Value.GetAllObjects(ObjectStatus))
        Next
        Return Alist
    End Function

    Public Function GetAllFolder(Optional ByVal ObjectStatus As BackupObjectStatus = BackupObjectStatus.AllItems) As ArrayList
        Dim Alist As New ArrayList
        If FolderObject.ObjectStatus = ObjectStatus Or ObjectStatus = BackupObjectStatus.AllItems Then
            Alist.Add(FolderObject)
        End If
        For Each Fitem As DictionaryEntry In FolderList
            ' Each subfolder adds itself only when its status is the requested one.
            Alist.AddRange(Fitem.Value.GetAllFolder(ObjectStatus))
        Next
        Return Alist
    End Function
    ''' <summary>
    ''' Return a Collection of objects to be backuped
    ''' </summary>
    ''' <returns>Arraylist containing the objects</returns>
    ''' <remarks>
    ''' Loop in the entire folder structure to find all objects with ObjectStatus <> NoChange
    ''' </remarks>
    Public Function GetBackupObjects() As ArrayList
        Dim Alist As New ArrayList
        'For the simple fact that this object is not NoChange or NotValid => SomeItem is Updated or new
        If Not FolderObject.ObjectStatus = BackupObjectStatus.NoChange Then
            Alist.Add(FolderObject)
            For Each Fitem As DictionaryEntry In FileList
                If Fitem.Value.FileObject.ObjectStatus <> BackupObjectStatus.NoChange Then
                    Alist.Add(Fitem.Value.FileObject)
                End If
            Next
            For Each Fitem As DictionaryEntry In FolderList
                If Fitem.Value.FolderObject.ObjectStatus <> BackupObjectStatus.NoChange Then
                    Alist.AddRange(Fitem.Value.GetBackupObjects())
                End If
            Next
        End If
        Return Alist
    End Function

    ''' <summary>
    ''' Get the Current Status based in the Last time written date
    ''' </summary>
    ''' <param name="DateToCompare"></param>
    ''' <returns>A status NotValid, NoChange, OutDated, UPdated</returns>
    ''' <remarks>
    ''' This version calc the Status based in a pre defined datetime
    ''' </remarks>
    Public Function GetObjectStatus(ByVal DateToCompare As DateTime) As BackupObjectStatus
        ' DateDiff counts whole seconds, so write times that differ only by a fraction of a second
        ' can report NoChange. Example: DateToCompare 10:00:00 and LastTimeWrittenDate 10:00:05
        ' give diff 5, which is Updated.
        Dim diff As Long = DateDiff(DateInterval.Second, DateToCompare, FolderObject.LastTimeWrittenDate)
        If diff = 0 Then
            Return BackupObjectStatus.NoChange
        ElseIf diff > 0 Then
            Return BackupObjectStatus.Updated
        ElseIf diff < 0 Then
            Return BackupObjectStatus.Outdated
        End If
    End Function

End Class
