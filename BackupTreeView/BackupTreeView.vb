' Wraps a WinForms TreeView in a user control that shows backup profiles grouped by one of four
' display modes, and turns mouse and context-menu actions into events for the host to handle.
' Trees come from a BackupTree object and are replaced wholesale whenever DisplayType is set.
' RefreshTree, SetBackupProfileDatabase, ActiveRunningProfile and the sort menu items all go
' through that setter. The current mode, profile collection, running profile and advanced flag are
' kept in Subs. The collapse state of the Dormant and Broken groups is kept in this control and
' reapplied after each rebuild. A right-click on a node whose text contains .bak selects it, so
' the menu handlers can read the profile name from SelectedNode.
Imports System.Windows.Forms

Public Class BackupTreeView
#Region " BackupTreeView Events "
    Public Event ProfileToDeleted(ByVal ProfileName As String)
    ''' <summary>
    ''' The payload is not a single name: BackupTree_AfterLabelEdit sends the new label and the old
    ''' text joined by a tilde, e.g. "new.bak~old.bak".
    ''' </summary>
    Public Event ProfileToRenamed(ByVal ProfileName As String)
    Public Event ProfileToEdit(ByVal ProfileName As String)
    Public Event ProfileToEnableDisable(ByVal ProfileName As String)
    Public Event ProfileToAddNew()
    Public Event ProfileHealth(ByVal ProfileName As String)
    Public Event ProfileToRun(ByVal ProfileName As String)
    Public Event ProfileDisplayChanged(ByVal DisplayMode As DisplayMode)
    Public Event ProfileToRestore(ByVal ProfileName As String)

    Public Event ProfileClicked(ByVal ProfileSelected As String)
    Public Event ReloadProfilesFromDisk()

    Public Event BackupEventAlert(ByVal Message As String, ByVal ErrorType As ProfilesManagement.Enumerations.LogType)

