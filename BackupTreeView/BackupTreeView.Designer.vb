<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BackupTreeView
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BackupTreeView))
        Me.BackupTreeIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.BackupTreeMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RunToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestoreBackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnableDisableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.RenameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ProfileHealthToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackupTreeMenuTwo = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddNewProfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SortByStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SortByFrequencyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SortByTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SortByEncryptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowBasicTreeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReloadProfilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.BackupTree = New System.Windows.Forms.TreeView()
        Me.InformationIcon = New System.Windows.Forms.PictureBox()
        Me.Information = New System.Windows.Forms.TextBox()
        Me.BackupTreeMenu.SuspendLayout()
        Me.BackupTreeMenuTwo.SuspendLayout()
        CType(Me.InformationIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BackupTreeIcons
        '
        Me.BackupTreeIcons.ImageStream = CType(resources.GetObject("BackupTreeIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.BackupTreeIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.BackupTreeIcons.Images.SetKeyName(0, "Profiles.png")
        Me.BackupTreeIcons.Images.SetKeyName(1, "Active.png")
        Me.BackupTreeIcons.Images.SetKeyName(2, "NotActive.png")
        Me.BackupTreeIcons.Images.SetKeyName(3, "Broken.png")
        Me.BackupTreeIcons.Images.SetKeyName(4, "Scann.png")
        Me.BackupTreeIcons.Images.SetKeyName(5, "LogFile.png")
        Me.BackupTreeIcons.Images.SetKeyName(6, "Timed.png")
        Me.BackupTreeIcons.Images.SetKeyName(7, "Live.png")
        Me.BackupTreeIcons.Images.SetKeyName(8, "MonthDay.png")
        Me.BackupTreeIcons.Images.SetKeyName(9, "Encripted.png")
        Me.BackupTreeIcons.Images.SetKeyName(10, "Profile_OK.png")
        Me.BackupTreeIcons.Images.SetKeyName(11, "Profile_Disabled.png")
        Me.BackupTreeIcons.Images.SetKeyName(12, "Profile_Broken.png")
        Me.BackupTreeIcons.Images.SetKeyName(13, "hand_point.png")
        Me.BackupTreeIcons.Images.SetKeyName(14, "pencil_go.png")
        Me.BackupTreeIcons.Images.SetKeyName(15, "lightbulb.png")
        Me.BackupTreeIcons.Images.SetKeyName(16, "lightbulb_off.png")
        Me.BackupTreeIcons.Images.SetKeyName(17, "textfield_rename.png")
        Me.BackupTreeIcons.Images.SetKeyName(18, "health.png")
        Me.BackupTreeIcons.Images.SetKeyName(19, "reload.png")
        Me.BackupTreeIcons.Images.SetKeyName(20, "delete.png")
        Me.BackupTreeIcons.Images.SetKeyName(21, "restore.png")
        '
        'BackupTreeMenu
        '
        Me.BackupTreeMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RunToolStripMenuItem, Me.RestoreBackupToolStripMenuItem, Me.ToolStripMenuItem6, Me.EditToolStripMenuItem, Me.EnableDisableToolStripMenuItem, Me.ToolStripMenuItem1, Me.RenameToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.ToolStripMenuItem2, Me.ProfileHealthToolStripMenuItem})
        Me.BackupTreeMenu.Name = "BackupTreeMenu"
        Me.BackupTreeMenu.Size = New System.Drawing.Size(159, 176)
        '
        'RunToolStripMenuItem
        '
        Me.RunToolStripMenuItem.Name = "RunToolStripMenuItem"
        Me.RunToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.RunToolStripMenuItem.Text = "Run:"
        '
        'RestoreBackupToolStripMenuItem
        '
        Me.RestoreBackupToolStripMenuItem.Name = "RestoreBackupToolStripMenuItem"
        Me.RestoreBackupToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.RestoreBackupToolStripMenuItem.Text = "Restore Backup"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(155, 6)
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'EnableDisableToolStripMenuItem
        '
        Me.EnableDisableToolStripMenuItem.Name = "EnableDisableToolStripMenuItem"
        Me.EnableDisableToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.EnableDisableToolStripMenuItem.Text = "Enable / Disable"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(155, 6)
        '
        'RenameToolStripMenuItem
        '
        Me.RenameToolStripMenuItem.Name = "RenameToolStripMenuItem"
        Me.RenameToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.RenameToolStripMenuItem.Text = "Rename"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(155, 6)
        '
        'ProfileHealthToolStripMenuItem
        '
        Me.ProfileHealthToolStripMenuItem.Name = "ProfileHealthToolStripMenuItem"
        Me.ProfileHealthToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.ProfileHealthToolStripMenuItem.Text = "Profile Health"
        '
        'BackupTreeMenuTwo
        '
        Me.BackupTreeMenuTwo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddNewProfileToolStripMenuItem, Me.ToolStripMenuItem3, Me.SortByStatusToolStripMenuItem, Me.SortByFrequencyToolStripMenuItem, Me.SortByTypeToolStripMenuItem, Me.SortByEncryptionToolStripMenuItem, Me.ToolStripMenuItem4, Me.ShowInformationToolStripMenuItem, Me.ShowBasicTreeToolStripMenuItem, Me.ToolStripMenuItem5, Me.ReloadProfilesToolStripMenuItem})
        Me.BackupTreeMenuTwo.Name = "BackupTreeMenuTwo"
        Me.BackupTreeMenuTwo.Size = New System.Drawing.Size(172, 220)
        '
        'AddNewProfileToolStripMenuItem
        '
        Me.AddNewProfileToolStripMenuItem.Name = "AddNewProfileToolStripMenuItem"
        Me.AddNewProfileToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.AddNewProfileToolStripMenuItem.Text = "Add new Profile"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(175, 6)
        '
        'SortByStatusToolStripMenuItem
        '
        Me.SortByStatusToolStripMenuItem.Name = "SortByStatusToolStripMenuItem"
        Me.SortByStatusToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.SortByStatusToolStripMenuItem.Text = "Sort by Status"
        '
        'SortByFrequencyToolStripMenuItem
        '
        Me.SortByFrequencyToolStripMenuItem.Name = "SortByFrequencyToolStripMenuItem"
        Me.SortByFrequencyToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.SortByFrequencyToolStripMenuItem.Text = "Sort by Frequency"
        '
        'SortByTypeToolStripMenuItem
        '
        Me.SortByTypeToolStripMenuItem.Name = "SortByTypeToolStripMenuItem"
        Me.SortByTypeToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.SortByTypeToolStripMenuItem.Text = "Sort by Type"
        '
        'SortByEncryptionToolStripMenuItem
        '
        Me.SortByEncryptionToolStripMenuItem.Name = "SortByEncryptionToolStripMenuItem"
        Me.SortByEncryptionToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.SortByEncryptionToolStripMenuItem.Text = "Sort by Encryption"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(175, 6)
        '
        'ShowInformationToolStripMenuItem
        '
        Me.ShowInformationToolStripMenuItem.Checked = True
        Me.ShowInformationToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ShowInformationToolStripMenuItem.Name = "ShowInformationToolStripMenuItem"
        Me.ShowInformationToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.ShowInformationToolStripMenuItem.Text = "Show Information"
        '
        'ShowBasicTreeToolStripMenuItem
        '
        Me.ShowBasicTreeToolStripMenuItem.Checked = True
        Me.ShowBasicTreeToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ShowBasicTreeToolStripMenuItem.Name = "ShowBasicTreeToolStripMenuItem"
        Me.ShowBasicTreeToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.ShowBasicTreeToolStripMenuItem.Text = "Show Basic Tree"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(175, 6)
        '
        'ReloadProfilesToolStripMenuItem
        '
        Me.ReloadProfilesToolStripMenuItem.Name = "ReloadProfilesToolStripMenuItem"
        Me.ReloadProfilesToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.ReloadProfilesToolStripMenuItem.Text = "Reload Profiles"
        '
        'ToolTip
        '
        Me.ToolTip.AutoPopDelay = 3000
        Me.ToolTip.InitialDelay = 500
        Me.ToolTip.IsBalloon = True
        Me.ToolTip.ReshowDelay = 100
        Me.ToolTip.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'BackupTree
        '
        Me.BackupTree.ContextMenuStrip = Me.BackupTreeMenu
        Me.BackupTree.ImageIndex = 0
        Me.BackupTree.ImageList = Me.BackupTreeIcons
        Me.BackupTree.Location = New System.Drawing.Point(0, 0)
        Me.BackupTree.Name = "BackupTree"
        Me.BackupTree.SelectedImageIndex = 0
        Me.BackupTree.Size = New System.Drawing.Size(144, 150)
        Me.BackupTree.TabIndex = 5
        '
        'InformationIcon
        '
        Me.InformationIcon.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.InformationIcon.BackColor = System.Drawing.SystemColors.Control
        Me.InformationIcon.Location = New System.Drawing.Point(2, 170)
        Me.InformationIcon.MaximumSize = New System.Drawing.Size(16, 16)
        Me.InformationIcon.MinimumSize = New System.Drawing.Size(16, 16)
        Me.InformationIcon.Name = "InformationIcon"
        Me.InformationIcon.Size = New System.Drawing.Size(16, 16)
        Me.InformationIcon.TabIndex = 6
        Me.InformationIcon.TabStop = False
        '
        'Information
        '
        Me.Information.BackColor = System.Drawing.SystemColors.Control
        Me.Information.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Information.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Information.Location = New System.Drawing.Point(0, 168)
        Me.Information.Multiline = True
        Me.Information.Name = "Information"
        Me.Information.Size = New System.Drawing.Size(167, 30)
        Me.Information.TabIndex = 7
        Me.Information.Text = "          Hover over the profiles"
        '
        'BackupTreeView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.InformationIcon)
        Me.Controls.Add(Me.BackupTree)
        Me.Controls.Add(Me.Information)
        Me.Name = "BackupTreeView"
        Me.Size = New System.Drawing.Size(167, 198)
        Me.BackupTreeMenu.ResumeLayout(False)
        Me.BackupTreeMenuTwo.ResumeLayout(False)
        CType(Me.InformationIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BackupTreeIcons As System.Windows.Forms.ImageList
    Friend WithEvents BackupTreeMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RunToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnableDisableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RenameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ProfileHealthToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackupTreeMenuTwo As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddNewProfileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SortByStatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SortByFrequencyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SortByTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SortByEncryptionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowInformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents BackupTree As System.Windows.Forms.TreeView
    Friend WithEvents InformationIcon As System.Windows.Forms.PictureBox
    Friend WithEvents Information As System.Windows.Forms.TextBox
    Friend WithEvents ShowBasicTreeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ReloadProfilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestoreBackupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
End Class
