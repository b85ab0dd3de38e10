' Runs backups and restores for one profile. It scans the source folder into a FolderItem tree and
' compares that tree with the profile's last scan file (.scn) to mark deleted items. It then
' copies or zips the objects that need work through FileOperations, and rewrites the scan file so
' the next run handles only changes. DoBackup is the entry point and picks incremental or ZIP
' handling from the profile's backup type. ReSyncSourceAndDestination first rebuilds the scan from
' the destination and then calls DoBackup. ObjectsToBackup, ObjectsDeleted and BaseFolder are
' shared by the scan, copy, delete, report and scan-writing steps, so ReadSourceFolderStructure
' must run before any of those.
Imports System.IO
Imports ProfilesManagement.Enumerations
Imports System.Text

Public Class Exposed

#Region " Variables "

    ''' <summary>
    ''' Items listed in the last scan file but not found in the current source tree, filled by
    ''' ReadLastBackupScan. This class only adds to the list. Items kept at the destination stay in
    ''' it with their status reset to NoChange.
    ''' </summary>
    Public ObjectsDeleted As New ArrayList
    ''' <summary>
    ''' Objects the FolderItem tree reports as needing action. The list is replaced on each
    ''' ReadSourceFolderStructure call, then walked by the copy loop, the report counters and the
    ''' scan header count.
    ''' </summary>
    Public ObjectsToBackup As New ArrayList

    ''' <summary>
    ''' Single outlet for log text, errors and progress. With LogType.ProgressBar the Message
    ''' argument carries a percentage, 0 to 100, converted to text.
    ''' </summary>
    Public Event BackupEventAlert(ByVal Message As String, ByVal ErrorType As ProfilesManagement.Enumerations.LogType)
    ''' <summary>
    ''' Raised as Started and then Completed around the source tree read, so a listener can show
    ''' that analysis is running.
    ''' </summary>
    Public Event AnalyzingFileStructure(ByVal Status As ProcessStatus)
    ''' <summary>
    ''' Raised True before and False after the backup type dispatch in DoBackup.
    ''' </summary>
    Public Event BackupInProgress(ByVal Working As Boolean)
    Public Enum ProcessStatus
        Started = 1
        Completed = 2
    End Enum

    ''' <summary>
    ''' Checked before each item in the incremental copy loop and the incremental restore loop.
    ''' BackupCoreEventsHandler sets it when a remote connection is lost, and nothing in this class
    ''' sets it back to False.
    ''' </summary>
    Public StopBackupProcess As Boolean = False
    ''' <summary>
    ''' CodeBase is a file URI, so after taking its directory the leading "file:\" or "file:" scheme
    ''' text is stripped to leave a plain folder. Scan (.scn) and delete (.del) files live in its
    ''' "\Backups" subfolder.
    ''' </summary>
    Private ApplicationStartupPath As String = _
                       Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase).Replace("file:\", "").Replace("file:", "")
    Private Profile As ProfilesManagement.Profiles.BackupProfileExposed
    Private RootBaseSource As String
    Private RootBaseDestination As String


#End Region

#Region " Constructors "

    Public Sub New(ByVal BackupProfile As ProfilesManagement.Profiles.BackupProfileExposed)
        Profile = BackupProfile

        ' The source root is the parent of the source folder, so relative paths keep the source
        ' folder name. For source "D:\Data\Docs" the root is "D:\Data", and "\Docs\a.txt" maps to
        ' "<destination>\Docs\a.txt". The source path must contain a path separator, or
        ' Substring(0, -1) throws.
        RootBaseSource = Profile._SourceFolder.Substring(0, Profile._SourceFolder.LastIndexOfAny("\/".ToCharArray))
        ' Relative paths from the tree are appended straight to this, so "\Docs\a.txt" with
        ' destination "E:\Bk" becomes "E:\Bk\Docs\a.txt".
        RootBaseDestination = Profile._DestinationFolder
    End Sub

#End Region

#Region " Backup Functions "

    ''' ------------------------------------------------------------------------------------------------------
    ''' <summary>Perform Incremental Backup (copy only newly add files and folders to select Destination)</summary>
    ''' <returns>Boolean</returns>
    ''' <remarks>Method used by Public function DoBackup</remarks>''' 
    ''' ------------------------------------------------------------------------------------------------------
    Public Function DoIncrementalBackup() As Boolean
        ' Becomes True only when every step through the scan write finishes without an exception,
        ' so cancellation and errors both report False.
        Dim WasModified As Boolean = False
        Dim PathIo As New FileOperations(Profile)
        ' Routed through BackupCoreEventsHandler rather than CopyDirectoryEvent, so a lost
        ' connection reported by FileOperations can set StopBackupProcess and end the loop below.
        AddHandler PathIo.BackupEventAlert, AddressOf BackupCoreEventsHandler

        Try
            RaiseEvent BackupEventAlert(" § Incremental backup started for [ " & Profile._ProfileName & " ]", LogType.InfoEvent)

            'Show Configuration
            ShowBackupDetails()

            'Create detination folder if not existent
            If (Profile._Schedule.TypeOfBackup = ProfilesManagement.Enumerations.BackUpType.DirectCopy _
                   Or Profile._Schedule.TypeOfBackup = ProfilesManagement.Enumerations.BackUpType.ZIP) Then
                ' Make Mirror = If the Destination folder does not exist create it else continue to next step of populating
                If Not Directory.Exists(Profile._DestinationFolder) Then
                    Try
                        IO.Directory.CreateDirectory(Profile._DestinationFolder)
                        RaiseEvent BackupEventAlert("Destination Folder was created sucessfully!", LogType.ImportatntInfoEvent)
                    Catch ex As Exception
                        ' The user sees a dialog and the log receives the same text, then the
                        ' backup returns False before any scan or copy work.
                        MsgBox("ABS failed to create destination folder! Check permissions and drive availability. Backup process aborted!", _
                               MsgBoxStyle.Critical, "Backup process failed")
                        RaiseEvent BackupEventAlert("ABS failed to create destination folder! Check permissions and drive availability. Backup process aborted!", LogType.ErrorEvent)
                        Return False
                    End Try
                End If
            End If

            'Get the sorce directory structure and then pass it to backup 
            ReadSourceFolderStructure()

            ' Resets the progress bar to zero before the copy loop; the number is passed as the
            ' Message text.
            RaiseEvent BackupEventAlert(0, LogType.ProgressBar)
            Dim BackupCounter As Integer = 0
            For Each fse As PathObject In ObjectsToBackup
                ' Checked per item, so a stop request leaves already copied items in place and
                ' skips the scan write; the next run compares against the older scan.
                If StopBackupProcess Then Return False 'cancel A operation

                If fse.ObjectType = ObjectType.Folder Then
                    ' Only folders with status Created are made at the destination; other folder
                    ' entries need no action here.
                    If fse.ObjectStatus = BackupObjectStatus.Created Then PathIo.DirCreate(RootBaseDestination & fse.ObjectRelativePath)
                    System.Windows.Forms.Application.DoEvents()
                Else
                    ' Every file entry in the list goes to FileOperations.BackupFile, which does
                    ' the actual transfer for both local and FTP destinations.
                    PathIo.BackupFile(fse, True)
                    System.Windows.Forms.Application.DoEvents()
                End If
                BackupCounter += 1
                ' Percentage after each item, truncated by Int. For 3 of 8 items, 3 / 8 * 100 =
                ' 37.5, reported as 37. Count is at least 1 inside the loop, so there is no
                ' division by zero.
                RaiseEvent BackupEventAlert(Int((BackupCounter / ObjectsToBackup.Count) * 100), LogType.ProgressBar)
            Next
            ' Forces 100, including when the list was empty and the loop never ran.
            RaiseEvent BackupEventAlert(100, LogType.ProgressBar)


            'Delete all itesm marked for deletion
            Dim BackupActions As String
            ' With no deletions this run, an old .del report is removed so it does not describe an
            ' earlier run. The name is the profile name without extension plus ".del".
            If ObjectsDeleted.Count > 0 Then
                Dim DeletedResults As String = ProcessAllItemsMarkedToDelete(PathIo)
                ' BackupActions starts as Nothing, which VB string concatenation treats as an
                ' empty string.
                If DeletedResults <> "" Then BackupActions &= " " & DeletedResults & vbCrLf
            ElseIf File.Exists(ApplicationStartupPath & "\Backups\" & System.IO.Path.GetFileNameWithoutExtension(Profile._ProfileName) & ".del") Then
                File.Delete(ApplicationStartupPath & "\Backups\" & System.IO.Path.GetFileNameWithoutExtension(Profile._ProfileName) & ".del")
            End If


            RaiseEvent BackupEventAlert(" Writing the Logfile...", LogType.InfoEvent)

            'Write backup Profile (used during resync and also to track the state of the backup profile)
            WriteBackupScan(Profile, BaseFolder)
            System.Windows.Forms.Application.DoEvents()

            'Shows backup results
            If ObjectsToBackup.Count > 0 Then BackupActions &= " " & GetFinalBackupCountMessage() & vbCrLf
            RaiseEvent BackupEventAlert(BackupActions & " § Backup completed sucessfuly" & vbCrLf & vbCrLf, LogType.InfoEvent)

            WasModified = True
        Catch ex As Exception
            ' Any exception inside the run lands here, so the method returns False with the error
            ' both logged and shown in a dialog.
            RaiseEvent BackupEventAlert(" ABS engine BackupCore.DoIncrementalBackup had an error, please report" & vbCrLf & ex.Message, LogType.ErrorEvent)
            MsgBox("ABS engine BackupCore.DoIncrementalBackup() had an error, please report" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "ABS error, Backup not completed")
        End Try
        RemoveHandler PathIo.BackupEventAlert, AddressOf BackupCoreEventsHandler
        Return WasModified
    End Function

    ''' ------------------------------------------------------------------------------------------------------
    ''' <summary>Perform Zip Backup (Zip current state at selected Destination)</summary>
    ''' <returns>Boolean</returns>
    ''' <remarks>Method used by Public function DoBackup</remarks>''' 
    ''' ------------------------------------------------------------------------------------------------------
    Public Function DoZipBackup() As Boolean
        Try
            Dim PathIo As New FileOperations(Profile)
            ' Uses CopyDirectoryEvent, which only forwards messages; ZIP backups have no
            ' connection-loss stop.
            AddHandler PathIo.BackupEventAlert, AddressOf CopyDirectoryEvent

            RaiseEvent BackupEventAlert(" ZIP Backup initiated: " & Profile._ProfileName & " to Destination Folder", LogType.InfoEvent)
            RaiseEvent BackupEventAlert(" Calculating files and folders to backup...", LogType.InfoEvent)

            ' For the ZIP type this skips reading the last scan, so every object in the source
            ' tree is treated as current and nothing is marked deleted.
            ReadSourceFolderStructure()

            RaiseEvent BackupEventAlert(" Compresing Files...", LogType.InfoEvent)
            ' The whole source folder is compressed into one archive named _ZIPtargetFile inside
            ' the destination folder, independent of ObjectsToBackup.
            PathIo.Zip(Profile._SourceFolder, Profile._DestinationFolder, Profile._ZIPtargetFile)

            RaiseEvent BackupEventAlert(" Writing the Logfile...", LogType.InfoEvent)
            ' The scan is still written so the profile keeps a record of the zipped state and the
            ' drive fingerprint.
            WriteBackupScan(Profile, BaseFolder)
            System.Windows.Forms.Application.DoEvents()

            RaiseEvent BackupEventAlert("Zip backup completed sucessfully", LogType.InfoEvent)
            Return True
        Catch ex As Exception
            RaiseEvent BackupEventAlert("ABS engine DoZipBackup failed to complete ZIP backup sucessfully" & vbCrLf & ex.Message, LogType.ErrorEvent)
            Return False
        End Try
    End Function

    ''' ------------------------------------------------------------------------------------------------------
    ''' <summary>Perform backup options MirrorBackup, ZipBackup, IncrementalBackup</summary>
    ''' <returns>Boolean</returns>
    ''' ------------------------------------------------------------------------------------------------------
    Public Function DoBackup() As Boolean
        Dim Results As Boolean

        Try
            ' Split("\")(0) gives the drive part shown in the prompt, so "E:\Bk\Docs" shows "E:".
            ' Answering No ends the run before any event other than the log message.
            If Not Profile.AreWeWorkingWithTheLastUsedDrive Then
                Dim AbortBackup As MsgBoxResult = MsgBox("The Drive Media [ " & Profile._DestinationFolder.Split("\")(0) & " ] has a different fingerprint Serial ID compared to the one used last for this profile!" & vbCrLf & vbCrLf & _
                    "Do you want to proceed?" & vbCrLf & "If yes, this will be a Full Scan / Full Backup (not Incremental).", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, "Destination Hardware Drive Change Detected")
                If AbortBackup = MsgBoxResult.No Then
                    RaiseEvent BackupEventAlert("Backup was aborted by the user! due to hardware Destination Drive fringerprint missmatch detected.", LogType.InfoEvent)
                    Return False
                End If
            End If

            RaiseEvent BackupInProgress(True)
            ' FTP and DirectCopy share the incremental path. Any other type matches no case and
            ' leaves Results at its default False.
            Select Case Profile._Schedule.TypeOfBackup
                Case ProfilesManagement.Enumerations.BackUpType.FTP, _
                     ProfilesManagement.Enumerations.BackUpType.DirectCopy : Results = DoIncrementalBackup()
                Case ProfilesManagement.Enumerations.BackUpType.ZIP : Results = DoZipBackup()
            End Select
            RaiseEvent BackupInProgress(False)

            Return Results
        Catch ex As Exception
            ' Exceptions from the drive check or the dispatch are swallowed here and reported only
            ' as False.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Forwards FileOperations messages unchanged, without the connection check done in
    ''' BackupCoreEventsHandler.
    ''' </summary>
    Private Sub CopyDirectoryEvent(ByVal Message As String, ByVal ErrorType As LogType)
        RaiseEvent BackupEventAlert(Message, ErrorType)
    End Sub

    ''' ------------------------------------------------------------------------------------------------------
    ''' <summary>Restore will copy only the files that where copied via last backup back to the Source Folder.</summary>
    ''' <returns>Void</returns> 
    ''' ------------------------------------------------------------------------------------------------------
    Public Sub RestoreIncrementalBackup(ByVal BackupList As ArrayList)
        Try
            Dim PathIo As New FileOperations(Profile)
            AddHandler PathIo.BackupEventAlert, AddressOf CopyDirectoryEvent

            RaiseEvent BackupEventAlert("Restoring files anf folders...", LogType.InfoEvent)
            ' Each item is a path string from the caller's list; the loop ends early, without a
            ' message, when StopBackupProcess is set.
            For Each item As String In BackupList
                If StopBackupProcess Then Exit Sub
                Dim FileData As New IO.DirectoryInfo(item)
                ' An FTP item is a path on the server, whose root stands for the destination
                ' folder: "/Docs/a.txt" goes back to "<source root>/Docs/a.txt".
                If Profile._Schedule.TypeOfBackup = ProfilesManagement.Enumerations.BackUpType.FTP Then
                    ' The FTP item is appended to the source root as is, relying on the server
                    ' path starting with a separator.
                    PathIo.RestoreDir(item, RootBaseSource & item)
                ElseIf (FileData.Attributes And IO.FileAttributes.Directory) = IO.FileAttributes.Directory Then
                    ' Local items are full destination paths, mapped back by text replacement.
                    ' With destination "E:\Bk" and source root "D:\Data", "E:\Bk\Docs" becomes
                    ' "D:\Data\Docs". Replace changes every occurrence of the destination text in
                    ' the path.
                    PathIo.RestoreDir(item, item.Replace(RootBaseDestination, RootBaseSource))
                    System.Windows.Forms.Application.DoEvents()
                Else
                    ' Only the log wording differs between overwrite and new copy; both go through
                    ' the same copy or decrypt step below.
                    If File.Exists(item.Replace(RootBaseDestination, RootBaseSource)) Then
                        RaiseEvent BackupEventAlert("Overwriting : " & item.Replace(RootBaseDestination, RootBaseSource), LogType.WarningEvent)
                    Else
                        RaiseEvent BackupEventAlert("Copying : " & item.Replace(RootBaseDestination, RootBaseSource), LogType.WarningEvent)
                    End If

                    If Profile._AdvanceOptions.EncriptionEnabled Then
                        ' With encryption on, the stored file is decrypted into the source
                        ' location instead of copied, so the restored file is plain.
                        Crypto.NoPasskeyDeCryptFile(item, item.Replace(RootBaseDestination, RootBaseSource))
                    Else
                        ' The True argument lets File.Copy overwrite an existing source file.
                        IO.File.Copy(item, item.Replace(RootBaseDestination, RootBaseSource), True)
                        System.Windows.Forms.Application.DoEvents()
                    End If
                End If
                'give time to the CPU time to Process
                Threading.Thread.Sleep(Profile._NonUIsupported.CPUsleepTimeMilSec)
            Next
        Catch ex As Exception
            RaiseEvent BackupEventAlert("ABS engine RestoreIncrementalBackup failed to restore backup sucessfully" & vbCrLf & ex.Message, LogType.ErrorEvent)
            MsgBox("ABS engine RestoreIncrementalBackup failed to complete restore sucessfully, please report" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "ABS error, Restore not completed")
        End Try
    End Sub

    Public Sub RestoreZipBackup()
        Try
            Dim PathIo As New FileOperations(Profile)
            AddHandler PathIo.BackupEventAlert, AddressOf CopyDirectoryEvent

            RaiseEvent BackupEventAlert("Unziping Backup:" & Profile._ProfileName & " to Source Folder", LogType.InfoEvent)
            ' Extracts the archive at destination\_ZIPtargetFile into the source folder; the
            ' archive name must match the one DoZipBackup used.
            PathIo.UnZip(Profile._SourceFolder, Profile._DestinationFolder & "\" & Profile._ZIPtargetFile)
            System.Windows.Forms.Application.DoEvents()
            RaiseEvent BackupEventAlert("Restore Backup completed sucessfully", LogType.InfoEvent)
        Catch ex As Exception
            RaiseEvent BackupEventAlert("ABS engine DoZipBackup failed to complete ZIP backup sucessfully" & vbCrLf & ex.Message, LogType.ErrorEvent)
            MsgBox("ABS engine DoZipBackup failed to complete ZIP backup sucessfully, please report" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "ABS error, Backup not completed")
        End Try
    End Sub

#End Region

#Region " BaseFolder and Footprint Generator"

    ''' <summary>
    ''' Root of the tree for the latest scan. It is rebuilt by ReadSourceFolderStructure and
    ''' ReSyncSourceAndDestination, and read by ReadLastBackupScan and WriteBackupScan.
    ''' </summary>
    Private WithEvents BaseFolder As FolderItem

    ''' ------------------------------------------------------------------------------------------------------
    ''' <summary>This will read the current full folders/files structure at source and for selected profile.</summary>
    ''' <returns> Void</returns> 
    ''' ------------------------------------------------------------------------------------------------------
    Private Sub ReadSourceFolderStructure()
        RaiseEvent BackupEventAlert("-----[ Backup Analisys ]---------------------->", LogType.InfoEvent)
        RaiseEvent BackupEventAlert(" Reading Source Folder Structure...", LogType.InfoEvent)
        ' A fresh tree each time, so objects and flags from an earlier run in the same instance do
        ' not carry over.
        BaseFolder = New FolderItem
        System.Windows.Forms.Application.DoEvents()

        RaiseEvent AnalyzingFileStructure(ProcessStatus.Started)
        ' Relative paths in the tree are computed from RootBaseSource, so they begin with the
        ' source folder's own name, such as "\Docs\a.txt".
        BaseFolder.ReadSourceStructure(Profile._SourceFolder, RootBaseSource, Profile)
        RaiseEvent AnalyzingFileStructure(ProcessStatus.Completed)

        System.Windows.Forms.Application.DoEvents()

        If Not Profile._Schedule.TypeOfBackup = ProfilesManagement.Enumerations.BackUpType.ZIP Then
            ' The existence check uses the profile name with ".bak" replaced, while
            ' ReadLastBackupScan builds the name from the name without extension; both give
            ' "Docs.scn" for a profile named "Docs.bak".
            If File.Exists(ApplicationStartupPath & "\Backups\" & Profile._ProfileName.Replace(".bak", ".scn")) Then
                RaiseEvent BackupEventAlert(" Analyzing Last Backup actions...", LogType.InfoEvent)
                ' Runs before GetBackupObjects so deleted items are marked and parent folder flags
                ' fixed before the list of work is taken.
                ReadLastBackupScan(Profile._ProfileName, BaseFolder)
                System.Windows.Forms.Application.DoEvents()
            End If
        End If


        RaiseEvent BackupEventAlert(" Calculating files and folders to backup...", LogType.InfoEvent)
        ObjectsToBackup.Clear()
        ' Clear empties the old list object, and the list returned by the tree then replaces it.
        ObjectsToBackup = BaseFolder.GetBackupObjects()

        If ObjectsToBackup.Count > 0 Then
            RaiseEvent BackupEventAlert(" Discovered " & ObjectsToBackup.Count & " Files/Folders to backup", LogType.ImportatntInfoEvent)
            RaiseEvent BackupEventAlert(" Moving files anf folders...", LogType.InfoEvent)
            RaiseEvent BackupEventAlert("-----[ Moving Files & Folders ]--------------->", LogType.InfoEvent)
        Else
            RaiseEvent BackupEventAlert(" Destination and Source are in Sync! No actions performed!", LogType.InfoEvent)
        End If
    End Sub

    Public Sub ReSyncSourceAndDestination()
        Try
            ' ---[ Read selected Backup Destination, FireUp folder structure and all subfolders ]---
            RaiseEvent BackupEventAlert(" § Full Source and Destination Sync [ " & Profile._ProfileName & " ]", LogType.InfoEvent)

            RaiseEvent BackupEventAlert("-----[ Folder Analisys ]---------------------->", LogType.InfoEvent)
            RaiseEvent BackupEventAlert(" Analizing Destination Folder...", LogType.InfoEvent)

            BaseFolder = New FolderItem
            ' Reads the destination copy of the source folder: for source "D:\Data\Docs" and
            ' destination "E:\Bk" the path is "E:\Bk\Docs". With "E:\Bk" as root, the relative
            ' paths match those produced from the source side.
            BaseFolder.ReadSourceStructure( _
                          Profile._DestinationFolder & Profile._SourceFolder.Substring(Profile._SourceFolder.LastIndexOfAny("\/".ToCharArray)), _
                          Profile._DestinationFolder, Profile)

            ' ---[ Write a new Backup Scan for selected Destination ]--- 
            RaiseEvent BackupEventAlert(" Writing new Scan file ...", LogType.InfoEvent)
            ' The scan now describes what is really at the destination, so the DoBackup call below
            ' compares the source against it rather than against the old scan.
            WriteBackupScan(Profile, BaseFolder)

            ' ---[ Backup/ReSync Source and Destination as per scan file ]--- 
            RaiseEvent BackupEventAlert(" Syncing Source & Destination", LogType.InfoEvent)
            ' The profile's time offset is in effect only during this DoBackup call and is reset
            ' to 0 afterwards.
            CoreFunctions.SyncFolderTimeDifferenceOffset = Profile._NonUIsupported.SyncFolderTimeDifferenceOffset
            DoBackup()
            CoreFunctions.SyncFolderTimeDifferenceOffset = 0
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            RaiseEvent BackupEventAlert("ABS Error @ BackupCore.ReCreateLastScanFile" & vbCrLf & ex.Message, LogType.ErrorEvent)
            MsgBox("ABS Error @ BackupCore.ReCreateLastScanFile" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "ABS Error")
        End Try
    End Sub

    ''' ------------------------------------------------------------------------------------------------------
    ''' <summary>Loads last back structure by reading the profile's last scan file (.scn) and address
    ''' each one againts the current folder structure.</summary>
    ''' <returns>Void</returns> 
    ''' ------------------------------------------------------------------------------------------------------
    Private Sub ReadLastBackupScan(ByVal ProfileName As String, ByVal SourceDirectory As FolderItem)
        Dim FoldersFromLastBackup As New ArrayList()
        ' Same name rule as WriteBackupScan, so the reader opens the file the writer produced.
        ProfileName = System.IO.Path.GetFileNameWithoutExtension(ProfileName) & ".scn"

        Dim fileReader As Integer
        ' FreeFile returns a file number not currently in use for the VB FileOpen functions.
        fileReader = FreeFile()
        FileOpen(fileReader, ApplicationStartupPath & "\Backups\" & ProfileName.Replace(".bak", ".scn"), OpenMode.Input, OpenAccess.Read, OpenShare.Default)

        Try
            Dim ConStr As New StringBuilder
            ConStr.Append(LineInput(fileReader))

            'Read last backup file info and exclude the header information
            ConStr.Replace(ConStr.ToString, "")
            ' WriteBackupScan writes 9 header lines: 5 value lines, one PrintLine of two CRLFs
            ' that yields 3 lines, and the column title. One line was read above and 8 more here,
            ' so the loop below starts at the first item row.
            For i As Integer = 1 To 8
                ConStr.Append(LineInput(fileReader))
            Next
            ConStr.Replace(ConStr.ToString, "")

            'Read Backup Content List
            While Not EOF(fileReader)
                ConStr.Append(LineInput(fileReader))
                ' PathObject parses one "path|type|status|written|time" row, taking RootBaseSource
                ' as its root.
                Dim BackupItem As New PathObject(ConStr.ToString, RootBaseSource)
                ' All folders from the last scan are collected whether or not they still exist,
                ' for FixParentFlagState below.
                If BackupItem.ObjectType = ObjectType.Folder Then FoldersFromLastBackup.Add(BackupItem.ObjectRelativePath)
                ' Any row not found in the current tree is treated as deleted at the source and
                ' queued for ProcessAllItemsMarkedToDelete.
                If Not SourceDirectory.FindObject(BackupItem) Then
                    BackupItem.ObjectStatus = BackupObjectStatus.Deleted
                    ObjectsDeleted.Add(BackupItem)
                End If

                ConStr.Replace(ConStr.ToString, "")
                System.Windows.Forms.Application.DoEvents()
            End While
        Finally
            ' Also on a scan that cannot be read, so the next scan write can open the file.
            FileClose(fileReader)
        End Try

        ' Runs after the whole file is read, so it sees the complete folder list from the last
        ' scan.
        SourceDirectory.FixParentFlagState(FoldersFromLastBackup)
    End Sub


    ''' ------------------------------------------------------------------------------------------------------
    ''' <summary>This will write the last backup state of the selected profile</summary>
    ''' <returns>Void</returns> 
    ''' ------------------------------------------------------------------------------------------------------
    Private Sub WriteBackupScan(ByVal ScanProfile As ProfilesManagement.Profiles.BackupProfileExposed, ByVal SourceDirectory As FolderItem)

        Dim LastBackupScanFileName As String = System.IO.Path.GetFileNameWithoutExtension(ScanProfile._ProfileName) & ".scn"

        Try
            ' The first branch fetches the drive details from GetDriveSerial and saves the
            ' profile; the "NotDecoded" branch refills them without saving. GetDriveSerial returns
            ' "|"-separated fields, so "A | B | C" yields "A", "B" and "C".
            If ScanProfile._NonUIsupported.DriveSerialNumber = "" Then
                Try
                    Dim EquipData As String = ScanProfile._NonUIsupported.GetDriveSerial
                    ScanProfile._NonUIsupported.DriveProperties.DiskUniqueNumberIdentifier = EquipData.Split("|")(0).Trim
                    ScanProfile._NonUIsupported.DriveProperties.DriveModel = EquipData.Split("|")(1).Trim
                    ScanProfile._NonUIsupported.DriveProperties.DriveType = EquipData.Split("|")(2).Trim
                    If Not Profile.SaveProfile Then RaiseEvent BackupEventAlert("Failed to Save Disk fingerprint to profile.", LogType.ErrorEvent)
                Catch ex As Exception
                    RaiseEvent BackupEventAlert("ABS failed to get Drive unique number identifier. This could create problems later.", LogType.ErrorEvent)
                    ' A failed lookup is reported but does not stop the scan write below.
                    MsgBox("ABS failed to get Drive unique number identifier. This could create problems later.", MsgBoxStyle.Critical, "Error to gather drive information")
                End Try
            ElseIf ScanProfile._NonUIsupported.DriveProperties.DriveModel = "NotDecoded" Then
                ' This branch has no inner Try, so a result with fewer than three fields throws to
                ' the outer handler and the scan file is not written.
                Dim EquipData As String = ScanProfile._NonUIsupported.GetDriveSerial
                ScanProfile._NonUIsupported.DriveProperties.DiskUniqueNumberIdentifier = EquipData.Split("|")(0).Trim
                ScanProfile._NonUIsupported.DriveProperties.DriveModel = EquipData.Split("|")(1).Trim
                ScanProfile._NonUIsupported.DriveProperties.DriveType = EquipData.Split("|")(2).Trim
            End If

            Dim fileWriter As Integer
            fileWriter = FreeFile()
            ' Output mode replaces any earlier scan for this profile.
            FileOpen(fileWriter, ApplicationStartupPath & "\Backups\" & LastBackupScanFileName, OpenMode.Output, OpenAccess.Write, OpenShare.Default)

            'Write Profile Header Information
            PrintLine(fileWriter, "Source= " & ScanProfile._SourceFolder)
            PrintLine(fileWriter, "Destination= " & ScanProfile._DestinationFolder)
            ' Counts come from the shared lists, so they describe the latest
            ' ReadSourceFolderStructure call.
            PrintLine(fileWriter, "Files/Folders Moved= " & ObjectsToBackup.Count & "        This number represent actual ABS move/copy actions")
            PrintLine(fileWriter, "Files/Folders Deleted= " & ObjectsDeleted.Count & "        This number represent files detected as deleted, not ABS actions")
            PrintLine(fileWriter, "Disk Unique ID = " & ScanProfile._NonUIsupported.DriveSerialNumber.ToString & _
                                                      "  |  " & ScanProfile._NonUIsupported.DriveProperties.DriveModel & _
                                                      "  |  " & ScanProfile._NonUIsupported.DriveProperties.DriveType)
            ' Together with the line terminator this produces three lines, part of the 9-line
            ' header ReadLastBackupScan skips; changing the header count requires changing that
            ' loop too.
            PrintLine(fileWriter, vbCrLf & vbCrLf)
            PrintLine(fileWriter, "Target File/Folder | Object Type | Object Action | Last Written Time | Last Backup Time")

            'Write Backup Content List
            For Each d As Object In SourceDirectory.GetAllObjects(BackupObjectStatus.AllItems)
                ' Row fields are separated by "|", the format PathObject parses back; the backup
                ' time uses en-US formatting.
                PrintLine(fileWriter, d.ObjectRelativePath.ToString & "|" & d.ObjectType.ToString & "|" & d.ObjectStatus.ToString & "|" & d.LastTimeWrittenDate.ToString & "|" & Now.ToString("", New System.Globalization.CultureInfo("en-US")))
            Next

            FileClose(fileWriter)
        Catch ex As Exception
            MsgBox("ABS failed to write log file for " & LastBackupScanFileName & vbCrLf & " Please report this error" & vbCrLf & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' ------------------------------------------------------------------------------------------------------
    ''' <summary>This will delete al lfiles/folders marked as deleted, depending on which option the user choose</summary>
    ''' <returns>String</returns> 
    ''' ------------------------------------------------------------------------------------------------------
    Private Function ProcessAllItemsMarkedToDelete(ByVal PathIo As FileOperations) As String
        Dim Results As String = ""
        Dim DeletedFiles As Integer = 0
        Dim DeletedFolders As Integer = 0

        ' The list walked below holds items from the last scan that are now missing at the source.
        If ObjectsDeleted.Count > 0 Then RaiseEvent BackupEventAlert(" ABS found Files/Folder deleted at source. Depending on settings will be deleted from destination", LogType.ImportatntInfoEvent)
        For Each fse As PathObject In ObjectsDeleted
            If fse.ObjectType = ObjectType.Folder Then
                ' An item is removed only if its option is enabled and it still exists at the
                ' destination. VB And evaluates both sides, so the existence check runs even when
                ' the option is off.
                If (Profile._AdvanceOptions.DeleteFoldersFromDestination And PathIo.DirExists(RootBaseDestination & fse.ObjectRelativePath)) Then
                    PathIo.DirDelete(RootBaseDestination & fse.ObjectRelativePath)
                    DeletedFolders += 1
                    If DeletedFolders > 0 Then RaiseEvent BackupEventAlert(" Deleting Folders at destination...", LogType.InfoEvent)
                Else
                    ' Items kept at the destination get status NoChange, so WriteDeletedItems
                    ' leaves them out of the .del report.
                    RemoveItemFromDeletedItems(fse.ObjectRelativePath)
                End If
            Else
                If (Profile._AdvanceOptions.DeleteFilesFromDestination And PathIo.FileExists(RootBaseDestination & fse.ObjectRelativePath)) Then
                    PathIo.FileDelete(RootBaseDestination & fse.ObjectRelativePath)
                    DeletedFiles += 1
                    If DeletedFiles > 0 Then RaiseEvent BackupEventAlert(" Deleting Files at destination...", LogType.InfoEvent)
                Else
                    RemoveItemFromDeletedItems(fse.ObjectRelativePath)
                End If
            End If
            System.Windows.Forms.Application.DoEvents()
        Next

        ' The .del report is written only when something was removed; otherwise any earlier report
        ' is deleted, ignoring errors.
        If DeletedFolders > 0 Or DeletedFiles > 0 Then
            RaiseEvent BackupEventAlert(" Writing delete report log file", LogType.ImportatntInfoEvent)
            WriteDeletedItems(Profile._ProfileName)
        Else
            RaiseEvent BackupEventAlert(" Files/Folders were not deleted, according to settings configuration!", LogType.ImportatntInfoEvent)
            'delete log file if it exist from previous deletes
            Try
                IO.File.Delete(ApplicationStartupPath & "\Backups\" & System.IO.Path.GetFileNameWithoutExtension(Profile._ProfileName) & ".del")
            Catch ex As Exception
            End Try
        End If

        ' Builds the summary from both counters. For 2 files and 1 folder it reads "2 Files, and 1
        ' Folders deleted at destination"; with none it is empty, so the caller adds nothing.
        If DeletedFolders > 0 Then
            If DeletedFiles > 0 Then
                Results = DeletedFiles & " Files, and " & DeletedFolders & " Folders deleted at destination"
            Else
                Results = DeletedFolders & " Folders deleted at Destiation"
            End If
        Else
            If DeletedFiles > 0 Then
                Results = DeletedFiles & " Files deleted at Destiation"
            Else
                Results = ""
            End If
        End If

        Return Results
    End Function

    ''' <summary>Remove item from deleted item's list, in case it was configured not to be deleted at Destination but exist at source</summary>
    Private Sub RemoveItemFromDeletedItems(ByVal RelativePath As String)
        ' Stops at the first entry with a matching relative path.
        For Each fse As PathObject In ObjectsDeleted
            If fse.ObjectRelativePath = RelativePath Then
                fse.ObjectStatus = BackupObjectStatus.NoChange
                Exit For
            End If
        Next
    End Sub

    ''' ------------------------------------------------------------------------------------------------------
    ''' <summary>Write what objects were deleted</summary>
    ''' <returns>Void</returns> 
    ''' ------------------------------------------------------------------------------------------------------
    Private Sub WriteDeletedItems(ByVal ProfileName As String)
        Try
            ' Lives beside the scan file in the Backups folder and uses the same name rule with
            ' ".del".
            Dim LastBackupDeleteFileName As String = System.IO.Path.GetFileNameWithoutExtension(ProfileName) & ".del"

            Dim fileWriter As Integer
            fileWriter = FreeFile()
            FileOpen(fileWriter, ApplicationStartupPath & "\Backups\" & LastBackupDeleteFileName, OpenMode.Output, OpenAccess.Write, OpenShare.Default)

            'Write Backup Content List
            For Each d As PathObject In ObjectsDeleted
                ' Only items still marked Deleted are listed, which after
                ' ProcessAllItemsMarkedToDelete means the ones actually removed.
                If d.ObjectStatus = BackupObjectStatus.Deleted Then
                    System.Windows.Forms.Application.DoEvents()
                    PrintLine(fileWriter, d.ObjectRelativePath.ToString & "|" & d.ObjectType.ToString & "|" & d.ObjectStatus.ToString & "|" & d.LastTimeWrittenDate.ToString & "|" & Now.ToString("", New System.Globalization.CultureInfo("en-US")))
                End If
            Next

            ' Errors while writing the report are ignored, so a failed report does not affect the
            ' backup result.
            FileClose(fileWriter)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Report Generators "

    Private Function GetNumberObjectsProcessed(ByVal type As ObjectType, ByVal status As BackupObjectStatus) As Integer
        Dim Count As Integer = 0
        For Each fse As PathObject In ObjectsToBackup
            ' Type and status must both match; the caller picks the pairs to count.
            If fse.ObjectType = type And fse.ObjectStatus = status Then Count += 1
            System.Windows.Forms.Application.DoEvents()
        Next
        Return Count
    End Function

    ''' <summary>
    ''' Counts deleted items of one type regardless of their status.
    ''' </summary>
    Private Function GetNumberObjectsDeleted(ByVal type As ObjectType) As Integer
        Dim Count As Integer = 0
        For Each fse As PathObject In ObjectsDeleted
            If fse.ObjectType = type Then Count += 1
            System.Windows.Forms.Application.DoEvents()
        Next
        Return Count
    End Function

    Private Function GetFinalBackupCountMessage() As String
        ' Only created folders and updated files are counted; objects with other statuses do not
        ' appear in the message.
        Dim NewFolders As Integer = GetNumberObjectsProcessed(ObjectType.Folder, BackupObjectStatus.Created)
        Dim UpdatedFiles As Integer = GetNumberObjectsProcessed(ObjectType.File, BackupObjectStatus.Updated)

        Dim Results As String = ""
        ' For 4 updated files and 2 new folders the text is "4 Files moved, and 2 Folders created
        ' at destination"; with neither it is empty.
        If NewFolders > 0 Then
            If UpdatedFiles > 0 Then
                Results = UpdatedFiles & " Files moved, and " & NewFolders & " Folders created at destination"
            Else
                Results = NewFolders & " Folders created at Destiation"
            End If
        Else
            If UpdatedFiles > 0 Then
                Results = UpdatedFiles & " Files moved to Destiation"
            Else
                Results = ""
            End If
        End If

        Return Results
    End Function

#End Region

#Region " Events "

    ''' <summary>
    ''' Forwards each FileOperations message, then checks its text for a lost connection.
    ''' </summary>
    Private Sub BackupCoreEventsHandler(ByVal Message As String, ByVal ErrorType As ProfilesManagement.Enumerations.LogType)
        RaiseEvent BackupEventAlert(Message, ErrorType)

        'stop backup process if the remote host go down
        If Message.Contains("Unable to connect") Then
            RaiseEvent BackupEventAlert("The remote connection has been lost, the backup process will stop.", LogType.ErrorEvent)
            RaiseEvent BackupEventAlert(" § Backup NOT completed!" & vbCrLf & vbCrLf, LogType.ErrorEvent)
            StopBackupProcess = True
        End If
    End Sub

    ''' <summary>
    ''' Logs the profile settings in force for this run, before any copying starts.
    ''' </summary>
    Private Sub ShowBackupDetails()
        RaiseEvent BackupEventAlert("-----[ Configuration ]------------------------>", LogType.ImportatntInfoEvent)
        RaiseEvent BackupEventAlert(" §- Source: " & Profile._SourceFolder, LogType.ImportatntInfoEvent)
        RaiseEvent BackupEventAlert(" §- Destination: " & Profile._DestinationFolder, LogType.ImportatntInfoEvent)
        RaiseEvent BackupEventAlert(" §- Encription: " & Profile._AdvanceOptions.EncriptionEnabled.ToString, LogType.ImportatntInfoEvent)
        ' IIf turns the two delete options into "Yes" or "No" on one line.
        RaiseEvent BackupEventAlert(" §- Delete Options: Folder=" & IIf(Profile._AdvanceOptions.DeleteFoldersFromDestination, "Yes", "No") & _
                                    " Files=" & IIf(Profile._AdvanceOptions.DeleteFilesFromDestination, "Yes", "No"), LogType.ImportatntInfoEvent)
        RaiseEvent BackupEventAlert(" §- Backup Type: " & Profile._AdvanceOptions.BackUpMode.ToString, LogType.ImportatntInfoEvent)
        RaiseEvent BackupEventAlert(" §- Filters: " & Profile._AdvanceOptions.GetAllFilterInOneLineString, LogType.ImportatntInfoEvent)
        RaiseEvent BackupEventAlert(" §- TimeMachine: " & Profile._AdvanceOptions.TimeMachineEnabled.ToString, LogType.ImportatntInfoEvent)
        ' The same value is the pause, in milliseconds, after each restored item in
        ' RestoreIncrementalBackup.
        RaiseEvent BackupEventAlert(" §- CPU Sleep Time: " & Profile._NonUIsupported.CPUsleepTimeMilSec.ToString & " (1/1000) Sec.", LogType.ImportatntInfoEvent)
        RaiseEvent BackupEventAlert(" §- Sync Time Difference Offset: " & Profile._NonUIsupported.SyncFolderTimeDifferenceOffset.ToString & " sec.", LogType.ImportatntInfoEvent)
    End Sub

#End Region

End Class
