<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BackupResults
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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.TreeGrid = New AdvancedDataGridView.TreeGridView
        Me.checkmark = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.FileStructure = New AdvancedDataGridView.TreeGridColumn
        Me.FileSize = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DateAction = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Menu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SelectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UnselectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.SelectAllFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectAllFoldersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.cancel = New System.Windows.Forms.Button
        Me.ok = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.title = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.TreeGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Menu.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TreeGrid
        '
        Me.TreeGrid.AllowUserToAddRows = False
        Me.TreeGrid.AllowUserToDeleteRows = False
        Me.TreeGrid.AllowUserToOrderColumns = True
        Me.TreeGrid.AllowUserToResizeRows = False
        Me.TreeGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.TreeGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.TreeGrid.BackgroundColor = System.Drawing.SystemColors.Control
        Me.TreeGrid.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TreeGrid.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.TreeGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TreeGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.checkmark, Me.FileStructure, Me.FileSize, Me.DateAction})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TreeGrid.DefaultCellStyle = DataGridViewCellStyle1
        Me.TreeGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.TreeGrid.ImageList = Nothing
        Me.TreeGrid.Location = New System.Drawing.Point(1, 25)
        Me.TreeGrid.Name = "TreeGrid"
        Me.TreeGrid.RowHeadersVisible = False
        Me.TreeGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.TreeGrid.Size = New System.Drawing.Size(393, 212)
        Me.TreeGrid.TabIndex = 4
        '
        'checkmark
        '
        Me.checkmark.FalseValue = "False"
        Me.checkmark.HeaderText = ""
        Me.checkmark.IndeterminateValue = "Indetermined"
        Me.checkmark.Name = "checkmark"
        Me.checkmark.ThreeState = True
        Me.checkmark.TrueValue = "True"
        Me.checkmark.Width = 5
        '
        'FileStructure
        '
        Me.FileStructure.DefaultNodeImage = Nothing
        Me.FileStructure.FillWeight = 284.7913!
        Me.FileStructure.HeaderText = "File Structure"
        Me.FileStructure.Name = "FileStructure"
        Me.FileStructure.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.FileStructure.Width = 75
        '
        'FileSize
        '
        Me.FileSize.FillWeight = 44.61731!
        Me.FileSize.HeaderText = "Size"
        Me.FileSize.Name = "FileSize"
        Me.FileSize.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FileSize.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.FileSize.Width = 33
        '
        'DateAction
        '
        Me.DateAction.FillWeight = 44.61731!
        Me.DateAction.HeaderText = "Date"
        Me.DateAction.Name = "DateAction"
        Me.DateAction.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DateAction.Width = 36
        '
        'Menu
        '
        Me.Menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectToolStripMenuItem, Me.UnselectToolStripMenuItem, Me.ToolStripMenuItem1, Me.SelectAllFilesToolStripMenuItem, Me.SelectAllFoldersToolStripMenuItem})
        Me.Menu.Name = "Menu"
        Me.Menu.Size = New System.Drawing.Size(214, 98)
        '
        'SelectToolStripMenuItem
        '
        Me.SelectToolStripMenuItem.Name = "SelectToolStripMenuItem"
        Me.SelectToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.SelectToolStripMenuItem.Text = "Select All"
        '
        'UnselectToolStripMenuItem
        '
        Me.UnselectToolStripMenuItem.Name = "UnselectToolStripMenuItem"
        Me.UnselectToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.UnselectToolStripMenuItem.Text = "Unselect All"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(210, 6)
        '
        'SelectAllFilesToolStripMenuItem
        '
        Me.SelectAllFilesToolStripMenuItem.Name = "SelectAllFilesToolStripMenuItem"
        Me.SelectAllFilesToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.SelectAllFilesToolStripMenuItem.Text = "Select/Unselect All Files"
        '
        'SelectAllFoldersToolStripMenuItem
        '
        Me.SelectAllFoldersToolStripMenuItem.Name = "SelectAllFoldersToolStripMenuItem"
        Me.SelectAllFoldersToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.SelectAllFoldersToolStripMenuItem.Text = "Select/Unselect All Folders"
        '
        'cancel
        '
        Me.cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cancel.Location = New System.Drawing.Point(9, 245)
        Me.cancel.Name = "cancel"
        Me.cancel.Size = New System.Drawing.Size(119, 23)
        Me.cancel.TabIndex = 5
        Me.cancel.Text = "Cancel"
        Me.cancel.UseVisualStyleBackColor = True
        '
        'ok
        '
        Me.ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ok.Location = New System.Drawing.Point(267, 245)
        Me.ok.Name = "ok"
        Me.ok.Size = New System.Drawing.Size(119, 23)
        Me.ok.TabIndex = 6
        Me.ok.Text = "OK"
        Me.ok.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = My.Resources.Resources.add
        Me.PictureBox1.Location = New System.Drawing.Point(320, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'title
        '
        Me.title.AutoSize = True
        Me.title.Image = My.Resources.Resources.arrow_right
        Me.title.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.title.Location = New System.Drawing.Point(3, 6)
        Me.title.Name = "title"
        Me.title.Size = New System.Drawing.Size(39, 13)
        Me.title.TabIndex = 7
        Me.title.Text = "Label1"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(335, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "New Folder"
        Me.Label1.Visible = False
        '
        'BackupResults
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.title)
        Me.Controls.Add(Me.ok)
        Me.Controls.Add(Me.cancel)
        Me.Controls.Add(Me.TreeGrid)
        Me.MinimumSize = New System.Drawing.Size(396, 274)
        Me.Name = "BackupResults"
        CType(Me.TreeGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Menu.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents TreeGrid As AdvancedDataGridView.TreeGridView
    Friend WithEvents Menu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SelectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnselectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents checkmark As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents FileStructure As AdvancedDataGridView.TreeGridColumn
    Friend WithEvents FileSize As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DateAction As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectAllFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectAllFoldersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cancel As System.Windows.Forms.Button
    Friend WithEvents ok As System.Windows.Forms.Button
    Friend WithEvents title As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
