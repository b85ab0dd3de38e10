' Hosts a wizard-style editor for one backup profile: a side tree lists the pages, each node picks
' a tab, and Next and Previous step through the tree's order. LoadProfile puts a profile's values
' into the controls, and GetAllInformationFromScreen writes the controls back into the shared
' BackupProfile field. FixTypeOfBackupNodes detaches and reinserts the type-specific nodes
' whenever the backup type changes, then calls ShowPage. ShowPage records the position in
' _Navigation, which the Next and Previous buttons read. LoadProfile must run before the screen is
' read back, or the edited profile keeps its earlier values.
Imports Profiles = ProfilesManagement.Profiles
Imports System.IO

Partial Public Class ConfigurationUI
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Index of the shown page in the GetSteps list. ShowPage sets it, and NavNext and NavPrev add
    ''' or subtract one to find the page to select.
    ''' </summary>
    Private _Navigation As Short = 0
    ''' <summary>
    ''' The constructor replaces these four placeholder nodes with the tree's own nodes, so
    ''' FixTypeOfBackupNodes can detach and reinsert the same instances.
    ''' </summary>
    Private FolderSyncNode As New TreeNode
    Private ZipNode As New TreeNode
    Private FTPnode As New TreeNode
    Private ScheduleNode As New TreeNode
    ''' <summary>
    ''' The profile being edited. It is replaced by the ShowGetFullProfile setter and by
    ''' LoadProfileFromName, and filled in place by GetAllInformationFromScreen.
    ''' </summary>
    Private BackupProfile As New Profiles.BackupProfileExposed
    ''' <summary>
    ''' The Replaces remove the "file:\" (or, under Mono, "file:") form the CodeBase takes after
    ''' GetDirectoryName.
    ''' </summary>
    Private ApplicationStartupPath As String = Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase).Replace("file:\", "").Replace("file:", "")
    ''' <summary>
    ''' Field initializers run in declaration order, so this reads the new default profile created
    ''' above, not any profile loaded later.
    ''' </summary>
    Private tmpDeleteFileSelection As Boolean = BackupProfile._AdvanceOptions.DeleteFilesFromDestination

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The lists hold the enum names, so LoadProfile can set Text with ToString and
        ' GetAllInformationFromScreen can turn the text back with Enum.Parse.
        DayX.DataSource = System.Enum.GetNames(GetType(ProfilesManagement.Enumerations.Days))
        MonthX.DataSource = System.Enum.GetNames(GetType(ProfilesManagement.Enumerations.Months))

        ' Each node is added with a key, its caption, and the same image for its normal and
        ' selected states.
        TreeMenu.Nodes.Clear()

        ' These keys are what GetPageOfNode, FixTypeOfBackupNodes and the lookups below match on,
        ' so a renamed key breaks the page mapping.
        TreeMenu.Nodes.Add("FileConfiguration", "File Configuration", 0, 0)
        TreeMenu.Nodes("FileConfiguration").Nodes.Add("AdvanceConfiguration", "Advance Configuration", 1, 1)
        TreeMenu.Nodes.Add("TypeofBackup", "Type of Backup", 4, 4)
        TreeMenu.Nodes.Add("Schedule", "Schedule", 8, 8)
        TreeMenu.Nodes.Add("FolderSyncronization", "Folder Syncronization", 3, 3)
        TreeMenu.Nodes.Add("FileZipName", "File Zip Name", 2, 2)
        TreeMenu.Nodes.Add("FTPLoginDetails", "FTP Login Details", 5, 5)
        TreeMenu.Nodes.Add("FolderConfiguration", "Folder Configuration", 6, 6)

        TreeMenu.Nodes("FolderConfiguration").Nodes.Add("BackupFilters", "Backup Filters", 7, 7)
        TreeMenu.Nodes.Add("Status", "Status", 9, 9)

        FolderSyncNode = TreeMenu.Nodes("FolderSyncronization")
        ZipNode = TreeMenu.Nodes("FileZipName")
        FTPnode = TreeMenu.Nodes("FTPLoginDetails")
        ScheduleNode = TreeMenu.Nodes("Schedule")

        ' Trims the tree to the default radio choice and shows the first page.
        FixTypeOfBackupNodes()

        ExistingProfiles.Items.Clear()
        ' Only file names go into the list; ExistingProfiles_SelectedIndexChanged passes the
        ' chosen name to the profile constructor. GetFiles throws if the Backups folder does not
        ' exist.
        Dim profileslist As New DirectoryInfo(Application.StartupPath & "\Backups")
        Dim profileFiles() As FileInfo = profileslist.GetFiles("*.bak")
        For Each profile As FileInfo In profileFiles
            ExistingProfiles.Items.Add(profile.Name)
        Next
    End Sub



    ''' <summary>
    ''' Reading this property has a side effect: it first copies every control into BackupProfile,
    ''' then returns that same object.
    ''' </summary>
    Public Property ShowGetFullProfile() As ProfilesManagement.Profiles.BackupProfileExposed
        Get
            GetAllInformationFromScreen()
            Return BackupProfile
        End Get
        Set(ByVal value As ProfilesManagement.Profiles.BackupProfileExposed)
            BackupProfile = value
            LoadProfile(BackupProfile)
        End Set
    End Property

    ''' <summary>
    ''' Assigning to the property name sets the Get return value.
    ''' </summary>
    Public Property title() As String
        Get
            title = ConfigurationTitle.Text
        End Get
        Set(ByVal value As String)

            ConfigurationTitle.Text = value

        End Set
    End Property


    Public WriteOnly Property LoadProfileFromName() As String
        Set(ByVal value As String)
            ' GetProfileCountDown also runs inside LoadProfile within a Try, but the call after it
            ' has no Try, so an exception from it reaches whoever set this property.
            BackupProfile = New ProfilesManagement.Profiles.BackupProfileExposed(value)
            LoadProfile(BackupProfile)
            BackupProfile._Schedule.GetProfileCountDown()
        End Set
    End Property


    Public Sub AddNewProfile()
        ' Only the name box changes; every other control keeps its current value.
        ProfileName.Text = "NewProfile.bak"
    End Sub

#Region "Profile to screen and back"

    ''' <summary>
    ''' Puts every value of the profile on the screen.
    ''' </summary>
    Public Sub LoadProfile(ByVal Profile As Profiles.BackupProfileExposed)
        ProfileName.Text = Profile._ProfileName
        SourceFolder.Text = Profile._SourceFolder
        DestinationFolder.Text = Profile._DestinationFolder
        ZipFileName.Text = Profile._ZIPtargetFile
        ' The enabled state is held only in the button caption, which GetAllInformationFromScreen
        ' reads back.
        SetProfileEnabled(Profile._ProfileEnabled)

        ' A type matching no case leaves the radio buttons as they were. Each sync type also
        ' checks its direction button.
        Select Case Profile._Schedule.TypeOfBackup
            Case ProfilesManagement.Enumerations.BackUpType.DirectCopy : DirectCopy.Checked = True
            Case ProfilesManagement.Enumerations.BackUpType.ZIP : Zip.Checked = True
            Case ProfilesManagement.Enumerations.BackUpType.FTP : FTP.Checked = True
            Case ProfilesManagement.Enumerations.BackUpType.SyncBothWays : LiveSync.Checked = True : BiDirectional.Checked = True
            Case ProfilesManagement.Enumerations.BackUpType.SyncOnlySource : LiveSync.Checked = True : SourceOnly.Checked = True
            Case ProfilesManagement.Enumerations.BackUpType.SyncOnlyDestination : LiveSync.Checked = True : DestinationOnly.Checked = True
        End Select

        Select Case Profile._Schedule.Frequency
            Case ProfilesManagement.Enumerations.BackUpFrequency.Daily : Daily.Checked = True
            Case ProfilesManagement.Enumerations.BackUpFrequency.Weekly : Weekly.Checked = True
            Case ProfilesManagement.Enumerations.BackUpFrequency.Monthly : Monthly.Checked = True
            Case ProfilesManagement.Enumerations.BackUpFrequency.Yearly : Yearly.Checked = True
        End Select
        ' For example, "9:05 PM" gives Hour "9" (%h is the single-digit 12-hour hour), Min "05"
        ' and AmPm "PM". The en-US culture keeps the designator AM or PM whatever the machine's
        ' culture.
        If IsDate(Profile._Schedule.Time) Then
            Dim Time As Date = CDate(Profile._Schedule.Time)
            Hour.Text = Time.ToString("%h")
            Min.Text = Time.ToString("mm")
            AmPm.Text = Time.ToString("tt", New Globalization.CultureInfo("en-US"))
        End If
        DayX.Text = Profile._Schedule.DayOfTheWeek.ToString
        FreqX.Text = Profile._Schedule.Repetitions
        MonthX.Text = Profile._Schedule.MonthName.ToString

        ' A profile without FTP data leaves the FTP boxes holding their previous text.
        If Profile._FTPdata IsNot Nothing Then
            FTP_url.Text = Profile._FTPdata.FTPaddress
            FTP_port.Text = Profile._FTPdata.FTPport
            FTP_user.Text = Profile._FTPdata.FTPuser
            FTP_password.Text = Profile._FTPdata.FTPpassword
        End If

        DeleteFiles.Checked = Profile._AdvanceOptions.DeleteFilesFromDestination
        DeleteFolders.Checked = Profile._AdvanceOptions.DeleteFoldersFromDestination
        Encription.Checked = Profile._AdvanceOptions.EncriptionEnabled
        OverwriteNewFilesInDestination.Checked = Profile._AdvanceOptions.OverWriteNewest
        AutomaticGetNewFiles.Checked = Profile._AdvanceOptions.AutomaticGetNewFiles
        TimeMachineBackup.Checked = Profile._AdvanceOptions.TimeMachineEnabled
        ' Clamps the stored count into the control's range, because setting Value outside Minimum
        ' to Maximum throws. With a range of 1 to 10, a stored 0 shows as 1.
        TimeMachineVersions.Value = Math.Max(TimeMachineVersions.Minimum, Math.Min(TimeMachineVersions.Maximum, Profile._AdvanceOptions.TimeMachineVersions))
        FilterList.Text = Profile._AdvanceOptions.GetAllFilterInOneLineString
        EnableFilters.Checked = Not Profile._AdvanceOptions.IsFilterDefaultOne
        EveryThingInsideList.Checked = Profile._AdvanceOptions.IncludeEverythingInsideTheList
        EveryThingButList.Checked = Not Profile._AdvanceOptions.IncludeEverythingInsideTheList
        USBdetected.Checked = Profile._AdvanceOptions.USBautoSyncAndBackupOnPlugIn

        ' Falls back to a message with the health flag when the countdown cannot be computed.
        Try
            Profile._Schedule.GetProfileCountDown()
            CurrentSchedule.Text = Profile._Schedule.ScheduleFormatted
        Catch ex As Exception
            CurrentSchedule.Text = "No valid schedule: " & Profile._Schedule.IsScheduleHealthy.ToString
        End Try
        ' Runs again even if no radio changed, so the tree still matches the loaded type when the
        ' type is the same as before.
        FixTypeOfBackupNodes()
    End Sub

    ''' <summary>
    ''' Copies the screen into BackupProfile, creating its schedule, FTP details and zip name when
    ''' the profile is new.
    ''' </summary>
    Public Sub GetAllInformationFromScreen()
        ' A new profile may lack a schedule or FTP details, and the With blocks below write into
        ' them.
        If BackupProfile._Schedule Is Nothing Then BackupProfile._Schedule = New Profiles.BackupProfileSchedule
        If BackupProfile._FTPdata Is Nothing Then BackupProfile._FTPdata = New ProfilesManagement.Enumerations.FTPdetails
        BackupProfile._ProfileName = ProfileName.Text
        BackupProfile._SourceFolder = SourceFolder.Text
        BackupProfile._DestinationFolder = DestinationFolder.Text
        BackupProfile._ZIPtargetFile = ZipFileName.Text
        ' The caption names the action offered, so "Disable Profile" means the profile is enabled.
        BackupProfile._ProfileEnabled = (EnableProfile.Text = "Disable Profile")

        With BackupProfile._Schedule
            ' Checks run in order and a later match wins. If LiveSync is checked with no direction
            ' button checked, TypeOfBackup keeps its previous value.
            If DirectCopy.Checked Then .TypeOfBackup = ProfilesManagement.Enumerations.BackUpType.DirectCopy
            If Zip.Checked Then .TypeOfBackup = ProfilesManagement.Enumerations.BackUpType.ZIP
            If FTP.Checked Then .TypeOfBackup = ProfilesManagement.Enumerations.BackUpType.FTP
            If LiveSync.Checked And BiDirectional.Checked Then .TypeOfBackup = ProfilesManagement.Enumerations.BackUpType.SyncBothWays
            If LiveSync.Checked And SourceOnly.Checked Then .TypeOfBackup = ProfilesManagement.Enumerations.BackUpType.SyncOnlySource
            If LiveSync.Checked And DestinationOnly.Checked Then .TypeOfBackup = ProfilesManagement.Enumerations.BackUpType.SyncOnlyDestination
            ' Daily stands when no frequency is picked, as for realtime sync, whose Schedule page
            ' is not shown.
            .Frequency = ProfilesManagement.Enumerations.BackUpFrequency.Daily
            If Weekly.Checked Then .Frequency = ProfilesManagement.Enumerations.BackUpFrequency.Weekly
            If Monthly.Checked Then .Frequency = ProfilesManagement.Enumerations.BackUpFrequency.Monthly
            If Yearly.Checked Then .Frequency = ProfilesManagement.Enumerations.BackUpFrequency.Yearly
            ' Val("5") becomes "05" and an empty minute becomes "00", so Hour "9", Min "5" and
            ' AmPm "PM" store "9:05 PM", which LoadProfile can parse back.
            .Time = Hour.Text & ":" & Val(Min.Text).ToString("00") & " " & AmPm.Text
            ' Blank text is skipped; text that is not an enum name makes Enum.Parse throw.
            If DayX.Text <> "" Then .DayOfTheWeek = CType([Enum].Parse(GetType(ProfilesManagement.Enumerations.Days), DayX.Text), ProfilesManagement.Enumerations.Days)
            .Repetitions = FreqX.Text
            If MonthX.Text <> "" Then .MonthName = CType([Enum].Parse(GetType(ProfilesManagement.Enumerations.Months), MonthX.Text), ProfilesManagement.Enumerations.Months)
        End With

        With BackupProfile._FTPdata
            .FTPaddress = FTP_url.Text
            .FTPport = FTP_port.Text
            .FTPuser = FTP_user.Text
            .FTPpassword = FTP_password.Text
        End With

        With BackupProfile._AdvanceOptions
            .DeleteFilesFromDestination = DeleteFiles.Checked
            .DeleteFoldersFromDestination = DeleteFolders.Checked
            .EncriptionEnabled = Encription.Checked
            .OverWriteNewest = OverwriteNewFilesInDestination.Checked
            .AutomaticGetNewFiles = AutomaticGetNewFiles.Checked
            .TimeMachineEnabled = TimeMachineBackup.Checked
            .TimeMachineVersions = CByte(TimeMachineVersions.Value)
            ' With filters off, or with a blank list, the catch-all pattern "*.*" is loaded.
            .LoadFilters(If(EnableFilters.Checked And FilterList.Text.Trim <> "", FilterList.Text, "*.*"))
            .IncludeEverythingInsideTheList = EveryThingInsideList.Checked
            .USBautoSyncAndBackupOnPlugIn = USBdetected.Checked
            ' Realtime sync does not run on the schedule, which Live mode tells the other parts.
            If LiveSync.Checked Then
                .BackUpMode = ProfilesManagement.Enumerations.BackUpMode.Live
            ' Leaving sync only moves a Live profile back to Incremental; any other mode already
            ' set stays.
            ElseIf .BackUpMode = ProfilesManagement.Enumerations.BackUpMode.Live Then
                .BackUpMode = ProfilesManagement.Enumerations.BackUpMode.Incremental
            End If
        End With
    End Sub

    Private Sub SetProfileEnabled(ByVal Enabled As Boolean)
        EnableProfile.Text = If(Enabled, "Disable Profile", "Enable Profile")
    End Sub

    Private Sub EnableProfile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EnableProfile.Click
        ' Flips the state, since the caption shows the opposite of the current state.
        SetProfileEnabled(EnableProfile.Text = "Enable Profile")
    End Sub

    ''' <summary>
    ''' Loads the chosen profile's settings and keeps the name being edited.
    ''' </summary>
    Private Sub ExistingProfiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ExistingProfiles.SelectedIndexChanged
        ' The chosen file acts as a template: all settings come from it, but the name box is
        ' restored afterwards.
        Dim NameBeingEdited As String = ProfileName.Text
        LoadProfile(New Profiles.BackupProfileExposed(ExistingProfiles.Text))
        ProfileName.Text = NameBeingEdited
    End Sub

#End Region

#Region "Pages and navigation"

    ''' <summary>
    ''' The side tree shows only the pages that the chosen type uses, after Type of Backup:
    ''' Schedule for every type but realtime sync, then Folder Syncronization for realtime sync,
    ''' File Zip Name for Zip and FTP Login Details for FTP.
    ''' </summary>
    Public Sub FixTypeOfBackupNodes()
        ' The order of Pages is the order the nodes appear after Type of Backup, since each insert
        ' index uses the node's position in this list.
        Dim Pages As New List(Of TreeNode)
        If Not LiveSync.Checked Then Pages.Add(ScheduleNode)
        If LiveSync.Checked Then Pages.Add(FolderSyncNode)
        If Zip.Checked Then Pages.Add(ZipNode)
        If FTP.Checked Then Pages.Add(FTPnode)
        For Each Node As TreeNode In {ScheduleNode, FolderSyncNode, ZipNode, FTPnode}
            ' A node that is not in a tree has no TreeView, so only attached nodes are removed.
            If Node.TreeView IsNot Nothing Then Node.Remove()
        Next
        For Each Node As TreeNode In Pages
            ' With the four removed, FileConfiguration is root 0 and TypeofBackup root 1. With Zip
            ' checked, Pages is Schedule then Zip, inserted at 2 and 3, ahead of
            ' FolderConfiguration and Status.
            TreeMenu.Nodes.Insert(TreeMenu.Nodes.IndexOfKey("TypeofBackup") + 1 + Pages.IndexOf(Node), Node)
        Next
        TreeMenu.ExpandAll()
        ' A selected node that was just detached has no TreeView, so selection falls back to the
        ' first page.
        If TreeMenu.SelectedNode Is Nothing OrElse TreeMenu.SelectedNode.TreeView Is Nothing Then TreeMenu.SelectedNode = TreeMenu.Nodes(0)
        ' ShowPage runs here too, so the step count and buttons update even when the selection did
        ' not change.
        ShowPage(TreeMenu.SelectedNode)
    End Sub

    Private Sub TypeOfBackup_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DirectCopy.CheckedChanged, Zip.CheckedChanged, FTP.CheckedChanged, LiveSync.CheckedChanged
        ' CheckedChanged fires for the button losing the check and for the one gaining it; only
        ' the gaining one rebuilds, so the tree is rebuilt once per switch.
        If CType(sender, RadioButton).Checked Then FixTypeOfBackupNodes()
    End Sub

    ''' <summary>
    ''' The shown pages in the order of the side tree, each parent before its children.
    ''' </summary>
    Private Function GetSteps() As List(Of TreeNode)
        ' Only one level of children is walked.
        Dim Steps As New List(Of TreeNode)
        For Each Node As TreeNode In TreeMenu.Nodes
            Steps.Add(Node)
            ' With Direct copy chosen the steps are File Configuration, Advance Configuration,
            ' Type of Backup, Schedule, Folder Configuration, Backup Filters and Status, seven in
            ' total.
            Steps.AddRange(Node.Nodes.Cast(Of TreeNode))
        Next
        Return Steps
    End Function

    Private Function GetPageOfNode(ByVal Node As TreeNode) As TabPage
        ' Any name not listed, including Status, maps to the Status tab.
        Select Case Node.Name
            Case "FileConfiguration" : Return FileConfiguration
            Case "AdvanceConfiguration" : Return AdvanceFileConfiguration
            Case "TypeofBackup" : Return TypeOfBackup
            Case "Schedule" : Return Schedule
            Case "FolderSyncronization" : Return FolderSync
            Case "FileZipName" : Return ZipSettings
            Case "FTPLoginDetails" : Return FTPSettings
            Case "FolderConfiguration" : Return FolderSetting
            Case "BackupFilters" : Return FileFilter
            Case Else : Return Status
        End Select
    End Function

    Private Sub ShowPage(ByVal Node As TreeNode)
        Dim Steps As List(Of TreeNode) = GetSteps()
        ' IndexOf gives -1 for a node not in the steps.
        _Navigation = CShort(Steps.IndexOf(Node))
        TabMenu.SelectedTab = GetPageOfNode(Node)
        MenuTitle.Text = Node.Text
        ' The label counts from 1. Index 3 of seven reads "Step 4 of 7".
        StepLabel.Text = "Step " & (_Navigation + 1) & " of " & Steps.Count
        NavPrev.Enabled = _Navigation > 0
        ' These limits keep NavNext and NavPrev from indexing outside the step list.
        NavNext.Enabled = _Navigation < Steps.Count - 1
    End Sub

    Private Sub TreeMenu_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreeMenu.AfterSelect
        ShowPage(e.Node)
    End Sub

    Private Sub NavNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NavNext.Click
        ' Setting SelectedNode raises AfterSelect, which calls ShowPage and updates _Navigation.
        TreeMenu.SelectedNode = GetSteps()(_Navigation + 1)
    End Sub

    Private Sub NavPrev_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NavPrev.Click
        ' Goes through AfterSelect the same way as NavNext.
        TreeMenu.SelectedNode = GetSteps()(_Navigation - 1)
    End Sub

#End Region

#Region "Options that govern other options"

    Private Sub BrowseSourceFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BrowseSourceFolder.Click
        ' Both Browse buttons share one dialog; Cancel leaves the box unchanged.
        If FolderBrowser.ShowDialog() = DialogResult.OK Then SourceFolder.Text = FolderBrowser.SelectedPath
    End Sub

    Private Sub BrowseDestinationFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BrowseDestinationFolder.Click
        If FolderBrowser.ShowDialog() = DialogResult.OK Then DestinationFolder.Text = FolderBrowser.SelectedPath
    End Sub

    ''' <summary>
    ''' Weekly uses the day, Monthly the day and its repetitions, Yearly these and the month.
    ''' </summary>
    Private Sub Frequency_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Daily.CheckedChanged, Weekly.CheckedChanged, Monthly.CheckedChanged, Yearly.CheckedChanged
        ' Daily turns off all three, since it needs no day, count or month.
        DayX.Enabled = Weekly.Checked Or Monthly.Checked Or Yearly.Checked
        FreqX.Visible = Monthly.Checked Or Yearly.Checked
        MonthX.Enabled = Yearly.Checked
    End Sub

    Private Sub EnableAdvanceOptions_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles EnableAdvanceOptions.CheckedChanged
        ' The group, its hint and its picture follow the same check box.
        GroupBox4.Enabled = EnableAdvanceOptions.Checked
        Hint2.Visible = EnableAdvanceOptions.Checked
        PictureBox3.Visible = EnableAdvanceOptions.Checked
    End Sub

    Private Sub EnableFilters_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles EnableFilters.CheckedChanged
        ' The filter group, its label and its picture are shown only while filters are on.
        GroupBox12.Enabled = EnableFilters.Checked
        Label20.Visible = EnableFilters.Checked
        PictureBox17.Visible = EnableFilters.Checked
    End Sub

    Private Sub TimeMachineBackup_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TimeMachineBackup.CheckedChanged
        ' The version count and its picture show only while Time Machine backup is checked.
        TimeMachineVersions.Visible = TimeMachineBackup.Checked
        PictureBox7.Visible = TimeMachineBackup.Checked
        PictureBox7.Enabled = TimeMachineBackup.Checked
    End Sub

#End Region

End Class
