Imports System.IO
Imports AdvancedDataGridView
Imports BackupResults
Imports Enumerations = ProfilesManagement.Enumerations
Imports ProfilesManagement.Profiles

Public Class BackupResultsTests

    ''' <summary>
    ''' Builds the profile in memory only; nothing here saves it. The fixed name "restore.bak" is
    ''' the value the cancel tests expect back from CancelButtonPressed. Address stays empty unless
    ''' an FTP test passes a server address.
    ''' </summary>
    Private Shared Function Profile(ByVal Type As Enumerations.BackUpType, ByVal Source As String, ByVal Destination As String, Optional ByVal Address As String = "") As BackupProfileExposed
        Return New BackupProfileExposed With {._ProfileName = "restore.bak", ._SourceFolder = Source, ._DestinationFolder = Destination,
            ._FTPdata = New Enumerations.FTPdetails With {.FTPaddress = Address, .FTPuser = "user", .FTPpassword = "secret"},
            ._Schedule = New BackupProfileSchedule With {.TypeOfBackup = Type}}
    End Function

    ''' <summary>
    ''' Each shown row as indent, name, size and date cells.
    ''' </summary>
    Private Shared Function Shown(ByVal Grid As TreeGridView) As String()
        ' Turns each visible grid row into one string, for example "-a.txt|5 bytes|True": one dash
        ' per node level, then the name cell and the size cell, then whether the date cell holds
        ' any text. Only the presence of a date is kept, so the expected values do not depend on
        ' file timestamps. Rows under a collapsed node are not grid rows, so they drop out of the
        ' result.
        Return Grid.Rows.Cast(Of TreeGridNode).Select(Function(n) New String("-"c, n.Level) & CStr(n.Cells(1).Value) & "|" & CStr(n.Cells(2).Value) & "|" & (Convert.ToString(n.Cells(3).Value) <> "").ToString()).ToArray()
    End Function

    <Fact>
    Public Sub DirectCopyRestoreListsTheBackupAndExpandsAFolderOnce()
        Dim Scratch As String = FreshFolders()
        Dim Source As String = MakeTree(Path.Combine(Scratch, "src"), "a.txt")
        Dim Destination As String = Path.Combine(Scratch, "dst")
        ' The backup copy sits under the destination, in a folder named after the source folder.
        ' It holds more than the source ("sub/b.txt" and "sub/deep/c.txt" exist only here), so the
        ' rows asserted below can only have come from the backup side.
        MakeTree(Path.Combine(Destination, "src"), "a.txt", "sub/b.txt", "sub/deep/c.txt")

        Using Restore As New RestoreUI(Profile(Enumerations.BackUpType.DirectCopy, Source, Destination), "To: " & Source)
            Restore.UI.Show()
            Dim Grid As TreeGridView = Find(Of TreeGridView)(Restore.UI, "TreeGrid")
            ' Only the first level is listed when the window opens: "sub" has no size, and its
            ' contents are absent until it is expanded. Folders come before files.
            Assert.Equal({"src|Root|False", "-sub||True", "-a.txt|5 bytes|True"}, Shown(Grid))
            Assert.NotNull(Row(Grid, "a.txt").Image)

            ' Double-clicking the name column (index 1) of the folder row expands it by one level.
            ' "deep" and "b.txt" appear, while "c.txt" inside "deep" is still not loaded.
            Invoke(Grid, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, Row(Grid, "sub").Index))
            Assert.Equal({"src|Root|False", "-sub||True", "--deep||True", "--b.txt|9 bytes|True", "-a.txt|5 bytes|True"}, Shown(Grid))
            ' Collapsing and then expanding again moves between 3 and 5 rows. Children loaded by
            ' the first expand are therefore not added a second time.
            Row(Grid, "sub").Collapse()
            Assert.Equal(3, Grid.Rows.Count)
            Row(Grid, "sub").Expand()
            Assert.Equal(5, Grid.Rows.Count)
        End Using

        ' A folder given without a profile lists and expands the same way.
        Using Boxes As New MessageBoxAnswers, Restore As New RestoreUI(Path.Combine(Destination, "src"), "To: " & Source)
            ' Giving the backup folder path instead of a profile produces the same tree.
            ' Boxes.Texts is checked at the end to show that no message box text was recorded.
            Restore.UI.Show()
            Dim Grid As TreeGridView = Find(Of TreeGridView)(Restore.UI, "TreeGrid")
            Row(Grid, "sub").Expand()
            Assert.Equal({"src|Root|False", "-sub||True", "--deep||True", "--b.txt|9 bytes|True", "-a.txt|5 bytes|True"}, Shown(Grid))
            Assert.NotNull(Row(Grid, "b.txt").Image)
            Assert.Empty(Boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub FtpRestoreListsTheServer()
        Dim Scratch As String = FreshFolders()
        Dim Root As String = MakeTree(Path.Combine(Scratch, "ftp"), "src/a.txt", "src/sub/b.txt", "top.txt")
        ' The profile's local source folder is empty; the grid is filled from the server rooted at
        ' Root. That is why "top.txt", which exists only on the server, is listed.
        Using Server As LocalServer = LocalServer.Ftp(Root), Restore As New RestoreUI(Profile(Enumerations.BackUpType.FTP, MakeTree(Path.Combine(Scratch, "src")), Scratch, Server.Address), "To: source")
            Restore.UI.Show()
            Dim Grid As TreeGridView = Find(Of TreeGridView)(Restore.UI, "TreeGrid")
            Assert.Equal({"/|Root|False", "-src||True", "-top.txt|7 bytes|True"}, Shown(Grid))
            ' Row tags hold server paths. A folder tag ends with "/" ("/src/") and a file tag does
            ' not ("/src/a.txt").
            Assert.Equal("/src/", Row(Grid, "src").Tag)
            Row(Grid, "src").Expand()
            Assert.Equal({"/|Root|False", "-src||True", "--sub||True", "--a.txt|9 bytes|True", "-top.txt|7 bytes|True"}, Shown(Grid))
            Assert.Equal("/src/a.txt", Row(Grid, "a.txt").Tag)
        End Using

        ' With the server gone the listing fails, and says so.
        Using Boxes As New MessageBoxAnswers, Restore As New RestoreUI(Profile(Enumerations.BackUpType.FTP, MakeTree(Path.Combine(Scratch, "src")), Scratch, "127.0.0.1:1"), "To: source")
            ' The failure is reported while the RestoreUI is being constructed, since UI.Show is
            ' never called here. The message text begins with the method name in brackets.
            Assert.Contains(Boxes.Texts, Function(t) t.StartsWith("Error Loading file Structure. (BackupResults.LoadNodeTreeFTP)"))
        End Using
    End Sub

    <Fact>
    Public Sub CheckingRowsSetsParentsAndOkReturnsTheSelection()
        Dim Scratch As String = FreshFolders()
        Dim Source As String = MakeTree(Path.Combine(Scratch, "src"))
        Dim Destination As String = Path.Combine(Scratch, "dst")
        ' "sub" holds two files, so checking both of them is what turns the folder itself fully
        ' checked.
        MakeTree(Path.Combine(Destination, "src"), "a.txt", "sub/b.txt", "sub/c.txt")
        Dim Picked As ArrayList = Nothing
        Dim Cancelled As New List(Of String)

        Using Restore As New RestoreUI(Profile(Enumerations.BackUpType.DirectCopy, Source, Destination), "To: " & Source)
            AddHandler Restore.OKButtonPressed, Sub(List) Picked = List
            AddHandler Restore.CancelButtonPressed, Sub(Name) Cancelled.Add(Name)
            Restore.UI.Show()
            Dim Grid As TreeGridView = Find(Of TreeGridView)(Restore.UI, "TreeGrid")
            Row(Grid, "sub").Expand()

            ' Checking a single file marks each ancestor Indeterminate, all the way up to the root
            ' row.
            ClickCheckBox(Grid, Row(Grid, "b.txt"))
            Assert.Equal(CheckState.Checked, Row(Grid, "b.txt").Cells(0).Value)
            Assert.Equal(CheckState.Indeterminate, Row(Grid, "sub").Cells(0).Value)
            Assert.Equal(CheckState.Indeterminate, Row(Grid, "src").Cells(0).Value)
            ClickCheckBox(Grid, Row(Grid, "c.txt"))
            ' Once every child of "sub" is checked, the folder becomes Checked.
            Assert.Equal(CheckState.Checked, Row(Grid, "sub").Cells(0).Value)
            Find(Of Button)(Restore.UI, "ok").PerformClick()
            ' A fully checked folder is returned as a single path under the destination, not as
            ' its separate files.
            Assert.Equal({Path.Combine(Destination, "src", "sub")}, Picked.Cast(Of String))

            ' Unchecking a folder also unchecks the children inside it.
            ClickCheckBox(Grid, Row(Grid, "sub"))
            Assert.Equal(CheckState.Unchecked, Row(Grid, "c.txt").Cells(0).Value)
            ' Checking the root checks everything below it. Yet OK returns "sub" and then "a.txt"
            ' in grid order, and never the root path itself.
            ClickCheckBox(Grid, Row(Grid, "src"))
            Assert.Equal(CheckState.Checked, Row(Grid, "b.txt").Cells(0).Value)
            Find(Of Button)(Restore.UI, "ok").PerformClick()
            Assert.Equal({Path.Combine(Destination, "src", "sub"), Path.Combine(Destination, "src", "a.txt")}, Picked.Cast(Of String))

            ' The OK presses above left the window open. Closing it now raises CancelButtonPressed
            ' with the profile name, so closing the window counts as a cancel.
            Restore.UI.Close()
            Assert.Equal({"restore.bak"}, Cancelled)
        End Using
    End Sub

    <Fact>
    Public Sub CancelReportsTheProfile()
        Dim Scratch As String = FreshFolders()
        Dim Destination As String = Path.Combine(Scratch, "dst")
        MakeTree(Path.Combine(Destination, "src"), "a.txt")
        ' RestoreUI is not in a Using block here; the Cancel click itself must dispose the form,
        ' which IsDisposed confirms.
        Dim Restore As New RestoreUI(Profile(Enumerations.BackUpType.DirectCopy, MakeTree(Path.Combine(Scratch, "src")), Destination), "To: source")
        Dim Cancelled As New List(Of String)
        AddHandler Restore.CancelButtonPressed, Sub(Name) Cancelled.Add(Name)
        Restore.UI.Show()
        Find(Of Button)(Restore.UI, "cancel").PerformClick()
        Assert.Equal("restore.bak", Cancelled.First())
        Assert.True(Restore.UI.IsDisposed)
    End Sub
End Class