#End Region
#Region "Class Level Variables"

    ''' <summary>
    ''' Remembers whether the "Dormant Profiles" group was last collapsed. NodeExpanded and
    ''' NodeCollapsed keep it current, and the DisplayType setter reapplies it after a rebuild in
    ''' EnableDisable mode only.
    ''' </summary>
    Private _ColapseDisabledProfiles As Boolean = True
    ''' <summary>
    ''' Same as above for the "Broken Profiles" group; it has no public property, so only user
    ''' expand and collapse actions change it.
    ''' </summary>
    Private _ColapseBrokenProfiles As Boolean = False

#End Region
#Region "BackupTreeView Functions I.E. On Load"

    Public Sub New()
        InitializeComponent()
        Me.BackupTree.Dock = DockStyle.Fill
        ' Every node shares this selected image unless its own SelectedImageIndex is changed,
        ' which BackupTree_MouseDown does for any node it lands on.
        Me.BackupTree.SelectedImageIndex = ProfilesManagement.Enumerations.ProfileIcons.Profiles
        Me.BackupTree.SelectedImageKey = Nothing
        Me.BackupTree.ShowNodeToolTips = True
    End Sub

    Public Sub BackupTreeView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The first tree is built here directly in EnableDisable mode rather than through
        ' DisplayType. ProfileDisplayChanged is not raised, Subs._DisplayType is not written, and
        ' the collapse flags are not applied, because ExpandAll opens every group.
        Dim tree As New BackupTree
        Me.BackupTree.Nodes.Add(tree.getTreeEnableDisable)
        Me.BackupTree.ExpandAll()
        ' ProfileIcons follow the key order set in the designer's image list (RunProfile is
        ' hand_point.png, Restore is restore.png). Reordering that list changes the icons.
        Me.RunToolStripMenuItem.Image = Me.BackupTreeIcons.Images(ProfilesManagement.Enumerations.ProfileIcons.RunProfile)
        Me.EditToolStripMenuItem.Image = Me.BackupTreeIcons.Images(ProfilesManagement.Enumerations.ProfileIcons.EditProfile)
        Me.EnableDisableToolStripMenuItem.Image = Me.BackupTreeIcons.Images(ProfilesManagement.Enumerations.ProfileIcons.EnableProfile)
        Me.RenameToolStripMenuItem.Image = Me.BackupTreeIcons.Images(ProfilesManagement.Enumerations.ProfileIcons.RenameProfile)
        Me.ProfileHealthToolStripMenuItem.Image = Me.BackupTreeIcons.Images(ProfilesManagement.Enumerations.ProfileIcons.HealthProfile)
        Me.RestoreBackupToolStripMenuItem.Image = Me.BackupTreeIcons.Images(ProfilesManagement.Enumerations.ProfileIcons.Restore)

        Me.AddNewProfileToolStripMenuItem.Image = Me.BackupTreeIcons.Images(ProfilesManagement.Enumerations.ProfileIcons.RunProfile)
        Me.SortByEncryptionToolStripMenuItem.Image = Me.BackupTreeIcons.Images(ProfilesManagement.Enumerations.ProfileIcons.Active)
        Me.SortByFrequencyToolStripMenuItem.Image = Me.BackupTreeIcons.Images(ProfilesManagement.Enumerations.ProfileIcons.YearMonthDay)
        Me.SortByEncryptionToolStripMenuItem.Image = Me.BackupTreeIcons.Images(ProfilesManagement.Enumerations.ProfileIcons.Encripted)
        Me.SortByTypeToolStripMenuItem.Image = Me.BackupTreeIcons.Images(ProfilesManagement.Enumerations.ProfileIcons.TimedProfile)
        Me.SortByStatusToolStripMenuItem.Image = Me.BackupTreeIcons.Images(ProfilesManagement.Enumerations.ProfileIcons.Active)
        Me.ReloadProfilesToolStripMenuItem.Image = Me.BackupTreeIcons.Images(ProfilesManagement.Enumerations.ProfileIcons.Reload)
    End Sub

#End Region
#Region "Backup Tree View Properties"
    Public Enum DisplayMode
        EnableDisable = 1
        YearMonthDay = 2
        ScheduleLive = 3
        Encripted = 4
    End Enum

    ''' <summary>
    ''' Only toggles the label; ShowInformationToolStripMenuItem_Click changes both this label and
    ''' the icon together.
    ''' </summary>
    Public Property DisplayInformation() As Boolean
        Get
            Return Information.Visible
        End Get

        Set(ByVal value As Boolean)
            Information.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Reading returns the mode stored in Subs, which the setter updates last; a
    ''' ProfileDisplayChanged handler that reads DisplayType therefore still sees the previous mode.
    ''' </summary>
    Public Property DisplayType() As DisplayMode
        Get
            Return Subs._DisplayType
        End Get

        Set(ByVal value As DisplayMode)
            ' Each set discards the whole tree and builds a new root for the requested mode. The
            ' value must be one of the four modes; otherwise no root is added and Nodes(0) on the
            ' expand step throws outside the Try.
            Me.BackupTree.Nodes.Clear()
            Dim tree As New BackupTree
            Select Case value
                Case BackupTreeView.DisplayMode.EnableDisable
                    Me.BackupTree.Nodes.Add(tree.getTreeEnableDisable)
                    RaiseEvent ProfileDisplayChanged(DisplayMode.EnableDisable)
                Case BackupTreeView.DisplayMode.Encripted
                    Me.BackupTree.Nodes.Add(tree.getTreeByEncriptedOrNot)
                    RaiseEvent ProfileDisplayChanged(DisplayMode.Encripted)
                Case BackupTreeView.DisplayMode.ScheduleLive
                    Me.BackupTree.Nodes.Add(tree.getTreeByScheduleOrLive())
                    RaiseEvent ProfileDisplayChanged(DisplayMode.ScheduleLive)
                Case BackupTreeView.DisplayMode.YearMonthDay
                    Me.BackupTree.Nodes.Add(tree.getTreeByYearMonthDay)
                    RaiseEvent ProfileDisplayChanged(DisplayMode.YearMonthDay)
            End Select

            Me.BackupTree.Nodes(0).Expand()
            ' The expand steps assume the root has at least four child groups, with the dormant
            ' group at index 1 and the broken group at index 2. If a group is missing, the
            ' exception is swallowed, the remaining steps are skipped, and the mode is still
            ' stored.
            Try

                Me.BackupTree.Nodes(0).Nodes(0).Expand()

                If value = DisplayMode.EnableDisable Then
                    ' Collapse and Expand raise AfterCollapse and AfterExpand, so NodeCollapsed
                    ' and NodeExpanded rewrite the flag with the value just applied, and the state
                    ' survives the rebuild.
                    If _ColapseDisabledProfiles Then
                        Me.BackupTree.Nodes(0).Nodes(1).Collapse()
                    Else
                        Me.BackupTree.Nodes(0).Nodes(1).Expand()
                    End If
                Else
                    Me.BackupTree.Nodes(0).Nodes(1).Expand()
                End If

                If value = DisplayMode.EnableDisable Then
                    If _ColapseBrokenProfiles Then
                        Me.BackupTree.Nodes(0).Nodes(2).Collapse()
                    Else
                        Me.BackupTree.Nodes(0).Nodes(2).Expand()
                    End If
                Else
                    Me.BackupTree.Nodes(0).Nodes(2).Expand()
                End If

                Me.BackupTree.Nodes(0).Nodes(3).Expand()
            Catch exc As Exception
            End Try
            Subs._DisplayType = value
        End Set
    End Property

    Public Property DisplayIcon() As Boolean
        Get
            Return InformationIcon.Visible
        End Get

        Set(ByVal value As Boolean)
            InformationIcon.Visible = value
        End Set
    End Property

    Public Property DisplayIconType() As ProfilesManagement.Enumerations.ProfileIcons
        Get
            Return Subs._InformationIconType
        End Get

        Set(ByVal value As ProfilesManagement.Enumerations.ProfileIcons)
            Subs._InformationIconType = value
            ' The enum value is used directly as an index into BackupTreeIcons, so the enum order
            ' must match the image list order.
            Me.InformationIcon.Image = Me.BackupTreeIcons.Images(value)
        End Set
    End Property

    Public Property DisplayAdvance() As Boolean
        Get
            Return Subs._DisplayAdvance
        End Get
        Set(ByVal value As Boolean)
            ' Only stores the flag; the tree reflects it on the next rebuild, as
            ' ShowBasicTreeToolStripMenuItem_Click does by calling RefreshTree.
            Subs._DisplayAdvance = value
        End Set
    End Property

    Public WriteOnly Property SetBackupProfileDatabase() As ProfilesManagement.Profiles.BackupProfileItems
        Set(ByVal value As ProfilesManagement.Profiles.BackupProfileItems)
            ' The new collection is stored before the rebuild so the tree is regenerated in the
            ' current mode from the new data.
            Subs._BackupProfiles = value
            DisplayType = Subs._DisplayType
        End Set
    End Property

#End Region
#Region "BackupTree Functions"

    Public Sub RefreshTree()
        DisplayType = Subs._DisplayType
    End Sub

    Public WriteOnly Property ActiveRunningProfile() As String
        Set(ByVal value As String)
            ' Stored before RefreshTree so the rebuilt tree is made after the running profile
            ' changes.
            Subs._RunningBackupProfile = value
            RefreshTree()
        End Set
    End Property

    Public Property ColapseDisabledProfiles() As Boolean
        Get
            Return _ColapseDisabledProfiles
        End Get
        Set(ByVal value As Boolean)
            ' Takes effect at the next rebuild in EnableDisable mode; the current tree is not
            ' touched.
            _ColapseDisabledProfiles = value
        End Set
    End Property

    Public ReadOnly Property SelectedProfile() As String
        Get
            ' Checks that ".bak" is the last four characters. For "daily.bak", LastIndexOf is 5
            ' and Length - 4 is 5, so the name is returned; for a group such as "Dormant Profiles"
            ' LastIndexOf is -1 and "" is returned.
            If (Me.BackupTree.SelectedNode.Text.ToLower.LastIndexOf(".bak") = (Me.BackupTree.SelectedNode.Text.Length - 4)) Then
                Return Me.BackupTree.SelectedNode.Text
            Else
                Return ""
            End If
        End Get
    End Property

#End Region
#Region "Treeview Events - Mouse, Drop etc"

    Private Sub BackupTree_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BackupTree.MouseDown
        Dim node As TreeNode = Me.BackupTree.GetNodeAt(e.X, e.Y)

        If Not node Is Nothing Then
            ' Makes the clicked node keep its own icon when selected instead of the shared
            ' selected image set in the constructor.
            node.SelectedImageIndex = node.ImageIndex
        End If
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Cleared first so a right-click on empty space or a group leaves no profile selected
            ' for the profile menu handlers.
            Me.BackupTree.SelectedNode = Nothing
            ' A node counts as a profile here if ".bak" appears anywhere in its text.
            ' ProfileClicked_Click instead requires the text to end with ".bak".
            If node Is Nothing OrElse node.Text.ToLower.IndexOf(".bak") = -1 Then
                Me.BackupTree.ContextMenuStrip = Me.BackupTreeMenuTwo
            Else
                Me.BackupTree.ContextMenuStrip = Me.BackupTreeMenu
                Me.RunToolStripMenuItem.Text = "Run: " + node.Text
                Me.BackupTree.SelectedNode = node

                ' The menu label and icon show the action that will happen, so an enabled profile
                ' is offered "Disable".
                If Subs._BackupProfiles.GetProfile(node.Text)._ProfileEnabled Then
                    Me.EnableDisableToolStripMenuItem.Text = "Disable"
                    Me.EnableDisableToolStripMenuItem.Image = Me.BackupTreeIcons.Images(ProfilesManagement.Enumerations.ProfileIcons.DisableProfile)
                Else
                    Me.EnableDisableToolStripMenuItem.Text = "Enable"
                    Me.EnableDisableToolStripMenuItem.Image = Me.BackupTreeIcons.Images(ProfilesManagement.Enumerations.ProfileIcons.EnableProfile)
                End If

                ' Restore is offered only when the name of the profile's backup type does not
                ' contain "Sync".
                Me.RestoreBackupToolStripMenuItem.Enabled = Not Subs._BackupProfiles.GetProfile(node.Text)._Schedule.TypeOfBackup.ToString.Contains("Sync")

            End If
        End If
    End Sub

    Private Sub NodeExpanded(ByVal Sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles BackupTree.AfterExpand
        ' State is tracked by group caption, so it carries over to the freshly built nodes after
        ' each rebuild, as long as BackupTree keeps these captions.
        Select Case e.Node.Text
            Case "Dormant Profiles"
                _ColapseDisabledProfiles = False
            Case "Broken Profiles"
                _ColapseBrokenProfiles = False
        End Select
    End Sub

    Private Sub NodeCollapsed(ByVal Sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles BackupTree.AfterCollapse
        Select Case e.Node.Text
            Case "Dormant Profiles"
                _ColapseDisabledProfiles = True
            Case "Broken Profiles"
                _ColapseBrokenProfiles = True
        End Select
    End Sub

    Private Sub ProfileClicked_Click(ByVal Sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles BackupTree.NodeMouseClick
        If e.Node.Text.ToLower.EndsWith(".bak") Then
            ' Hosts receive the profile name, or an empty string for groups and other nodes, so
            ' they can clear any profile-specific display.
            RaiseEvent ProfileClicked(e.Node.Text)
        Else
            RaiseEvent ProfileClicked("") 'nothings selected
        End If
    End Sub

    Private Sub BackupTree_NodeMouseHover(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseHoverEventArgs) Handles BackupTree.NodeMouseHover
        ' The label is filled only for profile nodes, and only while Show Information is checked;
        ' otherwise its previous text stays.
        Me.BackupTree.SuspendLayout()
        If Not e.Node Is Nothing Then
            If e.Node.Text.ToLower.IndexOf(".bak") > -1 And Me.ShowInformationToolStripMenuItem.Checked Then
                Me.Information.Text = ""
                Dim spc As String = ""

                If DisplayIcon Then
                    ' Lines are indented by eight spaces only while the information icon is
                    ' visible.
                    spc = "        "
                Else
                    spc = ""
                End If

                Dim Profile As ProfilesManagement.Profiles.BackupProfileExposed = Subs._BackupProfiles.GetProfile(e.Node.Text)
                If Profile._ProfileOK Then
                    ' Source and destination are each cut with getLine to what fits on one line of
                    ' the label, then shown on two lines.
                    Me.Information.Text = getLine(spc + "Source: " + Profile._SourceFolder) + vbCrLf + getLine(spc + "Destination: " + Profile._DestinationFolder)
                    Me.InformationIcon.Image = Me.BackupTreeIcons.Images(ProfilesManagement.Enumerations.ProfileIcons.Profile_OK)
                Else
                    Me.Information.Text = spc + "Health Problem: " + Profile.GetProfileProblem.ToString
                    If Profile.GetProfileProblem = ProfilesManagement.Enumerations.ProfileHealth.ProfileDateTimeConflict Then
                        ' Takes the part after the first "|", trims it, and keeps the part after
                        ' its first ":". For example, "A|B:C" gives "C". The value needs at least
                        ' one of each separator, or the index of 1 throws.
                        Me.Information.Text = Me.Information.Text + vbCrLf + spc + "With Profile: " + Profile._ProfileTimeConflict.Split("|"c)(1).Trim.Split(":"c)(1)
                    End If
                    Me.InformationIcon.Image = Me.BackupTreeIcons.Images(ProfilesManagement.Enumerations.ProfileIcons.Profile_Broken)
                End If
            End If
            Me.Information.Refresh()
        End If
        Me.BackupTree.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Measures Message unwrapped within the Information label's display area and shortens it to
    ''' fit. If 40 of 60 characters fit, it returns the first 37 characters plus "...", 40
    ''' characters in total, matching the fitted width.
    ''' </summary>
    Private Function getLine(ByVal Message As String) As String
        Dim charactersFitted As Integer
        Dim linesFilled As Integer
        Dim Temp As String = ""
        Using g As Graphics = Me.Information.CreateGraphics()
            Dim stringFormat As StringFormat = New StringFormat(StringFormatFlags.NoWrap)
            stringFormat.LineAlignment = StringAlignment.Center
            stringFormat.Alignment = StringAlignment.Near
            stringFormat.Trimming = StringTrimming.EllipsisCharacter

            g.MeasureString(Message, Me.Information.Font, Me.Information.DisplayRectangle.Size, stringFormat, charactersFitted, linesFilled)
        End Using
        If (charactersFitted < Message.Length) Then
            ' Three fitted characters are given up so the ellipsis occupies their space.
            Temp = Message.Substring(0, charactersFitted - 3) + "..."
        Else
            Temp = Message
        End If
        Return Temp
    End Function

