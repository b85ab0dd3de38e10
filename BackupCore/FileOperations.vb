Imports System.IO
Imports System.IO.Compression
Imports ProfilesManagement.Enumerations
Imports Utilities.FTP

''' <summary>
''' The file actions of a backup, a restore and a live sync. The destination side is the profile's
''' destination folder or, for an FTP profile, its FTP server, where a destination path maps to the
''' part after the destination folder: "&lt;destination&gt;\Docs\a.txt" is "/Docs/a.txt". Each action
''' and each failure is reported through BackupEventAlert.
''' </summary>
Public Class FileOperations
    ''' <summary>
    ''' Every action, skip and failure is reported through this event. Act sends each failure as
    ''' ErrorEvent, with the action's own message and the exception text, so a listener gets one
    ''' message for each action.
    ''' </summary>
    Public Event BackupEventAlert(ByVal Message As String, ByVal ErrorType As LogType)

    ''' <summary>
    ''' Suffix added to a destination name when the profile encrypts. BackupFile, Upload, FileExists
    ''' and FileDelete each add it themselves, so callers pass names without it.
    ''' </summary>
    Private Const EncryptedExtension As String = ".enc"
    ''' <summary>
    ''' Stays Nothing after the parameterless live sync constructor. Encrypted allows for that, but
    ''' RemotePath and BackupFile read it directly, so they need the profile constructor.
    ''' </summary>
    Private Profile As ProfilesManagement.Profiles.BackupProfileExposed
    ''' <summary>
    ''' Set only for an FTP profile. Each destination method tests it to choose between the server
    ''' and the local file system.
    ''' </summary>
    Private Server As FTPclient

    ''' <summary>
    ''' Live sync: both sides are local folders and no profile options apply.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal BackupProfile As ProfilesManagement.Profiles.BackupProfileExposed)
        Profile = BackupProfile
        ' Only the backup type decides the FTP route; the client gets the profile's address, user
        ' and password here, once.
        If Profile._Schedule.TypeOfBackup = BackUpType.FTP Then
            Server = New FTPclient(Profile._FTPdata.FTPaddress, Profile._FTPdata.FTPuser, Profile._FTPdata.FTPpassword)
        End If
    End Sub

    Private ReadOnly Property Encrypted As Boolean
        Get
            ' False without a profile, so the live sync methods never add ".enc".
            Return Profile IsNot Nothing AndAlso Profile._AdvanceOptions.EncriptionEnabled
        End Get
    End Property

    Private Function RemotePath(ByVal DestinationPath As String) As String
        ' Cuts the destination folder's length off the front and turns backslashes into slashes.
        ' With destination "D:\Bak", "D:\Bak\Docs\a.txt" becomes "/Docs/a.txt". The cut is by
        ' length only; the prefix is not compared.
        Return DestinationPath.Substring(Profile._DestinationFolder.Length).Replace("\", "/")
    End Function

    ''' <summary>
    ''' Runs one action, then reports Done, or the failure with the reason.
    ''' </summary>
    Private Sub Act(ByVal Done As String, ByVal Type As LogType, ByVal Action As Action)
        ' The action's exceptions stop here, so one failed file does not end the caller's loop.
        ' The success message is raised only after the action returns.
        Try
            Action()
            RaiseEvent BackupEventAlert(Done, Type)
        Catch ex As Exception
            RaiseEvent BackupEventAlert("Failed - " & Done & ": " & ex.Message, LogType.ErrorEvent)
        End Try
    End Sub

