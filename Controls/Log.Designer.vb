<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Log
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ErrorsGroup As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Errors", System.Windows.Forms.HorizontalAlignment.Left)
        Dim InformationGroup As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Information", System.Windows.Forms.HorizontalAlignment.Left)
        Dim WarningGroup As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Warning", System.Windows.Forms.HorizontalAlignment.Left)
        Dim FoldersGroup As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Folder Messages", System.Windows.Forms.HorizontalAlignment.Left)
        Dim FilesGroup As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("File Messages", System.Windows.Forms.HorizontalAlignment.Left)
        Dim AllMessagesGroup As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("All Messages", System.Windows.Forms.HorizontalAlignment.Left)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Log))
        Me.LogMessage = New System.Windows.Forms.ListView()
        Me.EventType = New System.Windows.Forms.ColumnHeader()
        Me.EventDate = New System.Windows.Forms.ColumnHeader()
        Me.EventMessage = New System.Windows.Forms.ColumnHeader()
        Me.Menu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GroupMessagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowAllColumnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.FreezeEventsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Icons16 = New System.Windows.Forms.ImageList(Me.components)
        Me.Menu.SuspendLayout()
        Me.SuspendLayout()
        '
        'LogMessage
        '
        Me.LogMessage.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.EventType, Me.EventDate, Me.EventMessage})
        Me.LogMessage.ContextMenuStrip = Me.Menu
        Me.LogMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LogMessage.FullRowSelect = True
        ErrorsGroup.Header = "Errors"
        ErrorsGroup.Name = "errors"
        InformationGroup.Header = "Information"
        InformationGroup.Name = "information"
        WarningGroup.Header = "Warning"
        WarningGroup.Name = "warning"
        FoldersGroup.Header = "Folder Messages"
        FoldersGroup.Name = "folders"
        FilesGroup.Header = "File Messages"
        FilesGroup.Name = "files"
        AllMessagesGroup.Header = "All Messages"
        AllMessagesGroup.Name = "allmessages"
        Me.LogMessage.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ErrorsGroup, InformationGroup, WarningGroup, FoldersGroup, FilesGroup, AllMessagesGroup})
        Me.LogMessage.Location = New System.Drawing.Point(0, 0)
        Me.LogMessage.Name = "LogMessage"
        Me.LogMessage.ShowGroups = False
        Me.LogMessage.Size = New System.Drawing.Size(335, 274)
        Me.LogMessage.SmallImageList = Me.Icons16
        Me.LogMessage.TabIndex = 0
        Me.LogMessage.UseCompatibleStateImageBehavior = False
        Me.LogMessage.View = System.Windows.Forms.View.Details
        '
        'EventType
        '
        Me.EventType.Text = "Event"
        Me.EventType.Width = 25
        '
        'EventDate
        '
        Me.EventDate.Text = "Date"
        Me.EventDate.Width = 120
        '
        'EventMessage
        '
        Me.EventMessage.Text = "Message"
        Me.EventMessage.Width = 250
        '
        'Menu
        '
        Me.Menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GroupMessagesToolStripMenuItem, Me.ShowAllColumnsToolStripMenuItem, Me.ToolStripMenuItem1, Me.FreezeEventsToolStripMenuItem})
        Me.Menu.Name = "Menu"
        Me.Menu.Size = New System.Drawing.Size(182, 98)
        '
        'GroupMessagesToolStripMenuItem
        '
        Me.GroupMessagesToolStripMenuItem.Image = CType(resources.GetObject("GroupMessagesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.GroupMessagesToolStripMenuItem.Name = "GroupMessagesToolStripMenuItem"
        Me.GroupMessagesToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.GroupMessagesToolStripMenuItem.Text = "Un-Group Messages"
        '
        'ShowAllColumnsToolStripMenuItem
        '
        Me.ShowAllColumnsToolStripMenuItem.Image = CType(resources.GetObject("ShowAllColumnsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ShowAllColumnsToolStripMenuItem.Name = "ShowAllColumnsToolStripMenuItem"
        Me.ShowAllColumnsToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ShowAllColumnsToolStripMenuItem.Text = "Show all Columns"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(178, 6)
        '
        'FreezeEventsToolStripMenuItem
        '
        Me.FreezeEventsToolStripMenuItem.Image = CType(resources.GetObject("FreezeEventsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FreezeEventsToolStripMenuItem.Name = "FreezeEventsToolStripMenuItem"
        Me.FreezeEventsToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.FreezeEventsToolStripMenuItem.Text = "Freeze Events"
        '
        'Icons16
        '
        Me.Icons16.ImageStream = CType(resources.GetObject("Icons16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Icons16.TransparentColor = System.Drawing.Color.Transparent
        Me.Icons16.Images.SetKeyName(0, "error.png")
        Me.Icons16.Images.SetKeyName(1, "warning.png")
        Me.Icons16.Images.SetKeyName(2, "information.png")
        Me.Icons16.Images.SetKeyName(3, "folder.png")
        Me.Icons16.Images.SetKeyName(4, "file.png")
        Me.Icons16.Images.SetKeyName(5, "allfiles.png")
        Me.Icons16.Images.SetKeyName(6, "empty.png")
        '
        'Log
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LogMessage)
        Me.Name = "Log"
        Me.Size = New System.Drawing.Size(335, 274)
        Me.Menu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LogMessage As System.Windows.Forms.ListView
    Friend WithEvents EventDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents EventType As System.Windows.Forms.ColumnHeader
    Friend WithEvents EventMessage As System.Windows.Forms.ColumnHeader
    Friend WithEvents Menu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents GroupMessagesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowAllColumnsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Icons16 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FreezeEventsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