#End Region
#Region "Treeview drop down item events"

    Private Sub RenameToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RenameToolStripMenuItem.Click
        ' Root nodes cannot be renamed. SelectedNode is normally the profile chosen by the last
        ' right-click in BackupTree_MouseDown.
        If Not Me.BackupTree.SelectedNode Is Nothing AndAlso Not Me.BackupTree.SelectedNode.Parent Is Nothing Then
            ' LabelEdit is switched on only here and is not switched off again after editing.
            Me.BackupTree.LabelEdit = True
            If Not Me.BackupTree.SelectedNode.IsEditing Then
                Me.BackupTree.SelectedNode.BeginEdit()
            End If
        Else
            MessageBox.Show("No tree node selected or selected node is a root node." + Chr(13) + _
                            "Editing of root nodes is not allowed.", "Invalid selection")
        End If
    End Sub

    Private Sub BackupTree_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles BackupTree.AfterLabelEdit
        ' Label is Nothing when the edit ends without a change or is cancelled, in which case
        ' nothing is raised.
        If e.Label Is Nothing = False Then
            If e.Label.Length > 0 Then
                ' The edit is not cancelled, so the node keeps the new text; the host must perform
                ' the actual rename using the "new~old" string.
                RaiseEvent ProfileToRenamed(e.Label + "~" + e.Node.Text)
            Else
                e.CancelEdit = True
                MessageBox.Show("Invalid tree node label." + Chr(13) + "The label cannot be blank", _
                                "Node Label Edit")
                ' Re-opens the editor so the user can type a name after the blank one is rejected.
                e.Node.BeginEdit()
            End If
        End If
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        If Not Me.BackupTree.SelectedNode Is Nothing AndAlso Not Me.BackupTree.SelectedNode.Parent Is Nothing Then
            Dim Answer As MsgBoxResult = MsgBox("Are you sure you want to delet the Profile:  " + Me.BackupTree.SelectedNode.Text + "?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "Delete Profile")
            If Answer = MsgBoxResult.Yes Then
                ' Raised before Remove so the name is read while the node is still in the tree;
                ' the host is told of the deletion, but the node is removed here regardless.
                RaiseEvent ProfileToDeleted(Me.BackupTree.SelectedNode.Text)
                Me.BackupTree.SelectedNode.Remove()
                Me.BackupTree.SelectedNode = Nothing
            End If
        End If
    End Sub

    Private Sub ShowInformationToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowInformationToolStripMenuItem.Click
        ' The checked state drives both controls and is also read by BackupTree_NodeMouseHover to
        ' decide whether to update the label.
        ShowInformationToolStripMenuItem.Checked = Not ShowInformationToolStripMenuItem.Checked
        Me.Information.Visible = ShowInformationToolStripMenuItem.Checked
        Me.InformationIcon.Visible = ShowInformationToolStripMenuItem.Checked
    End Sub

    Private Sub AddNewProfileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddNewProfileToolStripMenuItem.Click
        RaiseEvent ProfileToAddNew()
    End Sub

#End Region
#Region "Tree node drop down menu clicks"

    ''' <summary>
    ''' SelectedNode is the profile that was right-clicked, set in BackupTree_MouseDown.
    ''' </summary>
    Private Sub RunToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RunToolStripMenuItem.Click
        RaiseEvent ProfileToRun(Me.BackupTree.SelectedNode.Text)
    End Sub

    Private Sub EditToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click
        RaiseEvent ProfileToEdit(Me.BackupTree.SelectedNode.Text)
    End Sub

    Private Sub EnableDisableToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnableDisableToolStripMenuItem.Click
        RaiseEvent ProfileToEnableDisable(Me.BackupTree.SelectedNode.Text)
    End Sub

    Private Sub ProfileHealthToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProfileHealthToolStripMenuItem.Click
        RaiseEvent ProfileHealth(Me.BackupTree.SelectedNode.Text)
    End Sub

    Private Sub ReloadProfilesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReloadProfilesToolStripMenuItem.Click
        RaiseEvent ReloadProfilesFromDisk()
    End Sub

    Private Sub RestoreBackupToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RestoreBackupToolStripMenuItem.Click
        RaiseEvent ProfileToRestore(Me.BackupTree.SelectedNode.Text)
    End Sub

    Private Sub OpenLogFile(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BackupTree.DoubleClick
        ' The node under the pointer is used, not SelectedNode, so a double-click works without a
        ' prior right-click.
        Dim selectedNode As TreeNode = Me.BackupTree.GetNodeAt(e.X, e.Y)
        If selectedNode Is Nothing Then
            Return
        End If
        If selectedNode.Text.ToLower.IndexOf(".bak") > -1 Then
            ' Profiles open for editing; any other node text is treated as a file name under the
            ' Backups folder next to the executable and opened with
            ' ProfilesManagement.Desktop.Open, and any failure is ignored.
            RaiseEvent ProfileToEdit(selectedNode.Text)
        Else
            Try
                ProfilesManagement.Desktop.Open(Application.StartupPath + "\Backups\" + selectedNode.Text)
            Catch exc As Exception
            End Try
        End If
    End Sub


#End Region
#Region "Tree Menu 2 Sort By events"

    Private Sub SortByFrequencyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortByFrequencyToolStripMenuItem.Click
        ' Each sort item goes through DisplayType so the tree is rebuilt, ProfileDisplayChanged is
        ' raised, and the mode is remembered for later refreshes.
        DisplayType = DisplayMode.YearMonthDay
    End Sub

    Private Sub SortByTypeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortByTypeToolStripMenuItem.Click
        DisplayType = DisplayMode.ScheduleLive
    End Sub

    Private Sub SortByEncryptionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortByEncryptionToolStripMenuItem.Click
        DisplayType = DisplayMode.Encripted
    End Sub

    Private Sub SortByStatusToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortByStatusToolStripMenuItem.Click
        DisplayType = DisplayMode.EnableDisable
    End Sub

    Private Sub ShowBasicTreeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowBasicTreeToolStripMenuItem.Click
        ' The menu text names the action to take next: while it reads "Show Basic Tree" the
        ' advanced view is on, so clicking turns it off and relabels the item for switching back.
        If Me.ShowBasicTreeToolStripMenuItem.Text = "Show Basic Tree" Then
            Me.ShowBasicTreeToolStripMenuItem.Text = "Show Advance Tree"
            Subs._DisplayAdvance = False
            Me.ShowBasicTreeToolStripMenuItem.Checked = False
        Else
            Me.ShowBasicTreeToolStripMenuItem.Text = "Show Basic Tree"
            Subs._DisplayAdvance = True
            Me.ShowBasicTreeToolStripMenuItem.Checked = True
        End If
        ' Rebuilds in the current mode so the changed advanced flag in Subs takes effect.
        RefreshTree()
    End Sub

#End Region
End Class