#Region "Backup"

    Public Sub DirCreate(ByVal FolderPath As String)
        If Server IsNot Nothing Then
            ' Testing first makes a remote folder that already exists count as created instead of
            ' failing.
            Act("Folder created: " & RemotePath(FolderPath), LogType.Folder,
                Sub() If Not Server.FtpExists(RemotePath(FolderPath)) Then Server.FtpCreateDirectory(RemotePath(FolderPath)))
        Else
            ' CreateDirectory also makes missing parent folders and does nothing when the folder
            ' already exists.
            Act("Folder created: " & FolderPath, LogType.Folder, Sub() Directory.CreateDirectory(FolderPath))
        End If
    End Sub

    ''' <summary>
    ''' Copies &lt;source root&gt;&lt;relative path&gt; to &lt;destination&gt;&lt;relative path&gt;, encrypted to a ".enc" file
    ''' when the profile encrypts. A destination copy that is newer than the source is overwritten
    ''' only with OverWriteNewest; with AutomaticGetNewFiles instead it is copied back to the
    ''' source. With TimeMachineEnabled the copy being replaced is kept as ".tm1", up to
    ''' TimeMachineVersions older copies.
    ''' </summary>
    Public Sub BackupFile(ByVal Item As PathObject, ByVal OverWrite As Boolean)
        Dim Source As String = Item.ObjectFullPath
        ' The relative path is appended as it is, so either it begins with a separator or the
        ' destination folder ends with one.
        Dim Target As String = Profile._DestinationFolder & Item.ObjectRelativePath
        If Server IsNot Nothing Then
            ' An FTP upload skips the date check, the OverWrite flag and the time machine below;
            ' the file is always sent.
            Act("File uploaded: " & RemotePath(Target), LogType.File, Sub() Upload(Source, RemotePath(Target)))
            Return
        End If

        ' Locally the existence and date checks look at the stored name, with ".enc" added when
        ' the profile encrypts.
        Dim TargetFile As String = If(Encrypted, Target & EncryptedExtension, Target)
        If File.Exists(TargetFile) Then
            ' The destination counts as newer only when it is more than one second ahead. For
            ' example, source 10:00:00 and target 10:00:02 give 2 and take this branch, while a
            ' one-second gap gives 1 and does not.
            If DateDiff(DateInterval.Second, File.GetLastWriteTime(Source), File.GetLastWriteTime(TargetFile)) > 1 And Not Profile._AdvanceOptions.OverWriteNewest Then
                If Profile._AdvanceOptions.AutomaticGetNewFiles Then
                    ' CopyOut decrypts a ".enc" copy, so the source receives readable content.
                    Act("Newer file taken from destination: " & Source, LogType.File, Sub() CopyOut(TargetFile, Source))
                Else
                    RaiseEvent BackupEventAlert("Skipped, the destination copy is newer: " & TargetFile, LogType.WarningEvent)
                End If
                Return
            End If
            ' With OverWrite False an existing destination copy is left as it is, and no older
            ' copy is kept.
            If Not OverWrite Then Return
            ' Runs before the copy: the current copy moves away to ".tm1" and the copy below
            ' writes a new file. Errors here are not wrapped by Act and reach the caller.
            If Profile._AdvanceOptions.TimeMachineEnabled Then KeepOlderCopy(TargetFile)
        End If
        Act("File copied: " & TargetFile, LogType.File,
            Sub()
                ' Makes the target's folders, so a file in a new subtree can be copied without
                ' calling DirCreate first.
                Directory.CreateDirectory(Path.GetDirectoryName(Target))
                If Encrypted Then Crypto.NoPasskeyCryptFile(Source, Target) Else File.Copy(Source, Target, True)
            End Sub)
    End Sub

    Private Sub Upload(ByVal Source As String, ByVal Remote As String)
        If Not Encrypted Then
            Server.Upload(Source, Remote)
            Return
        End If
        ' A new GUID-named folder for each upload keeps same-named files apart. The Finally
        ' removes it even when encryption or the upload fails.
        Dim Temp As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Temp)
        Try
            Crypto.NoPasskeyCryptFile(Source, Path.Combine(Temp, Path.GetFileName(Source)))
            ' The remote name also gets ".enc", matching what FileExists and FileDelete look for
            ' on the server.
            Server.Upload(Path.Combine(Temp, Path.GetFileName(Source)) & EncryptedExtension, Remote & EncryptedExtension)
        Finally
            Directory.Delete(Temp, True)
        End Try
    End Sub

    Private Sub KeepOlderCopy(ByVal TargetFile As String)
        Dim Versions As Integer = Profile._AdvanceOptions.TimeMachineVersions
        ' With zero or fewer versions no older copy is kept, and the copy then simply overwrites
        ' the target.
        If Versions < 1 Then Return
        ' Shifting starts from the oldest so that no move meets an existing name. With 3 versions,
        ' .tm3 is deleted, .tm2 becomes .tm3, .tm1 becomes .tm2, and then the current file becomes
        ' .tm1.
        If File.Exists(TargetFile & ".tm" & Versions) Then File.Delete(TargetFile & ".tm" & Versions)
        For Version As Integer = Versions - 1 To 1 Step -1
            If File.Exists(TargetFile & ".tm" & Version) Then File.Move(TargetFile & ".tm" & Version, TargetFile & ".tm" & (Version + 1))
        Next
        ' A move, not a copy, so the target is missing until BackupFile's copy writes it again.
        File.Move(TargetFile, TargetFile & ".tm1")
        RaiseEvent BackupEventAlert("Older copy kept: " & TargetFile & ".tm1", LogType.File)
    End Sub

    Public Sub Zip(ByVal SourceFolder As String, ByVal DestinationFolder As String, ByVal FileName As String)
        Dim Archive As String = Path.Combine(DestinationFolder, FileName)
        Act("Zip package written: " & Archive, LogType.File,
            Sub()
                ' CreateFromDirectory throws when the archive exists, so the old package is
                ' removed first. False leaves the source folder's own name out of the entry paths.
                If File.Exists(Archive) Then File.Delete(Archive)
                ZipFile.CreateFromDirectory(SourceFolder, Archive, CompressionLevel.Optimal, False)
            End Sub)
    End Sub

    ''' <summary>
    ''' Puts every entry of the archive into the target folder, replacing the files there.
    ''' </summary>
    Public Sub UnZip(ByVal TargetFolder As String, ByVal Archive As String)
        Act("Zip package restored: " & Archive, LogType.File,
            Sub()
                Using Package As ZipArchive = ZipFile.OpenRead(Archive)
                    For Each Entry As ZipArchiveEntry In Package.Entries
                        Dim Target As String = Path.Combine(TargetFolder, Entry.FullName)
                        Directory.CreateDirectory(Path.GetDirectoryName(Target))
                        ' An entry with an empty Name is a folder entry: only its folder is
                        ' created. ExtractToFile's True overwrites existing files.
                        If Entry.Name <> "" Then Entry.ExtractToFile(Target, True)
                    Next
                End Using
            End Sub)
    End Sub

