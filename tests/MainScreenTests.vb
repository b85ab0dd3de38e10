Imports System.IO
Imports Enumerations = ProfilesManagement.Enumerations
Imports ProfilesManagement.Profiles
Imports LogType = ProfilesManagement.Enumerations.LogType

''' <summary>
''' Each test starts the real program through RunProgram, drives it by clicks, menu items and raw
''' messages as a user or Windows would, and checks the files, tree nodes, log lines and message-box
''' texts it leaves behind. The assembly turns test parallelism off, so tests run one at a time and
''' may share the program folder, the Backups folder and the program's shared state.
''' </summary>
Public Class MainScreenTests

    Private Shared Function Tree(ByVal Program As ABS.MainScreen) As TreeView
        Return Find(Of TreeView)(Program, "BackupTree")
    End Function

    ''' <summary>
    ''' Nodes(0) is the tree's root; its children are the group nodes (Active, Dormant, Broken and
    ''' so on) and their children are the profiles. So the result is every profile name in every
    ''' group, sorted and joined by commas, for example "due.bak,waiting.bak", and "" when no
    ''' profile is listed.
    ''' </summary>
    Private Shared Function ProfileNames(ByVal Program As ABS.MainScreen) As String
        Return String.Join(",", Tree(Program).Nodes(0).Nodes.Cast(Of TreeNode).SelectMany(Function(g) g.Nodes.Cast(Of TreeNode)).Select(Function(n) n.Text).OrderBy(Function(n) n))
    End Function

    ''' <summary>
    ''' A schedule time that the next minute tick finds due. Near a minute's end it first waits
    ''' for the next minute, so that the time does not pass before the tick.
    ''' </summary>
    Private Shared Function DueAtTheNextTick() As String
        ' At 14:07:55 the second is 55, so it sleeps (61 - 55) = 6 seconds and wakes at about
        ' 14:08:01; at 14:07:20 it does not sleep at all.
        If Now.Second > 50 Then Threading.Thread.Sleep((61 - Now.Second) * 1000)
        ' The time is written in the same en-US "h:mm tt" form as the default "3:00 AM", so
        ' 14:08:01 gives "2:09 PM".
        Return Now.AddMinutes(1).ToString("h:mm tt", New Globalization.CultureInfo("en-US"))
    End Function

    ''' <summary>
    ''' The first run starts with no settings file and a single enabled profile; the second run
    ''' reuses the settings file the first one wrote, with one value edited, to show that the
    ''' program reads it back at start.
    ''' </summary>
    <Fact>
    Public Sub StartMakesTheSettingsListsTheProfilesAndRunsTheTimer()
        Dim Scratch As String = FreshFolders()
        WriteProfile("listed", Enumerations.BackUpType.DirectCopy, MakeTree(Path.Combine(Scratch, "src")), MakeTree(Path.Combine(Scratch, "dst")))

        RunProgram(Sub(Program, Boxes)
                       ' FreshFolders deleted this file, so everything read here was written
                       ' during this start.
                       Dim Settings As String = File.ReadAllText(Path.Combine(AppFolder, "GeneralConfiguration.dll"))
                       ' The update log starts first and writes its section into the new file.
                       Assert.Equal({"[Update]", "[www]", "[General]", "[Backup]"}, Settings.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.StartsWith("[")))
                       ' WriteProfile saves an enabled profile, so it is expected in the root's
                       ' "Active" group.
                       Assert.Equal("listed.bak", Tree(Program).Nodes(0).Nodes("Active").Nodes(0).Text)
                       ' The third non-empty line of the schedule box carries the profile's
                       ' schedule; "Daily @3:00 AM" comes from WriteProfile's defaults.
                       Assert.StartsWith("Daily @3:00 AM", Find(Of TextBox)(Program, "ScheduleLog").Text.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)(2))
                       Assert.True(Member(Of Timer)(Member(Of ABS.Timer)(Program, "_WatchDogTime"), "WatchDogTime").Enabled)
                       Assert.True(Member(Of ABS.TaskBarIcon)(Program, "_TaskBarNotify").Visible)
                       ' Closing the window only hides it: the form stays alive, so the tray
                       ' menu's Exit in RunProgram can still end the program afterwards.
                       Program.Close()
                       Assert.False(Program.Visible)
                       Assert.False(Program.IsDisposed)
                   End Sub)
        ' After RunProgram's Exit click the main window is gone from the open forms, so the next
        ' start cannot find the old window instead of a new one.
        Assert.Empty(Application.OpenForms.OfType(Of ABS.MainScreen))

        ' No FreshFolders call comes between the two runs, so the first run's settings file is
        ' still there and only its MaxLogMemory value changes, from 1000 to 7.
        File.WriteAllText(Path.Combine(AppFolder, "GeneralConfiguration.dll"), File.ReadAllText(Path.Combine(AppFolder, "GeneralConfiguration.dll")).Replace("MaxLogMemory = 1000", "MaxLogMemory = 7"))
        RunProgram(Sub(Program, Boxes) Assert.Equal(7, Find(Of Controls.Log)(Program, "Log1").MaxNbrEvents))
    End Sub

    ''' <summary>
    ''' Main is called directly rather than through RunProgram, because answering No ends the start
    ''' before any main window shows and Main simply returns.
    ''' </summary>
    <Fact>
    Public Sub AnotherRunningInstanceIsReportedAndNoStopsTheStart()
        FreshFolders()
        Dim Twins As New List(Of Process)
        ' A copy of the sleep program under the name AutomaticBackup lets real processes with that
        ' name run for 30 seconds while Main checks for them.
        File.Copy("/bin/sleep", Path.Combine(Path.GetTempPath(), "AutomaticBackup"), True)
        For Each Twin As Integer In {1, 2}
            Twins.Add(Process.Start(Path.Combine(Path.GetTempPath(), "AutomaticBackup"), "30"))
        Next
        Try
            ' The queued "No" is clicked on the question box as soon as it appears, and its text
            ' is kept for the assertion below.
            Using Boxes As New MessageBoxAnswers
                Boxes.Enqueue("No")
                ABS.MainScreen.Main()
                Assert.Equal({"There is another instance of Automatic Backup running in the background. Do you want to proceed?"}, Boxes.Texts)
            End Using
            Assert.Empty(Application.OpenForms.OfType(Of ABS.MainScreen))
        Finally
            ' The sleepers are killed whether or not the assertions passed, so they do not outlive
            ' the test.
            Twins.ForEach(Sub(t) t.Kill())
        End Try
    End Sub

    ''' <summary>
    ''' Single throws when there is no open configuration window or more than one, so each caller
    ''' expects exactly one live window at that moment; disposed windows that are still listed are
    ''' skipped.
    ''' </summary>
    Private Shared Function OpenedConfiguration() As ABS.ProfileConfiguration
        Return Application.OpenForms.OfType(Of ABS.ProfileConfiguration).Single(Function(f) Not f.IsDisposed)
    End Function

    ''' <summary>
    ''' One profile goes through the whole path of adding it, showing it, editing it and saving it
    ''' again; a second Add is cancelled, and no message box may appear at any step.
    ''' </summary>
    <Fact>
    Public Sub AddAndEditOpenTheConfigurationAndSaveShowsTheProfile()
        Dim Scratch As String = FreshFolders()
        RunProgram(Sub(Program, Boxes)
                       Find(Of Button)(Program, "ProfileAdd").PerformClick()
                       Dim Configuration As ABS.ProfileConfiguration = OpenedConfiguration()
                       Find(Of Control)(Configuration, "ProfileName").Text = "added"
                       Find(Of Control)(Configuration, "SourceFolder").Text = MakeTree(Path.Combine(Scratch, "src"))
                       Find(Of Control)(Configuration, "DestinationFolder").Text = MakeTree(Path.Combine(Scratch, "dst"))
                       Find(Of RadioButton)(Configuration, "DirectCopy").Checked = True
                       Find(Of RadioButton)(Configuration, "Daily").Checked = True
                       ' The new profile is enabled before saving, which ProfileNames does not
                       ' depend on, because it collects the profiles of every group.
                       Find(Of Button)(Configuration, "EnableProfile").PerformClick()
                       Find(Of Button)(Configuration, "Save").PerformClick()
                       ' Save closes and disposes the window, and the profile is written into
                       ' Backups with ".bak" added to the name that was typed.
                       Assert.True(Configuration.IsDisposed)
                       Assert.True(File.Exists(Path.Combine(BackupsFolder, "added.bak")))
                       Assert.Equal("added.bak", ProfileNames(Program))

                       ' The right-click selects the node, so the tree menu's Edit opens that
                       ' profile rather than a new one.
                       RightClick(Program, "added.bak")
                       ClickMenu(Find(Of BackupTreeView.BackupTreeView)(Program, "BackupTreeView"), "EditToolStripMenuItem")
                       Configuration = OpenedConfiguration()
                       Assert.Equal("added.bak", Find(Of Control)(Configuration, "ProfileName").Text)
                       Find(Of RadioButton)(Configuration, "Weekly").Checked = True
                       Find(Of Button)(Configuration, "Save").PerformClick()
                       ' The saved file keeps the type and the frequency side by side, separated
                       ' by "|"; Weekly now replaces Daily.
                       Assert.Contains("DirectCopy|Weekly|", File.ReadAllText(Path.Combine(BackupsFolder, "added.bak")))

                       Find(Of Button)(Program, "ProfileAdd").PerformClick()
                       Find(Of Button)(OpenedConfiguration(), "Cancel").PerformClick()
                       ' Cancel closes the second window without saving it, and Boxes.Texts still
                       ' being empty shows that no message box came up in the whole test.
                       Assert.Empty(Application.OpenForms.OfType(Of ABS.ProfileConfiguration).Where(Function(f) Not f.IsDisposed))
                       Assert.Empty(Boxes.Texts)
                   End Sub)
    End Sub

    ''' <summary>
    ''' Profile "run" copies two files to completion, and the progress, scan file, log and tree are
    ''' checked; profile "many" copies 300 files and is cancelled part way. A first Cancel during a
    ''' profile reload shows that a cancel with no backup running reports 0%.
    ''' </summary>
    <Fact>
    Public Sub RunCopiesTheSelectedProfileWithProgressAndLogsAndCancelStopsIt()
        Dim Scratch As String = FreshFolders()
        Dim Source As String = MakeTree(Path.Combine(Scratch, "src"), "a.txt", "sub/b.txt")
        WriteProfile("run", Enumerations.BackUpType.DirectCopy, Source, MakeTree(Path.Combine(Scratch, "dst")))
        Dim Many As String = MakeTree(Path.Combine(Scratch, "many"), Enumerable.Range(1, 300).Select(Function(n) "f" & n & ".txt").ToArray())
        WriteProfile("many", Enumerations.BackUpType.DirectCopy, Many, MakeTree(Path.Combine(Scratch, "dst2")), Sub(p) p._Schedule.Time = "4:00 AM")

        RunProgram(Sub(Program, Boxes)
                       ' Presses Cancel once Ready holds, while the program pumps messages.
                       Dim CancelWhen As Action(Of Func(Of Boolean)) =
                           Sub(Ready)
                               ' The timer only ticks while messages are pumped, so it fires
                               ' inside the program's own long operation, which pumps messages,
                               ' and can press the button that reads "Cancel" while that operation
                               ' runs.
                               Dim Canceller As New Timer With {.Interval = 1}
                               AddHandler Canceller.Tick, Sub()
                                                              If Not Ready() Then Return
                                                              Canceller.Stop()
                                                              ' While an operation runs, the Run button serves as
                                                              ' Cancel, so clicking it here is the user's cancel.
                                                              Find(Of Button)(Program, "ProfileRun").PerformClick()
                                                          End Sub
                               Canceller.Start()
                           End Sub
                       ' Cancel while the profiles reload, before any backup ran, has nothing to stop.
                       CancelWhen(Function() Find(Of Button)(Program, "ProfileRun").Text = "Cancel")
                       ' The reload turns the Run button into "Cancel", so the waiting timer
                       ' clicks it during the reload, before any backup has started.
                       TreeMenu(Program, "", "ReloadProfilesToolStripMenuItem")
                       ' The cancelled operation names no profile, which leaves two spaces between
                       ' "for" and "was" in the message.
                       Assert.Contains("Backup operation for  was cancelled at 0%", Boxes.Texts)

                       Dim Progress As New List(Of Integer)
                       Dim Bar As Controls.ProgressbarWithPercentage = Find(Of Controls.ProgressbarWithPercentage)(Program, "ProgressBar")
                       ' Every repaint of the visible bar records its value, so the list holds the
                       ' progress steps the user would have seen; reaching 100 shows the bar went
                       ' to the end.
                       AddHandler Bar.Invalidated, Sub() If Bar.Visible Then Progress.Add(Bar.Value)
                       Dim Node As TreeNode = Tree(Program).Nodes.Find("run.bak", True)(0)
                       Tree(Program).SelectedNode = Node
                       ' Setting SelectedNode alone is followed by the mouse-click event the
                       ' program acts on, so the program treats the node as chosen just as a click
                       ' would.
                       Invoke(Tree(Program), "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(Node, MouseButtons.Left, 1, 0, 0))
                       Find(Of Button)(Program, "ProfileRun").PerformClick()

                       ' The copy lands in a folder named after the source folder ("src") inside
                       ' the destination, and the sub folder is kept.
                       Assert.Equal("a.txt sub/b.txt", ListTree(Path.Combine(Scratch, "dst", "src")))
                       Assert.Contains(100, Progress)
                       Assert.True(File.Exists(Path.Combine(BackupsFolder, "run.scn")))
                       ' The .scn file and the .log file are written next to the profile in
                       ' Backups; the log text is matched exactly as the program writes it.
                       Assert.Contains("Backup completed sucessfuly", File.ReadAllText(Path.Combine(BackupsFolder, "run.log")))
                       Assert.Contains(LogLines(Program), Function(l) l.Contains("Incremental backup started for [ run.bak ]"))
                       ' After the run, the profile's node gains a child node for its scan file.
                       Assert.Equal("run.scn", Tree(Program).Nodes.Find("run.bak", True)(0).Nodes(0).Text)
                       Assert.Equal("Run", Find(Of Button)(Program, "ProfileRun").Text)

                       ' The "many" folder under dst2 shows that the copy of the 300-file profile
                       ' has begun, so the cancel comes part way through it.
                       CancelWhen(Function() Directory.Exists(Path.Combine(Scratch, "dst2", "many")))
                       Program.LogIt("", LogType.Information)
                       ' This time the node is only set as the tree's selection, with no click
                       ' event raised.
                       Tree(Program).SelectedNode = Tree(Program).Nodes.Find("many.bak", True)(0)
                       Find(Of Button)(Program, "ProfileRun").PerformClick()
                       Assert.Contains(Boxes.Texts, Function(t) t.StartsWith("Backup operation for many.bak was cancelled at "))
                       ' Fewer than all 300 files may be in the copy; when the folder holds no
                       ' file, ListTree gives "", which splits into one empty entry and still lies
                       ' in the range.
                       Assert.InRange(ListTree(Path.Combine(Scratch, "dst2", "many")).Split(" "c).Length, 0, 299)
                   End Sub)
    End Sub

    ''' <summary>
    ''' Three profiles cover the schedule's cases: one due at the next minute tick, one due two
    ''' hours later and one disabled. Only the enabled ones are listed, and the single tick runs
    ''' only the due one.
    ''' </summary>
    <Fact>
    Public Sub DueProfileRunsOnTheTickAndTheScheduleListsTheHealthyOnes()
        Dim Scratch As String = FreshFolders()
        Dim Clock As New Globalization.CultureInfo("en-US")
        WriteProfile("due", Enumerations.BackUpType.DirectCopy, MakeTree(Path.Combine(Scratch, "src"), "a.txt"), MakeTree(Path.Combine(Scratch, "dst")), Sub(p) p._Schedule.Time = DueAtTheNextTick())
        WriteProfile("later", Enumerations.BackUpType.DirectCopy, MakeTree(Path.Combine(Scratch, "src2")), MakeTree(Path.Combine(Scratch, "dst2")), Sub(p) p._Schedule.Time = Now.AddHours(2).ToString("h:mm tt", Clock))
        ' The disabled profile keeps the default 3:00 AM; its "off" state alone must keep it out
        ' of the schedule.
        WriteProfile("off", Enumerations.BackUpType.DirectCopy, MakeTree(Path.Combine(Scratch, "src3")), MakeTree(Path.Combine(Scratch, "dst3")), Sub(p) p._ProfileEnabled = False)

        RunProgram(Sub(Program, Boxes)
                       Dim Schedule As String = Find(Of TextBox)(Program, "ScheduleLog").Text
                       Assert.Contains("due.bak", Schedule)
                       Assert.Contains("later.bak", Schedule)
                       Assert.DoesNotContain("off.bak", Schedule)

                       ' The tick is raised by calling the program's tick handler directly, so the
                       ' test does not wait for a real minute to pass.
                       Tick(Program)
                       Assert.Equal("a.txt", ListTree(Path.Combine(Scratch, "dst", "src")))
                       ' ListTree also gives "" when the folder does not exist, so this holds
                       ' whether or not "later" created its folder.
                       Assert.Equal("", ListTree(Path.Combine(Scratch, "dst2", "src2")))

                       ClickMenu(Program, "Mnu_NextBackUp")
                       ' The Next Backup item reports in a message box, one profile per line, in
                       ' the order the two profiles are expected to run.
                       Dim Listed As String() = Boxes.Texts.Last().Split({ControlChars.NewLine}, StringSplitOptions.RemoveEmptyEntries)
                       Assert.StartsWith("due.bak:  Daily @", Listed(0))
                       Assert.StartsWith("later.bak:  Daily @", Listed(1))
                   End Sub)
    End Sub

    ''' <summary>
    ''' Picks Restore in the tree menu, checks the named rows in the restore window and presses OK.
    ''' </summary>
    Private Shared Sub RestoreItems(ByVal Program As ABS.MainScreen, ByVal Profile As String, ParamArray Names() As String)
        ' The right-click selects the profile, so Restore acts on it; the restore window's title
        ' is built from "from -> ", the profile name and "(Destination)", and Single fails unless
        ' exactly one such window is open.
        RightClick(Program, Profile)
        ClickMenu(Find(Of BackupTreeView.BackupTreeView)(Program, "BackupTreeView"), "RestoreBackupToolStripMenuItem")
        Dim Window As Form = Application.OpenForms.Cast(Of Form).Single(Function(f) f.Text = "from -> " & Profile & "(Destination)")
        Dim Grid As AdvancedDataGridView.TreeGridView = Find(Of AdvancedDataGridView.TreeGridView)(Window, "TreeGrid")
        For Each Name As String In Names
            ' Row only searches the rows now shown, so each name must be a top-level item or a row
            ' already shown; checking a folder row brings back everything inside it.
            ClickCheckBox(Grid, Row(Grid, Name))
        Next
        Find(Of Button)(Window, "ok").PerformClick()
    End Sub

    ''' <summary>
    ''' Both profiles are backed up through the backup core before the program starts, and their
    ''' originals are then deleted, so only a restore can bring them back.
    ''' </summary>
    <Fact>
    Public Sub RestoreBringsPickedItemsBackAndAZipProfileUnzips()
        Dim Scratch As String = FreshFolders()
        Dim Source As String = MakeTree(Path.Combine(Scratch, "src"), "a.txt", "b.txt", "sub/c.txt")
        Dim Destination As String = MakeTree(Path.Combine(Scratch, "dst"))
        ' The two profiles share one destination folder.
        Call New BackupCore.Exposed(WriteProfile("copy", Enumerations.BackUpType.DirectCopy, Source, Destination)).DoBackup()
        Dim Zipped As String = MakeTree(Path.Combine(Scratch, "zipped"), "z.txt")
        Call New BackupCore.Exposed(WriteProfile("zip", Enumerations.BackUpType.ZIP, Zipped, Destination, Sub(p)
                                                                                                            p._ZIPtargetFile = "z.zip"
                                                                                                            p._Schedule.Time = "5:00 AM"
                                                                                                        End Sub)).DoBackup()
        ' Deleting Source removes a.txt, b.txt and sub/c.txt, so whatever appears there afterwards
        ' came from the restore.
        Directory.Delete(Source, True)
        File.Delete(Path.Combine(Zipped, "z.txt"))

        RunProgram(Sub(Program, Boxes)
                       RestoreItems(Program, "copy.bak", "a.txt", "sub")
                       ' b.txt was not checked and stays missing, while checking the "sub" row
                       ' brought back sub/c.txt with it.
                       Assert.Equal("a.txt sub/c.txt", ListTree(Source))

                       RightClick(Program, "zip.bak")
                       ClickMenu(Find(Of BackupTreeView.BackupTreeView)(Program, "BackupTreeView"), "RestoreBackupToolStripMenuItem")
                       ' For a ZIP profile the Restore item unzips straight away, with no row
                       ' picking, and MakeTree wrote each file's own name as its content, so the
                       ' file must read "z.txt".
                       Assert.Equal("z.txt", File.ReadAllText(Path.Combine(Zipped, "z.txt")))
                   End Sub)
    End Sub

    <Fact>
    Public Sub FtpRestoreDownloadsPickedItems()
        Dim Scratch As String = FreshFolders()
        Dim Source As String = MakeTree(Path.Combine(Scratch, "src"))
        ' The FTP root holds the files under "src", as a backup of the folder named src would
        ' place them; the server is stopped when the Using block ends, after the program has
        ' exited.
        Using Server As LocalServer = LocalServer.Ftp(MakeTree(Path.Combine(Scratch, "ftp"), "src/a.txt", "src/b.txt", "src/sub/c.txt"))
            WriteProfile("remote", Enumerations.BackUpType.FTP, Source, MakeTree(Path.Combine(Scratch, "dst")),
                         Sub(p) p._FTPdata = New Enumerations.FTPdetails With {.FTPaddress = Server.Address, .FTPuser = "user", .FTPpassword = "secret"})
            RunProgram(Sub(Program, Boxes)
                           RestoreItems(Program, "remote.bak", "src")
                           ' Checking the single "src" row downloads all three files, sub folder
                           ' included, into the empty source folder.
                           Assert.Equal("a.txt b.txt sub/c.txt", ListTree(Source))
                       End Sub)
        End Using
    End Sub

    Private Shared Sub TreeMenu(ByVal Program As ABS.MainScreen, ByVal Profile As String, ByVal Item As String)
        ' With an empty profile name no node is right-clicked, for items such as Reload and the
        ' Sort items that act on the whole tree.
        If Profile <> "" Then RightClick(Program, Profile)
        ClickMenu(Find(Of BackupTreeView.BackupTreeView)(Program, "BackupTreeView"), Item)
    End Sub

    Private Shared Function Watched(ByVal Program As ABS.MainScreen) As String
        ' The watcher's active folders are reduced to their last path part, sorted and joined by
        ' commas, so a single watched source folder gives "watched" and none gives "".
        Return String.Join(",", Member(Of BackupCore.FileWatcher)(Program, "Sync").SyncFolders.GetActiveFoldersNames().Cast(Of String).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(p) p))
    End Function

    ''' <summary>
    ''' "plain" is a scheduled copy with an empty scan file; "live" is a live, encrypted source-only
    ''' sync, so it is watched from the start and falls into the Live and Encripted groups when the
    ''' tree is sorted by type and by encryption.
    ''' </summary>
    <Fact>
    Public Sub TreeMenuEnablesRenamesDeletesChecksReloadsAndSorts()
        Dim Scratch As String = FreshFolders()
        WriteProfile("plain", Enumerations.BackUpType.DirectCopy, MakeTree(Path.Combine(Scratch, "src")), MakeTree(Path.Combine(Scratch, "dst")))
        WriteProfile("live", Enumerations.BackUpType.SyncOnlySource, MakeTree(Path.Combine(Scratch, "watched")), MakeTree(Path.Combine(Scratch, "mirror")),
                     Sub(p)
                         p._Schedule.Time = "4:00 AM"
                         p._AdvanceOptions.BackUpMode = Enumerations.BackUpMode.Live
                         p._AdvanceOptions.EncriptionEnabled = True
                     End Sub)
        ' The empty scan file lets the delete step check that a profile's .scn file is removed
        ' along with its .bak file.
        File.WriteAllText(Path.Combine(BackupsFolder, "plain.scn"), "")

        RunProgram(Sub(Program, Boxes)
                       Assert.Equal("watched", Watched(Program))
                       TreeMenu(Program, "live.bak", "EnableDisableToolStripMenuItem")
                       ' Disabling writes the flag into the profile file, stops watching its
                       ' folder and moves its node to the "Dormant" group; enabling it again
                       ' restores the watch.
                       Assert.Contains("BackUpEnabled = False", File.ReadAllText(Path.Combine(BackupsFolder, "live.bak")))
                       Assert.Equal("", Watched(Program))
                       Assert.Equal("live.bak", Tree(Program).Nodes(0).Nodes("Dormant").Nodes(0).Text)
                       TreeMenu(Program, "live.bak", "EnableDisableToolStripMenuItem")
                       Assert.Equal("watched", Watched(Program))

                       TreeMenu(Program, "plain.bak", "ProfileHealthToolStripMenuItem")
                       Assert.StartsWith("Profile : ' plain.bak ' is OK", Boxes.Texts.Last())

                       ' The destination folder is empty, so this non-recursive delete succeeds;
                       ' after the reload the health check reports the missing destination and the
                       ' profile sits in the "Broken" group.
                       Directory.Delete(Path.Combine(Scratch, "dst"))
                       TreeMenu(Program, "", "ReloadProfilesToolStripMenuItem")
                       Assert.Equal("plain.bak", Tree(Program).Nodes(0).Nodes("Broken").Nodes(0).Text)
                       TreeMenu(Program, "plain.bak", "ProfileHealthToolStripMenuItem")
                       Assert.Contains("( DestinationMissing )", Boxes.Texts.Last())

                       Dim Node As TreeNode = RightClick(Program, "plain.bak")
                       ' The label-edit event with the new text renames the profile file on disk
                       ' to "renamed.bak".
                       Invoke(Tree(Program), "OnAfterLabelEdit", New NodeLabelEditEventArgs(Node, "renamed"))
                       Assert.True(File.Exists(Path.Combine(BackupsFolder, "renamed.bak")))
                       Assert.False(File.Exists(Path.Combine(BackupsFolder, "plain.bak")))

                       ' The rename leaves the scan file under its old name, so it is moved here
                       ' by hand to match the new profile name before the delete.
                       File.Move(Path.Combine(BackupsFolder, "plain.scn"), Path.Combine(BackupsFolder, "renamed.scn"))
                       TreeMenu(Program, "", "ReloadProfilesToolStripMenuItem")
                       ' The answer is queued before the menu click, so the watcher finds it as
                       ' soon as the delete's confirmation box opens.
                       Boxes.Enqueue("Yes")
                       TreeMenu(Program, "renamed.bak", "DeleteToolStripMenuItem")
                       Assert.False(File.Exists(Path.Combine(BackupsFolder, "renamed.bak")))
                       Assert.False(File.Exists(Path.Combine(BackupsFolder, "renamed.scn")))
                       Assert.Equal("live.bak", ProfileNames(Program))
                       ' After the delete the Run button still reads "Run", so no operation was
                       ' left running.
                       Assert.Equal("Run", Find(Of Button)(Program, "ProfileRun").Text)

                       ' Each sort regroups the tree under new group nodes; the single remaining
                       ' profile, live.bak, moves to the group that names its frequency, type,
                       ' encryption and status in turn.
                       TreeMenu(Program, "", "SortByFrequencyToolStripMenuItem")
                       Assert.Equal("live.bak", Tree(Program).Nodes(0).Nodes("Other").Nodes(0).Text)
                       TreeMenu(Program, "", "SortByTypeToolStripMenuItem")
                       Assert.Equal("live.bak", Tree(Program).Nodes(0).Nodes("Live").Nodes(0).Text)
                       TreeMenu(Program, "", "SortByEncryptionToolStripMenuItem")
                       Assert.Equal("live.bak", Tree(Program).Nodes(0).Nodes("Encripted").Nodes(0).Text)
                       TreeMenu(Program, "", "SortByStatusToolStripMenuItem")
                       Assert.Equal("live.bak", Tree(Program).Nodes(0).Nodes("Active").Nodes(0).Text)
                   End Sub)
    End Sub

    ''' <summary>
    ''' A two-way live sync profile mirrors changes both ways as soon as the program has started,
    ''' with no tick and no Run click.
    ''' </summary>
    <Fact>
    Public Sub LiveSyncProfilesMirrorFromTheStart()
        Dim Scratch As String = FreshFolders()
        Dim Source As String = MakeTree(Path.Combine(Scratch, "both"))
        Dim Destination As String = MakeTree(Path.Combine(Scratch, "other"))
        ' The destination already holds a folder named after the source folder ("both"), where
        ' mirrored files are expected.
        MakeTree(Path.Combine(Destination, "both"))
        WriteProfile("twoway", Enumerations.BackUpType.SyncBothWays, Source, Destination)

        RunProgram(Sub(Program, Boxes)
                       File.WriteAllText(Path.Combine(Source, "from-source.txt"), "1")
                       Assert.True(WaitFor(Function() File.Exists(Path.Combine(Destination, "both", "from-source.txt"))))
                       File.WriteAllText(Path.Combine(Destination, "both", "from-destination.txt"), "2")
                       Assert.True(WaitFor(Function() File.Exists(Path.Combine(Source, "from-destination.txt"))))
                       ' The log entry for the change made on the destination side ends with that
                       ' text, matched exactly.
                       Assert.True(WaitFor(Function() LogLines(Program).Any(Function(l) l.EndsWith(" : @-{Source}/both/from-destination.txt"))))
                   End Sub)
    End Sub

    ''' <summary>
    ''' The live profile's source folder does not exist at start: the profile stays listed, a log
    ''' line says its monitor is off, and scheduled profiles still run; once the folder exists, a
    ''' reload starts watching it.
    ''' </summary>
    <Fact>
    Public Sub LiveSyncProfileWithAMissingFolderStaysListedAndIsWatchedOnceTheFolderIsThere()
        Dim Scratch As String = FreshFolders()
        Dim Source As String = Path.Combine(Scratch, "later")
        Dim Mirror As String = MakeTree(Path.Combine(Scratch, "mirror"))
        ' Source is only a path here; MakeTree is not called on it until after the first
        ' assertions.
        WriteProfile("waiting", Enumerations.BackUpType.SyncOnlySource, Source, Mirror, Sub(p) p._Schedule.Time = "4:00 AM")
        WriteProfile("due", Enumerations.BackUpType.DirectCopy, MakeTree(Path.Combine(Scratch, "src"), "a.txt"), MakeTree(Path.Combine(Scratch, "dst")),
                     Sub(p) p._Schedule.Time = DueAtTheNextTick())

        RunProgram(Sub(Program, Boxes)
                       Assert.Equal("due.bak,waiting.bak", ProfileNames(Program))
                       ' The log line is the fixed text followed directly by the missing folder's
                       ' full path, with no space between them.
                       Assert.Contains("Live Sync folder not found (monitor off)" & Source, LogLines(Program))
                       Tick(Program)
                       ' The scheduled "due" profile still runs on the tick even though the live
                       ' profile's folder is missing.
                       Assert.Equal("a.txt", ListTree(Path.Combine(Scratch, "dst", "src")))

                       MakeTree(Source)
                       TreeMenu(Program, "", "ReloadProfilesToolStripMenuItem")
                       File.WriteAllText(Path.Combine(Source, "new.txt"), "1")
                       ' Mirrored files go into a folder named after the source folder ("later")
                       ' inside the mirror.
                       Assert.True(WaitFor(Function() File.Exists(Path.Combine(Mirror, "later", "new.txt"))))
                   End Sub)
    End Sub

    ''' <summary>
    ''' The device-change message that Windows sends for a drive letter (537 with a volume mask).
    ''' </summary>
    Private Shared Sub SendDeviceChange(ByVal Program As ABS.MainScreen, ByVal Change As Integer, ByVal DriveLetter As Char, Optional ByVal DeviceType As Integer = 2)
        ' The buffer holds five 32-bit integers, 20 bytes in all: its own size, the device type, a
        ' zero, a mask with one bit per drive letter, and a zero.
        Dim Volume As IntPtr = Runtime.InteropServices.Marshal.AllocHGlobal(20)
        ' The bit for a letter is its distance from "A", so "E" gives 1 << 4 = 16; the device type
        ' defaults to 2, while the serial-port case passes 3.
        Runtime.InteropServices.Marshal.Copy({20, DeviceType, 0, 1 << (Asc(DriveLetter) - Asc("A"c)), 0}, 0, Volume, 5)
        ' The message goes straight to the window procedure, with Change as the event code; the
        ' tests use &H8000 for a drive that arrives and &H8004 for one that is removed.
        Invoke(Program, "WndProc", Message.Create(Program.Handle, 537, New IntPtr(Change), Volume))
    End Sub

    ''' <summary>
    ''' The current directory and the synchronization-context setting are changed for the whole
    ''' process, so the Finally block puts both back even when an assertion fails.
    ''' </summary>
    <Fact>
    Public Sub ArrivingDriveRunsItsProfileAfterAskingAndRemovalForgetsIt()
        Dim Scratch As String = FreshFolders()
        Dim Here As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = Scratch
        ' The question is asked on a pool thread, which must not keep a message-loop context: the
        ' web requests of later tests in this process would wait on it.
        WindowsFormsSynchronizationContext.AutoInstall = False
        Try
            ' Setting the current directory to Scratch makes "E:\Backup" resolve inside Scratch,
            ' where the folder E:/Backup/data is made ready for the copy.
            MakeTree(Path.Combine(Scratch, "E:", "Backup", "data"))
            WriteProfile("usb", Enumerations.BackUpType.DirectCopy, MakeTree(Path.Combine(Scratch, "data"), "a.txt", "sub/b.txt"), "E:\Backup")
            RunProgram(Sub(Program, Boxes)
                           ' A serial port (device type 3) that arrives names no drive.
                           SendDeviceChange(Program, &H8000, "E"c, 3)
                           Assert.DoesNotContain(LogLines(Program), Function(l) l.StartsWith("USB Drive arrived"))
                           ' "Always" answers the question and also saves the choice into the
                           ' profile, as the check on usb.bak below shows.
                           Boxes.Enqueue("Always")
                           SendDeviceChange(Program, &H8000, "E"c)
                           ' The backup runs after the question on another thread, so the test
                           ' waits up to ten seconds for its log file instead of asserting at
                           ' once.
                           Assert.True(WaitFor(Function() File.Exists(Path.Combine(BackupsFolder, "usb.log"))))
                           Assert.Equal("a.txt sub/b.txt", ListTree(Path.Combine(Scratch, "E:", "Backup", "data")))
                           Assert.Contains("Do you want to Sync & Backup profile: " & vbCrLf & "     usb.bak", Boxes.Texts)
                           Assert.Contains("USBautoSyncAndBackupOnPlugIn = True", File.ReadAllText(Path.Combine(BackupsFolder, "usb.bak")))

                           ' The program's shared profile list is read through reflection, to see
                           ' which drive it has taken as newly detected.
                           Dim Profiles As BackupProfileItems = CType(GetType(ABS.MainScreen).Assembly.GetType("ABS.Subs").GetField("_BackupProfiles").GetValue(Nothing), BackupProfileItems)
                           Assert.Equal("E:", Profiles.NewDetectedDrive.DriveLetter)
                           SendDeviceChange(Program, &H8004, "E"c)
                           ' After the removal message the detected drive letter is cleared to "".
                           Assert.Equal("", Profiles.NewDetectedDrive.DriveLetter)
                       End Sub)
        Finally
            Environment.CurrentDirectory = Here
            WindowsFormsSynchronizationContext.AutoInstall = True
        End Try
    End Sub

    <Fact>
    Public Sub LogLevelFiltersTheTitleAndGroupIconClearAndTheBadgeAcknowledges()
        FreshFolders()
        RunProgram(Sub(Program, Boxes)
                       Dim Level As HScrollBar = Find(Of HScrollBar)(Program, "LogFileDetailLevel")
                       ' Setting Value alone does not raise the scroll event, so EndScroll is
                       ' raised by hand for the program to apply level 1.
                       Level.Value = 1
                       Invoke(Level, "OnScroll", New ScrollEventArgs(ScrollEventType.EndScroll, 1))
                       Assert.Equal("Log File: 1-Errors Only", Find(Of Controls.CustomGroupBox)(Program, "BoxLogFile").Title)
                       Program.LogIt("an information", LogType.Information)
                       Program.LogIt("an error", LogType.Errors)
                       ' At level 1 only errors reach the list, so the information entry is
                       ' dropped and the error is the last line.
                       Assert.Equal("an error", LogLines(Program).Last())
                       Assert.DoesNotContain("an information", LogLines(Program))

                       Boxes.Enqueue("Yes")
                       ' Clicking the group title, with Yes queued for its question, clears the
                       ' event list.
                       Invoke(Find(Of Label)(Find(Of Controls.CustomGroupBox)(Program, "BoxLogFile"), "GroupTitle"), "OnClick", EventArgs.Empty)
                       Assert.Empty(LogLines(Program))

                       Program.LogIt("a warning", LogType.Warning)
                       ' A warning sets the badge image on the backup icon.
                       Assert.NotNull(Find(Of PictureBox)(Program, "BackupIcon").Image)
                       Boxes.Enqueue("No")
                       ' Answering No to the group image's question leaves the list as it is; only
                       ' its question text is checked.
                       Invoke(Find(Of PictureBox)(Find(Of Controls.CustomGroupBox)(Program, "BoxLogFile"), "GroupImage"), "OnClick", EventArgs.Empty)
                       Assert.Equal("Do you want to clear the Events log messages", Boxes.Texts.Last())
                       Boxes.Enqueue("Yes")
                       Invoke(Find(Of PictureBox)(Find(Of Controls.CustomGroupBox)(Program, "BoxLogFile"), "GroupBadge"), "OnClick", EventArgs.Empty)
                       Assert.Equal("Do you want to clear the Events Notifications?", Boxes.Texts.Last())
                       ' Answering Yes on the badge acknowledges the notifications and removes the
                       ' icon's image.
                       Assert.Null(Find(Of PictureBox)(Program, "BackupIcon").Image)
                   End Sub)
    End Sub

    <Fact>
    Public Sub RefreshListsTheDrivesWithTheirSpace()
        FreshFolders()
        RunProgram(Sub(Program, Boxes)
                       Find(Of Button)(Program, "RefreshHDinfo").PerformClick()
                       Dim Drives As String = Find(Of Label)(Program, "HDanalysis").Text
                       ' On this system the file system root "/" is listed, and each drive line
                       ' shows free space as a number with an optional K, M or G unit, followed by
                       ' its total space.
                       Assert.Contains("/ (", Drives)
                       Assert.Matches("-> Free Space: [0-9.]+ [KMG]?B", Drives)
                       Assert.Contains("-> Total Space: ", Drives)
                   End Sub)
    End Sub

    ''' <summary>
    ''' The tray menu and the tray icon bring the window back, set and clear the start-with-system
    ''' entry in the user's Run registry key, and pause and resume the minute timer.
    ''' </summary>
    <Fact>
    Public Sub TrayMenuShowsStartsWithTheSystemPausesAndResumes()
        FreshFolders()
        RunProgram(Sub(Program, Boxes)
                       Program.Close()
                       ClickMenu(Program, "Mnu_Restore")
                       Assert.True(Program.Visible)

                       ' Read afresh after each click, as the program closes its key.
                       Dim Run As Func(Of Microsoft.Win32.RegistryKey) = Function() Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
                       Dim StartWithSystem As MenuItem = Member(Of MenuItem)(Program, "Mnu_RunOnStartup")
                       ' The item is unchecked first when needed, so the next click always turns
                       ' the setting on, whatever a previous run left behind.
                       If StartWithSystem.Checked Then StartWithSystem.PerformClick()
                       StartWithSystem.PerformClick()
                       ' Turning it on writes the program's path under "AutomaticBackup"; turning
                       ' it off removes the value, so GetValue returns Nothing.
                       Assert.Equal(Application.ExecutablePath, Run().GetValue("AutomaticBackup"))
                       StartWithSystem.PerformClick()
                       Assert.Null(Run().GetValue("AutomaticBackup"))

                       Dim Clock As Timer = Member(Of Timer)(Member(Of ABS.Timer)(Program, "_WatchDogTime"), "WatchDogTime")
                       ClickMenu(Program, "Mnu_PauseRestart")
                       Assert.False(Clock.Enabled)
                       ' Pausing stops the minute timer and also hides the window.
                       Assert.False(Program.Visible)
                       Dim Tray As NotifyIcon = Member(Of NotifyIcon)(Member(Of ABS.TaskBarIcon)(Program, "_TaskBarNotify"), "Tray")
                       For Each Button As MouseButtons In {MouseButtons.Right, MouseButtons.Left}
                           ' A click on the tray icon comes as Click, then MouseClick with its button.
                           Invoke(Tray, "OnClick", EventArgs.Empty)
                           Invoke(Tray, "OnMouseClick", New MouseEventArgs(Button, 1, 0, 0, 0))
                           ' Only the left button shows the window again; after the right click it
                           ' stays hidden.
                           Assert.Equal(Button = MouseButtons.Left, Program.Visible)
                       Next
                       ClickMenu(Program, "Mnu_PauseRestart")
                       ' The second click on the same item resumes the timer.
                       Assert.True(Clock.Enabled)

                       ClickMenu(Program, "Mnu_SkipNext")
                       Assert.True(Application.OpenForms.OfType(Of ToolBox.TaskBarNotifier).Any(Function(f) f.Visible AndAlso f.Text = "Feature not ready yet!"))
                   End Sub)
    End Sub
End Class
