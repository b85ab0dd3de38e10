Imports ProfilesManagement
Imports ProfilesManagement.Profiles
Imports BackupTreeView.BackupTreeView

Public Class BackupTreeViewTests

    ''' <summary>
    ''' Fixes the schedule's day (Monday), repetitions ("1") and month (May) so that only the
    ''' arguments vary between profiles. The time is Hour followed by ":00 AM", so 3 gives "3:00
    ''' AM".
    ''' </summary>
    Private Shared Function Profile(ByVal Name As String, ByVal Hour As Integer, ByVal Enabled As Boolean, ByVal OK As Boolean, ByVal Frequency As Enumerations.BackUpFrequency, Optional ByVal Type As Enumerations.BackUpType = Enumerations.BackUpType.DirectCopy) As BackupProfileExposed
        Dim Result As New BackupProfileExposed With {._ProfileName = Name, ._ProfileEnabled = Enabled, ._ProfileOK = OK,
            ._Schedule = New BackupProfileSchedule With {.TypeOfBackup = Type, .Frequency = Frequency, .Time = Hour & ":00 AM", .DayOfTheWeek = Enumerations.Days.Monday, .Repetitions = "1", .MonthName = Enumerations.Months.May}}
        Return Result
    End Function

    Private Shared Function Groups(ByVal Tree As TreeView) As String
        ' Describes the groups under the tree's first top node as "Group[a,b]". Names inside each
        ' group are sorted, so insertion order does not matter, while the order of the groups
        ' themselves is kept.
        Return String.Join(" ", Tree.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(g) g.Text & "[" & String.Join(",", g.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(n) n)) & "]"))
    End Function

    <Fact>
    Public Sub TreeGroupsProfilesInEachViewAndRaisesEventsForTheSelectedOne()
        Dim Items As New BackupProfileItems
        Items.Add("active.bak", Profile("active.bak", 1, True, True, Enumerations.BackUpFrequency.Daily))
        Items.Add("dormant.bak", Profile("dormant.bak", 2, False, True, Enumerations.BackUpFrequency.Weekly))
        ' Items are keyed by profile name; indexing by name reaches the stored profile and changes
        ' its options in place.
        Items("dormant.bak")._AdvanceOptions.EncriptionEnabled = True
        Items.Add("broken.bak", Profile("broken.bak", 3, True, False, Enumerations.BackUpFrequency.Monthly))
        ' "live.bak" is SyncBothWays in Live mode. It counts as Active in the default view, but
        ' falls under "Outside Schedule" and "Live-Sync" in the other views.
        Items.Add("live.bak", Profile("live.bak", 4, True, True, Enumerations.BackUpFrequency.Daily, Enumerations.BackUpType.SyncBothWays))
        Items("live.bak")._AdvanceOptions.BackUpMode = Enumerations.BackUpMode.Live

        Using Host As New Form With {.Size = New Size(300, 500)}, View As New Global.BackupTreeView.BackupTreeView With {.Dock = DockStyle.Fill}
            Host.Controls.Add(View)
            Host.Show()
            View.SetBackupProfileDatabase = Items
            Dim Tree As TreeView = Find(Of TreeView)(View, "BackupTree")

            ' In the default view, "dormant.bak" is grouped by being disabled, and "broken.bak" by
            ' ProfileOK being false even though it is enabled.
            Assert.Equal("Active Profiles[active.bak,live.bak] Dormant Profiles[dormant.bak] Broken Profiles[broken.bak]", Groups(Tree))
            View.DisplayType = DisplayMode.YearMonthDay
            ' The Yearly group is listed even when it has no profiles.
            Assert.Equal("Daily Profiles[active.bak] Weekly Profiles[dormant.bak] Monthly Profiles[broken.bak] Yearly Profiles[] Outside Schedule[live.bak]", Groups(Tree))
            View.DisplayType = DisplayMode.ScheduleLive
            Assert.Equal("Live-Sync Profiles[live.bak] Scheduled Profiles[active.bak,broken.bak,dormant.bak]", Groups(Tree))
            View.DisplayType = DisplayMode.Encripted
            Assert.Equal("Encripted Profiles[dormant.bak] Not Encripted Profiles[active.bak,broken.bak,live.bak]", Groups(Tree))

            Dim Raised As New List(Of String)
            AddHandler View.ProfileToRun, Sub(Name) Raised.Add("run " & Name)
            AddHandler View.ProfileToEdit, Sub(Name) Raised.Add("edit " & Name)
            AddHandler View.ProfileToEnableDisable, Sub(Name) Raised.Add("enable " & Name)
            AddHandler View.ProfileHealth, Sub(Name) Raised.Add("health " & Name)
            AddHandler View.ProfileToRestore, Sub(Name) Raised.Add("restore " & Name)
            AddHandler View.ProfileToDeleted, Sub(Name) Raised.Add("delete " & Name)
            AddHandler View.ProfileToRenamed, Sub(Name) Raised.Add("rename " & Name)
            AddHandler View.ReloadProfilesFromDisk, Sub() Raised.Add("reload")

            ' The right-click selects the node, and SelectedProfile follows it. The menu reads
            ' "Enable" because "dormant.bak" is disabled.
            Dim Node As TreeNode = RightClick(View, "dormant.bak")
            Assert.Equal("dormant.bak", View.SelectedProfile)
            Assert.Equal("Enable", Member(Of ToolStripMenuItem)(View, "EnableDisableToolStripMenuItem").Text)
            ' Each menu click raises its event with the selected profile name, in this order. The
            ' reload item raises an event that carries no name.
            For Each Item As String In {"RunToolStripMenuItem", "EditToolStripMenuItem", "EnableDisableToolStripMenuItem", "ProfileHealthToolStripMenuItem", "RestoreBackupToolStripMenuItem", "ReloadProfilesToolStripMenuItem"}
                ClickMenu(View, Item)
            Next
            ' A finished label edit raises ProfileToRenamed with the new and old names joined by
            ' "~", here "renamed.bak~dormant.bak".
            Invoke(Tree, "OnAfterLabelEdit", New NodeLabelEditEventArgs(Node, "renamed.bak"))
            ' The delete is confirmed through a message box, answered "Yes" here.
            Using Answers As New MessageBoxAnswers("Yes")
                ClickMenu(View, "DeleteToolStripMenuItem")
            End Using

            Assert.Equal({"run dormant.bak", "edit dormant.bak", "enable dormant.bak", "health dormant.bak", "restore dormant.bak", "reload", "rename renamed.bak~dormant.bak", "delete dormant.bak"}, Raised)
            ' After the delete, no node keyed "dormant.bak" is found anywhere in the tree, child
            ' nodes included.
            Assert.Empty(Tree.Nodes.Find("dormant.bak", True))
        End Using
    End Sub
End Class
