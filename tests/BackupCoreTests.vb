Imports System.IO
Imports BackupCore
Imports Enumerations = ProfilesManagement.Enumerations
Imports ProfilesManagement.Profiles

''' <summary>
''' Each fact builds a scratch tree under a folder named src and writes a profile for it. It then
''' runs the engine and checks the files on disk with ListTree, plus the relative paths the engine
''' listed. The assertions show that each file made by MakeTree holds its own relative path as text.
''' </summary>
Public Class BackupCoreTests

    ''' <summary>
    ''' Runs a backup as MainScreen does, and gives the relative paths of the files it moved.
    ''' </summary>
    Private Shared Function RunBackup(ByVal Profile As BackupProfileExposed, Optional ByVal Messages As List(Of String) = Nothing) As String
        ' A fresh Exposed is built per run, so the state it keeps between runs comes only from
        ' what earlier runs wrote to disk, such as the .scn file.
        Dim Engine As New Exposed(Profile)
        If Messages IsNot Nothing Then AddHandler Engine.BackupEventAlert, Sub(Message, Type) Messages.Add(Message)
        ' Boxes collects the text of every message box shown while it is open. Asserting that it
        ' is empty makes any box the backup raises fail the test.
        Using Boxes As New MessageBoxAnswers
            Engine.DoBackup()
            Assert.Empty(Boxes.Texts)
        End Using
        ' Only file objects are joined, in ordinal order and separated by spaces, so the expected
        ' strings have a fixed order. For example, a first run over a.txt and sub/c.txt gives
        ' "/src/a.txt /src/sub/c.txt".
        Return String.Join(" ", Engine.ObjectsToBackup.Cast(Of PathObject).Where(Function(o) o.ObjectType = BackupCore.Enumerations.ObjectType.File).Select(Function(o) o.ObjectRelativePath).OrderBy(Function(n) n, StringComparer.Ordinal))
    End Function

    ''' <summary>
    ''' Appends " changed", so a file made as "a.txt" then reads "a.txt changed". It also sets the
    ''' write time five minutes ahead, so the file counts as newer than its last backup even within
    ''' the file system's time resolution.
    ''' </summary>
    Private Shared Sub Touch(ByVal FilePath As String)
        File.AppendAllText(FilePath, " changed")
        File.SetLastWriteTime(FilePath, Now.AddMinutes(5))
    End Sub

    <Fact>
    Public Sub DirectCopyCopiesTheTreeThenOnlyWhatChangedAndPrunesWithDeleteOptions()
        Dim Scratch As String = FreshFolders()
        Dim Source As String = MakeTree(Path.Combine(Scratch, "src"), "a.txt", "b.txt", "sub/c.txt", "old/d.txt")
        ' Keep and Prune back up the same source into separate destinations. Only Prune lets the
        ' engine delete from its destination what has gone from the source.
        Dim Keep As BackupProfileExposed = WriteProfile("keep", Enumerations.BackUpType.DirectCopy, Source, Directory.CreateDirectory(Path.Combine(Scratch, "keep")).FullName)
        Dim Prune As BackupProfileExposed = WriteProfile("prune", Enumerations.BackUpType.DirectCopy, Source, Directory.CreateDirectory(Path.Combine(Scratch, "prune")).FullName,
                                                         Sub(p)
                                                             p._AdvanceOptions.DeleteFilesFromDestination = True
                                                             p._AdvanceOptions.DeleteFoldersFromDestination = True
                                                         End Sub)

        Assert.Equal("/src/a.txt /src/b.txt /src/old/d.txt /src/sub/c.txt", RunBackup(Keep))
        Assert.Equal("a.txt b.txt old/d.txt sub/c.txt", ListTree(Path.Combine(Scratch, "keep", "src")))
        Assert.True(File.Exists(Path.Combine(BackupsFolder, "keep.scn")))
        ' Prune gets its first full run before the source changes, so that its second run below
        ' sees the same changes as Keep.
        RunBackup(Prune)

        Touch(Path.Combine(Source, "a.txt"))
        MakeTree(Source, "sub/new.txt")
        File.Delete(Path.Combine(Source, "b.txt"))
        Directory.Delete(Path.Combine(Source, "old"), True)

        ' After the changes, only the touched a.txt and the new sub/new.txt are copied. The
        ' deleted b.txt and old folder stay in Keep's destination, and no .del report is written.
        Assert.Equal("/src/a.txt /src/sub/new.txt", RunBackup(Keep))
        Assert.Equal("a.txt changed", File.ReadAllText(Path.Combine(Scratch, "keep", "src", "a.txt")))
        Assert.Equal("a.txt b.txt old/d.txt sub/c.txt sub/new.txt", ListTree(Path.Combine(Scratch, "keep", "src")))
        Assert.False(File.Exists(Path.Combine(BackupsFolder, "keep.del")))

        Assert.Equal("/src/a.txt /src/sub/new.txt", RunBackup(Prune))
        Assert.Equal("a.txt sub/c.txt sub/new.txt", ListTree(Path.Combine(Scratch, "prune", "src")))
        ' The .del report holds one "name|type|Deleted" line for each file or folder pruned from
        ' the destination.
        Dim Report As String = File.ReadAllText(Path.Combine(BackupsFolder, "prune.del"))
        Assert.Contains("b.txt|File|Deleted", Report)
        Assert.Contains("old|Folder|Deleted", Report)

        ' With nothing changed since the last run, no file is listed, so the joined result is the
        ' empty string.
        Assert.Equal("", RunBackup(Keep))
    End Sub

    <Fact>
    Public Sub FiltersCopyOnlyTheFilesInsideOrOutsideTheList()
        Dim Scratch As String = FreshFolders()
        Dim Source As String = MakeTree(Path.Combine(Scratch, "src"), "a.txt", "b.doc", "sub/c.TXT", "sub/d.jpg")
        ' LoadFilters takes a comma-separated pattern list. The expected result shows the match
        ' ignores case, since "*.txt" also picks sub/c.TXT.
        Dim Inside As BackupProfileExposed = WriteProfile("inside", Enumerations.BackUpType.DirectCopy, Source, Directory.CreateDirectory(Path.Combine(Scratch, "in")).FullName,
                                                          Sub(p) p._AdvanceOptions.LoadFilters("*.txt, *.doc"))
        Dim Outside As BackupProfileExposed = WriteProfile("outside", Enumerations.BackUpType.DirectCopy, Source, Directory.CreateDirectory(Path.Combine(Scratch, "out")).FullName,
                                                           Sub(p)
                                                               p._AdvanceOptions.LoadFilters("*.txt, *.doc")
                                                               ' With this flag False the list excludes instead, so
                                                               ' only sub/d.jpg, which matches neither pattern, is
                                                               ' copied.
                                                               p._AdvanceOptions.IncludeEverythingInsideTheList = False
                                                           End Sub)
        RunBackup(Inside)
        RunBackup(Outside)
        Assert.Equal("a.txt b.doc sub/c.TXT", ListTree(Path.Combine(Scratch, "in", "src")))
        Assert.Equal("sub/d.jpg", ListTree(Path.Combine(Scratch, "out", "src")))
    End Sub

    <Fact>
    Public Sub EncryptedBackupRestoresToTheOriginals()
        Dim Scratch As String = FreshFolders()
        Dim Source As String = MakeTree(Path.Combine(Scratch, "src"), "a.txt", "sub/b.txt")
        Dim Destination As String = Directory.CreateDirectory(Path.Combine(Scratch, "dst")).FullName
        Dim Profile As BackupProfileExposed = WriteProfile("secret", Enumerations.BackUpType.DirectCopy, Source, Destination, Sub(p) p._AdvanceOptions.EncriptionEnabled = True)

        RunBackup(Profile)
        ' Encryption adds ".enc" to each backed-up file name and stores content that differs from
        ' the plain text.
        Assert.Equal("a.txt.enc sub/b.txt.enc", ListTree(Path.Combine(Destination, "src")))
        Assert.NotEqual("a.txt", File.ReadAllText(Path.Combine(Destination, "src", "a.txt.enc")))

        Directory.Delete(Source, True)
        Directory.CreateDirectory(Source)
        Using Boxes As New MessageBoxAnswers
            ' The restore list mixes a single backed-up file with a folder. The folder brings back
            ' the files inside it, here sub/b.txt, under their original names without ".enc".
            Call New Exposed(Profile).RestoreIncrementalBackup(New ArrayList From {Path.Combine(Destination, "src", "a.txt.enc"), Path.Combine(Destination, "src", "sub")})
            Assert.Empty(Boxes.Texts)
        End Using
        Assert.Equal("a.txt sub/b.txt", ListTree(Source))
        Assert.Equal("sub/b.txt", File.ReadAllText(Path.Combine(Source, "sub", "b.txt")))

        ' A backup file that does not decrypt is reported, and leaves no broken file behind.
        File.WriteAllText(Path.Combine(Destination, "src", "a.txt.enc"), "damaged")
        File.Delete(Path.Combine(Source, "a.txt"))
        Using Boxes As New MessageBoxAnswers
            Call New Exposed(Profile).RestoreIncrementalBackup(New ArrayList From {Path.Combine(Destination, "src", "a.txt.enc")})
            Assert.Single(Boxes.Texts, Function(t) t.StartsWith("ABS engine RestoreIncrementalBackup failed"))
        End Using
        Assert.Equal("sub/b.txt", ListTree(Source))
    End Sub

    <Fact>
    Public Sub RestoreCopiesThePickedFilesAndFoldersBack()
        Dim Scratch As String = FreshFolders()
        ' The .hidden folder checks that names beginning with a dot are backed up and restored
        ' like any other.
        Dim Source As String = MakeTree(Path.Combine(Scratch, "src"), "a.txt", "b.txt", "sub/c.txt", "sub/deep/d.txt", ".hidden/e.txt")
        Dim Destination As String = Directory.CreateDirectory(Path.Combine(Scratch, "dst")).FullName
        Dim Profile As BackupProfileExposed = WriteProfile("plain", Enumerations.BackUpType.DirectCopy, Source, Destination)
        RunBackup(Profile)
        Directory.Delete(Source, True)
        Directory.CreateDirectory(Source)

        Using Boxes As New MessageBoxAnswers
            ' Only b.txt, sub and .hidden are picked, so a.txt stays absent after the restore,
            ' while sub brings back its nested deep folder too.
            Call New Exposed(Profile).RestoreIncrementalBackup(New ArrayList From {Path.Combine(Destination, "src", "b.txt"), Path.Combine(Destination, "src", "sub"), Path.Combine(Destination, "src", ".hidden")})
            Assert.Empty(Boxes.Texts)
        End Using
        Assert.Equal(".hidden/e.txt b.txt sub/c.txt sub/deep/d.txt", ListTree(Source))
    End Sub

    <Fact>
    Public Sub ZipBackupPacksTheTreeAndRestoresItIntoTheSource()
        Dim Scratch As String = FreshFolders()
        Dim Source As String = MakeTree(Path.Combine(Scratch, "src"), "a.txt", "sub/b.txt")
        Dim Destination As String = Directory.CreateDirectory(Path.Combine(Scratch, "dst")).FullName
        ' For a ZIP profile, _ZIPtargetFile names the archive inside the destination folder.
        Dim Profile As BackupProfileExposed = WriteProfile("zipped", Enumerations.BackUpType.ZIP, Source, Destination, Sub(p) p._ZIPtargetFile = "backup.zip")

        Assert.True(New Exposed(Profile).DoBackup())
        Using Package As Compression.ZipArchive = Compression.ZipFile.OpenRead(Path.Combine(Destination, "backup.zip"))
            ' Entry names are compared with "/" in place of "\", so the check holds whichever
            ' separator the archive stores.
            Assert.Equal({"a.txt", "sub/b.txt"}, Package.Entries.Select(Function(e) e.FullName.Replace("\", "/")).OrderBy(Function(n) n))
        End Using
        Assert.True(File.Exists(Path.Combine(BackupsFolder, "zipped.scn")))

        File.WriteAllText(Path.Combine(Source, "a.txt"), "lost")
        File.Delete(Path.Combine(Source, "sub", "b.txt"))
        ' The restore unpacks into the source folder. It overwrites the changed a.txt ("lost"
        ' becomes "a.txt" again) and recreates the deleted sub/b.txt.
        Call New Exposed(Profile).RestoreZipBackup()
        Assert.Equal("a.txt", File.ReadAllText(Path.Combine(Source, "a.txt")))
        Assert.Equal("sub/b.txt", File.ReadAllText(Path.Combine(Source, "sub", "b.txt")))
    End Sub

    <Fact>
    Public Sub FtpBackupUploadsThenOnlyChangesAndStopsWhenTheServerIsDown()
        Dim Scratch As String = FreshFolders()
        Dim Source As String = MakeTree(Path.Combine(Scratch, "src"), "a.txt", "sub/b.txt")
        Dim Root As String = Directory.CreateDirectory(Path.Combine(Scratch, "ftp")).FullName
        Dim Profile As BackupProfileExposed
        ' The FTP server serves Root only inside this Using block, so the backup after the block
        ' runs against an address with no server.
        Using Server As LocalServer = LocalServer.Ftp(Root)
            Profile = WriteProfile("remote", Enumerations.BackUpType.FTP, Source, Directory.CreateDirectory(Path.Combine(Scratch, "dst")).FullName,
                                   Sub(p) p._FTPdata = New Enumerations.FTPdetails With {.FTPaddress = Server.Address, .FTPuser = "user", .FTPpassword = "secret"})
            Assert.Equal("/src/a.txt /src/sub/b.txt", RunBackup(Profile))
            Assert.Equal("a.txt sub/b.txt", ListTree(Path.Combine(Root, "src")))
            Touch(Path.Combine(Source, "sub", "b.txt"))
            ' The second upload sends only the touched file, and the server copy then holds the
            ' changed text.
            Assert.Equal("/src/sub/b.txt", RunBackup(Profile))
            Assert.Equal("sub/b.txt changed", File.ReadAllText(Path.Combine(Root, "src", "sub", "b.txt")))
        End Using

        ' a.txt is touched so that the run below has something to upload once the server is gone.
        Touch(Path.Combine(Source, "a.txt"))
        Dim Messages As New List(Of String)
        Dim Engine As New Exposed(Profile)
        AddHandler Engine.BackupEventAlert, Sub(Message, Type) Messages.Add(Message)
        ' No assertion is made on Boxes here, so any box shown during the failed run does not fail
        ' the test. The outcome is checked through the alert messages and StopBackupProcess
        ' instead.
        Using Boxes As New MessageBoxAnswers
            Engine.DoBackup()
        End Using
        Assert.Contains(Messages, Function(m) m.Contains("Unable to connect"))
        Assert.Contains(Messages, Function(m) m.Contains("Backup NOT completed"))
        Assert.True(Engine.StopBackupProcess)
    End Sub

    <Fact>
    Public Sub ResyncScansTheDestinationThenCopiesOnlyTheDifferences()
        Dim Scratch As String = FreshFolders()
        Dim Source As String = MakeTree(Path.Combine(Scratch, "src"), "same.txt", "newer.txt", "new.txt")
        Dim Destination As String = Directory.CreateDirectory(Path.Combine(Scratch, "dst")).FullName
        MakeTree(Path.Combine(Destination, "src"), "same.txt", "newer.txt")
        ' same.txt gets the source's write time in the destination, and newer.txt gets one a day
        ' older. A resync should therefore copy newer.txt and new.txt but leave same.txt.
        File.SetLastWriteTime(Path.Combine(Destination, "src", "same.txt"), File.GetLastWriteTime(Path.Combine(Source, "same.txt")))
        File.SetLastWriteTime(Path.Combine(Destination, "src", "newer.txt"), Now.AddDays(-1))
        Dim Profile As BackupProfileExposed = WriteProfile("resync", Enumerations.BackUpType.DirectCopy, Source, Destination)

        Dim Engine As New Exposed(Profile)
        Using Boxes As New MessageBoxAnswers
            Engine.ReSyncSourceAndDestination()
            Assert.Empty(Boxes.Texts)
        End Using
        Assert.Equal({"/src/new.txt", "/src/newer.txt"}, Engine.ObjectsToBackup.Cast(Of PathObject).Where(Function(o) o.ObjectType = BackupCore.Enumerations.ObjectType.File).Select(Function(o) o.ObjectRelativePath).OrderBy(Function(n) n, StringComparer.Ordinal))
        Assert.Equal("new.txt newer.txt same.txt", ListTree(Path.Combine(Destination, "src")))
        ' The copied file keeps the source's write time, compared within two seconds to allow for
        ' file system time resolution.
        Assert.Equal(File.GetLastWriteTime(Path.Combine(Source, "newer.txt")), File.GetLastWriteTime(Path.Combine(Destination, "src", "newer.txt")), TimeSpan.FromSeconds(2))
        ' The resync also writes the scan file, and it lists same.txt though that file was not
        ' copied.
        Assert.Contains("/src/same.txt|File|", File.ReadAllText(Path.Combine(BackupsFolder, "resync.scn")))
    End Sub

    <Fact>
    Public Sub LiveSyncMirrorsCreateChangeRenameAndDeleteUntilDeactivated()
        Dim Scratch As String = FreshFolders()
        Dim Watched As String = Directory.CreateDirectory(Path.Combine(Scratch, "watched")).FullName
        Dim Mirror As String = Directory.CreateDirectory(Path.Combine(Scratch, "mirror")).FullName
        Dim Sync As New FileWatcher
        Sync.ActivateSyncPath(Watched, Mirror, ActiveFolder.ActiveFolderType.Source)
        ' A watched folder whose name begins with another's is a folder of its own.
        Dim Sibling As String = Directory.CreateDirectory(Watched & "2").FullName
        Sync.ActivateSyncPath(Sibling, Directory.CreateDirectory(Path.Combine(Scratch, "mirror2")).FullName, ActiveFolder.ActiveFolderType.Source)
        Assert.Equal(2, Sync.SyncFolders.GetActiveFoldersNames().Count)
        File.WriteAllText(Path.Combine(Sibling, "s.txt"), "sibling")
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(Scratch, "mirror2", "s.txt"))))
        Assert.False(File.Exists(Path.Combine(Mirror, "s.txt")))
        ' Each change waits for its mirror result and then pauses before the next change is made.
        Pump(1500)
        Directory.CreateDirectory(Path.Combine(Watched, ".hidden"))
        Assert.True(WaitFor(Function() Directory.Exists(Path.Combine(Mirror, ".hidden"))))
        Pump(1500)

        File.WriteAllText(Path.Combine(Watched, "a.txt"), "one")
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(Mirror, "a.txt"))))
        Pump(1500)
        File.WriteAllText(Path.Combine(Watched, "a.txt"), "two")
        ' The write time is set a minute ahead, so the second write counts as newer than the
        ' mirrored copy.
        File.SetLastWriteTime(Path.Combine(Watched, "a.txt"), Now.AddMinutes(1))
        Assert.True(WaitFor(Function() File.ReadAllText(Path.Combine(Mirror, "a.txt")) = "two"))
        Pump(1500)
        ' A rename in the watched folder must give b.txt in the mirror and remove a.txt there.
        File.Move(Path.Combine(Watched, "a.txt"), Path.Combine(Watched, "b.txt"))
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(Mirror, "b.txt")) AndAlso Not File.Exists(Path.Combine(Mirror, "a.txt"))))
        Pump(1500)
        File.Delete(Path.Combine(Watched, "b.txt"))
        Assert.True(WaitFor(Function() Not File.Exists(Path.Combine(Mirror, "b.txt"))))

        ' After DeActivateSyncPath, a new file in Watched is still absent from Mirror two seconds
        ' later.
        Sync.DeActivateSyncPath(Watched)
        File.WriteAllText(Path.Combine(Watched, "c.txt"), "three")
        Pump(2000)
        Assert.False(File.Exists(Path.Combine(Mirror, "c.txt")))
    End Sub

    <Fact>
    Public Sub StatusQueriesLookInsideFoldersOfAnotherStatus()
        Dim Scratch As String = FreshFolders()
        Dim Source As String = MakeTree(Path.Combine(Scratch, "src"), "old.txt", "sub/new/n.txt")
        Dim Root As New FolderItem
        Root.ReadSourceStructure(Source, Scratch, New BackupProfileExposed)
        ' The root and sub are marked Updated and old.txt NoChange. sub/new and n.txt keep the
        ' status read from the source, which the first assertion shows is Created.
        Root.FolderObject.ObjectStatus = BackupCore.Enumerations.BackupObjectStatus.Updated
        Root.FileList("/src/old.txt").FileObject.ObjectStatus = BackupCore.Enumerations.BackupObjectStatus.NoChange
        Root.FolderList("/src/sub").FolderObject.ObjectStatus = BackupCore.Enumerations.BackupObjectStatus.Updated

        ' The Created query still finds sub/new and n.txt inside sub, whose own status is Updated,
        ' so the search descends through folders of another status.
        Assert.Equal({"/src/sub/new", "/src/sub/new/n.txt"}, Root.GetAllObjects(BackupCore.Enumerations.BackupObjectStatus.Created).Cast(Of PathObject).Select(Function(o) o.ObjectRelativePath))
        ' GetAllFolder gives only folder objects, so n.txt is left out here.
        Assert.Equal({"/src/sub/new"}, Root.GetAllFolder(BackupCore.Enumerations.BackupObjectStatus.Created).Cast(Of PathObject).Select(Function(o) o.ObjectRelativePath))
    End Sub
End Class