#End Region

#Region "Restore"

    ''' <summary>
    ''' Brings a whole backed-up folder back into SourceFolder, decrypting when the profile
    ''' encrypts. For an FTP profile BackupFolder is the path on the server of a folder (ending in
    ''' "/") or of one file, which goes to the path SourceFolder.
    ''' </summary>
    Public Sub RestoreDir(ByVal BackupFolder As String, ByVal SourceFolder As String)
        ' On the server a path without a trailing "/" is one file. That is why the folder
        ' recursion below adds "/" to each subfolder.
        If Server IsNot Nothing AndAlso Not BackupFolder.EndsWith("/") Then
            Act("File restored: " & SourceFolder, LogType.File,
                Sub()
                    Directory.CreateDirectory(Path.GetDirectoryName(SourceFolder))
                    Server.Download(BackupFolder, SourceFolder)
                    If Encrypted AndAlso SourceFolder.EndsWith(EncryptedExtension) Then
                        CopyOut(SourceFolder, SourceFolder)
                        File.Delete(SourceFolder)
                    End If
                End Sub)
            Return
        End If
        ' The local target folder is created first, so an empty backup folder still gives an empty
        ' folder back.
        Directory.CreateDirectory(SourceFolder)
        If Server IsNot Nothing Then
            Dim Listing As FTPdirectory = Server.ListDirectoryDetail(BackupFolder)
            ' Files are restored before subfolders, each through its own Act in the recursive
            ' call, so one failed file does not stop the rest.
            For Each Entry As FTPfileInfo In Listing.GetFiles("")
                RestoreDir(Entry.FullName, Path.Combine(SourceFolder, Entry.Filename))
            Next
            For Each Entry As FTPfileInfo In Listing.GetDirectories()
                RestoreDir(Entry.FullName & "/", Path.Combine(SourceFolder, Entry.Filename))
            Next
            Return
        End If
        ' The local restore uses one Act for each file and recurses into each subfolder with the
        ' matching local name.
        For Each BackedUp As String In Directory.GetFiles(BackupFolder)
            Dim Local As String = Path.Combine(SourceFolder, Path.GetFileName(BackedUp))
            Act("File restored: " & Local, LogType.File, Sub() CopyOut(BackedUp, Local))
        Next
        For Each Folder As String In Directory.GetDirectories(BackupFolder)
            RestoreDir(Folder, Path.Combine(SourceFolder, Path.GetFileName(Folder)))
        Next
    End Sub

    ''' <summary>
    ''' Copies a destination file back to the source side, decrypting a ".enc" file of an
    ''' encrypting profile into the name without ".enc".
    ''' </summary>
    Private Sub CopyOut(ByVal BackedUp As String, ByVal Local As String)
        ' Only a name ending in ".enc" is decrypted; other files of an encrypting profile are
        ' copied as they are.
        If Encrypted AndAlso BackedUp.EndsWith(EncryptedExtension) Then
            If Not Local.EndsWith(EncryptedExtension) Then Local &= EncryptedExtension
            Crypto.NoPasskeyDeCryptFile(BackedUp, Local)
        Else
            File.Copy(BackedUp, Local, True)
        End If
    End Sub

#End Region

#Region "Destination checks and deletes"

    Public Function DirExists(ByVal FolderPath As String) As Boolean
        ' Folder names never get ".enc", unlike FileExists.
        If Server IsNot Nothing Then Return Server.FtpExists(RemotePath(FolderPath))
        Return Directory.Exists(FolderPath)
    End Function

    Public Function FileExists(ByVal FilePath As String) As Boolean
        ' Callers pass the plain destination name; the encrypted copy is the one checked.
        If Encrypted Then FilePath &= EncryptedExtension
        If Server IsNot Nothing Then Return Server.FtpExists(RemotePath(FilePath))
        Return File.Exists(FilePath)
    End Function

    Public Sub DirDelete(ByVal FolderPath As String)
        If Server IsNot Nothing Then
            ' DeleteRemoteFolder empties the server folder before removing it.
            Act("Folder deleted: " & RemotePath(FolderPath), LogType.Folder, Sub() DeleteRemoteFolder(RemotePath(FolderPath)))
        Else
            Act("Folder deleted: " & FolderPath, LogType.Folder, Sub() Directory.Delete(FolderPath, True))
        End If
    End Sub

    Private Sub DeleteRemoteFolder(ByVal Folder As String)
        ' Depth first: files, then each subfolder, then the folder itself, so each folder is
        ' already empty when FtpDeleteDirectory runs. The first error ends the whole deletion,
        ' reported once by DirDelete's Act.
        Dim Listing As FTPdirectory = Server.ListDirectoryDetail(Folder)
        For Each Entry As FTPfileInfo In Listing.GetFiles("")
            Server.FtpDelete(Entry.FullName)
        Next
        For Each Entry As FTPfileInfo In Listing.GetDirectories()
            DeleteRemoteFolder(Entry.FullName)
        Next
        Server.FtpDeleteDirectory(Folder)
    End Sub

    Public Sub FileDelete(ByVal FilePath As String)
        ' As in FileExists, the stored ".enc" name is the one deleted.
        If Encrypted Then FilePath &= EncryptedExtension
        If Server IsNot Nothing Then
            Act("File deleted: " & RemotePath(FilePath), LogType.File, Sub() Server.FtpDelete(RemotePath(FilePath)))
        Else
            Act("File deleted: " & FilePath, LogType.File, Sub() File.Delete(FilePath))
        End If
    End Sub

#End Region

#Region "Live sync"

    ''' <summary>
    ''' Copies a file, or a folder with all it holds, onto the paired side.
    ''' </summary>
    Public Sub MoveSyncPath(ByVal Source As String, ByVal Target As String, ByVal OverWrite As Boolean)
        ' Anything that is not an existing folder is handled as a file, including a missing path;
        ' File.Copy then throws and Act reports the failure.
        If Directory.Exists(Source) Then
            Act("Folder copied: " & Target, LogType.Folder, Sub() CopyFolder(Source, Target, OverWrite))
        Else
            Act("File copied: " & Target, LogType.File,
                Sub()
                    Directory.CreateDirectory(Path.GetDirectoryName(Target))
                    ' With OverWrite False an existing target makes File.Copy throw, which is
                    ' reported as a failure.
                    File.Copy(Source, Target, OverWrite)
                End Sub)
        End If
    End Sub

    Private Sub CopyFolder(ByVal Source As String, ByVal Target As String, ByVal OverWrite As Boolean)
        ' CopyFolder runs inside one Act, so the first file that fails stops the rest of the
        ' folder and is reported once.
        Directory.CreateDirectory(Target)
        For Each Item As String In Directory.GetFiles(Source)
            File.Copy(Item, Path.Combine(Target, Path.GetFileName(Item)), OverWrite)
        Next
        For Each Folder As String In Directory.GetDirectories(Source)
            CopyFolder(Folder, Path.Combine(Target, Path.GetFileName(Folder)), OverWrite)
        Next
    End Sub

    Public Sub DeleteSyncPath(ByVal Target As String)
        ' A path that is not an existing folder goes to File.Delete, which raises no error for a
        ' missing file, so that is reported as deleted.
        If Directory.Exists(Target) Then
            Act("Folder deleted: " & Target, LogType.Folder, Sub() Directory.Delete(Target, True))
        Else
            Act("File deleted: " & Target, LogType.File, Sub() File.Delete(Target))
        End If
    End Sub

    Public Sub RenameSyncPath(ByVal OldTarget As String, ByVal NewTarget As String)
        ' Directory.Move and File.Move throw when NewTarget already exists; Act reports that as a
        ' failed rename.
        If Directory.Exists(OldTarget) Then
            Act("Folder renamed: " & NewTarget, LogType.Folder, Sub() Directory.Move(OldTarget, NewTarget))
        Else
            Act("File renamed: " & NewTarget, LogType.File, Sub() File.Move(OldTarget, NewTarget))
        End If
    End Sub

#End Region

End Class
