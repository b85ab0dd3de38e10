' A Windows Forms control that shows a folder tree, read from disk or from an FTP server, in a
' tree grid whose first column is a checkbox, and hands back the paths the user checked. A
' write-only property builds the root row. Each folder row gets a placeholder child so it can be
' expanded, and the expanding handler replaces that placeholder with real children once per node
' Tag. Checking an item sets it and its loaded descendants, then recomputes each ancestor as
' checked, unchecked or indeterminate. OK walks the tree from the root and raises ResultsOkClicked
' with the collected Tags, while listing errors are reported through BackupEventAlert.
Imports Utilities.FTP
Imports ProfilesManagement
Imports BackupCore.FileSize
Imports System.IO


Public Class BackupResults
    ''' <summary>
    ''' Keyed by a node's Tag, which is its path. A key that is present means that node's children
    ''' are already loaded, so expanding it again neither reloads nor duplicates rows. Nothing in
    ''' this class ever removes a key.
    ''' </summary>
    Dim Nodes As New Hashtable
    ''' <summary>
    ''' The row last picked with a plain click. The menu handlers and the checkbox click act on it,
    ''' so it stays Nothing until the first such click.
    ''' </summary>
    Private SelectedNode As AdvancedDataGridView.TreeGridNode

    Enum TreeSourceType
        HardDrive = 1
        FTP = 2
    End Enum
    Dim TreeSourceMode As TreeSourceType = TreeSourceType.HardDrive
    Public Event BackupEventAlert(ByVal Message As String, ByVal ErrorType As Enumerations.LogType)
    Public Event ResultsOkClicked(ByVal SelectionList As ArrayList)
    Public Event ResultsCancelClicked()
    Private profile As Profiles.BackupProfileExposed
    ''' <summary>
    ''' Set by each mouse press on the grid and read by the cell handler that follows, to decide
    ''' whether to keep a multi-row selection.
    ''' </summary>
    Private MultiSelectModeActive As Boolean = False


    ''' <summary>
    ''' Loads a disk tree without touching the profile. While the profile is Nothing, rows get plain
    ''' icons and later expansions are read from disk. Each set adds another root row, but only the
    ''' first root is expanded.
    ''' </summary>
    Public WriteOnly Property LoadHDmode() As String
        Set(ByVal value As String)
            LoadStructure(value)
            TreeGrid.Nodes(0).Expand()
        End Set
    End Property
    ''' <summary>
    ''' Stores the profile and lists "/" on its FTP server. Later expansions follow the profile's
    ''' backup type, not the property that loaded the tree.
    ''' </summary>
    Public WriteOnly Property LoadFTPmode() As Profiles.BackupProfileExposed
        Set(ByVal value As Profiles.BackupProfileExposed)
            profile = value
            LoadNodeTreeFTP("/")
            TreeGrid.Nodes(0).Expand()
        End Set
    End Property
    ''' <summary>
    ''' Builds the tree according to the profile's backup type. For any type other than FTP or
    ''' DirectCopy, nothing is loaded and no row is expanded.
    ''' </summary>
    Public WriteOnly Property SetProfileToLoadTree() As Profiles.BackupProfileExposed
        Set(ByVal value As Profiles.BackupProfileExposed)
            profile = value


            Select Case profile._Schedule.TypeOfBackup
                Case Enumerations.BackUpType.FTP
                    LoadNodeTreeFTP("/")
                    TreeGrid.Nodes(0).Expand()
                Case Enumerations.BackUpType.DirectCopy
                    ' The Substring keeps the path separator. For example, a source of C:\Data\Docs
                    ' contributes \Docs, which is appended after the destination folder and a
                    ' backslash.
                    LoadStructure(profile._DestinationFolder & "\" & profile._SourceFolder.Substring(profile._SourceFolder.LastIndexOfAny("\/".ToCharArray)))
                    TreeGrid.Nodes(0).Expand()
            End Select

        End Set
    End Property
    ''' <summary>
    ''' With the title hidden, the grid starts at the top and leaves room only for the OK button
    ''' plus a 10 pixel margin. Otherwise it starts 25 pixels down and also leaves room for the
    ''' title's height.
    ''' </summary>
    Public WriteOnly Property HideTitle() As Boolean
        Set(ByVal value As Boolean)
            If value Then
                TreeGrid.Top = 0
                TreeGrid.Height = Me.Height - ok.Height - 10
            Else
                TreeGrid.Top = 25
                TreeGrid.Height = Me.Height - title.Height - ok.Height - 20
            End If
        End Set
    End Property

    ''' <summary>
    ''' Lists one FTP directory into a node. With no node given, it first creates a root row whose
    ''' Tag is FTPpath; otherwise it fills the given node. New rows start checked only when that
    ''' node is checked, so the children of an indeterminate node start unchecked.
    ''' </summary>
    Private Sub LoadNodeTreeFTP(ByVal FTPpath As String, Optional ByVal tmpTreeNode As AdvancedDataGridView.TreeGridNode = Nothing)
        Me.TreeGrid.Cursor = Cursors.WaitCursor
        ' Used only to fetch the root icon from the local source folder path.
        Dim X As New IO.DirectoryInfo(profile._SourceFolder)

        Dim Node As AdvancedDataGridView.TreeGridNode

        Dim status As CheckState = CheckState.Unchecked
        If tmpTreeNode IsNot Nothing Then
            If tmpTreeNode.Cells(0).Value = CheckState.Checked Then
                status = CheckState.Checked
            End If
        End If

        Try

            Dim extractico As New ExtractIcon

            If tmpTreeNode Is Nothing Then
                Node = TreeGrid.Nodes.Add(False, FTPpath, "Root")
                Node.Image = extractico.GetIcon(X.FullName, ExtractIcon.IconSize.Small_16x16)
                Node.Tag = FTPpath
                Node.ContextMenuStrip = Menu
            Else
                Node = tmpTreeNode
            End If
            ' A fresh client, with a new directory listing, is made on every call, so each
            ' expanded folder costs one listing.
            Dim FTPtree As FTPclient = New FTPclient(profile._FTPdata.FTPaddress, profile._FTPdata.FTPuser, profile._FTPdata.FTPpassword)
            Dim List As FTPdirectory = FTPtree.ListDirectoryDetail(FTPpath)
            ' An empty listing leaves the node without children. On expansion its placeholder has
            ' already been cleared.
            If List.Count = 0 Then
                Me.TreeGrid.Cursor = Cursors.Default
                Exit Sub
            End If
            For Each DirInfo As FTPfileInfo In List.GetDirectories
                Try
                    Node.Nodes.Add(status, DirInfo.Filename, "", DirInfo.Permission)
                    ' A folder's Tag is the parent's Tag plus its name and a slash. For example,
                    ' under root "/", folder "docs" gets "/docs/", and "img" inside it gets
                    ' "/docs/img/". That Tag is the path listed on expansion and the key kept in
                    ' Nodes.
                    Node.Nodes(Node.Nodes.Count - 1).Tag = Node.Tag & DirInfo.Filename & "/"
                    Try
                        Node.Nodes(Node.Nodes.Count - 1).Image = extractico.GetFTPicon(DirInfo.FullName, profile._SourceFolder, True)
                    Catch ex As Exception
                        RaiseEvent BackupEventAlert("Failed to get Folder icon: " & DirInfo.FullName, Enumerations.LogType.Error)
                    End Try
                    Node.Nodes(Node.Nodes.Count - 1).ContextMenuStrip = Menu
                    ' Every FTP folder gets a placeholder, even an empty one, because its contents
                    ' are not known until it is listed.
                    Node.Nodes(Node.Nodes.Count - 1).Nodes.Add(False, "ToBeExpanded")

                Catch ex As UnauthorizedAccessException
                    RaiseEvent BackupEventAlert("Directory " & DirInfo.FullName & " cannot " & _
                                                "be accessed, check file permissions", Enumerations.LogType.Warning)
                End Try
            Next

            Dim Size As New BackupCore.FileSize
            For Each infoFile As FTPfileInfo In List.GetFiles("")
                Try
                    ' Files carry text in the third cell while folders carry "". The
                    ' select-all-files and select-all-folders handlers use that cell to tell the
                    ' two apart.
                    Node.Nodes.Add(status, infoFile.NameOnly & "." & infoFile.Extension, Size.ConvertSize(infoFile.Size), infoFile.FileDateTime)
                    ' A file's Tag is the listing's full name, not a path built from the parent's
                    ' Tag.
                    Node.Nodes(Node.Nodes.Count - 1).Tag = infoFile.FullName
                    Node.Nodes(Node.Nodes.Count - 1).ContextMenuStrip = Menu
                    Try
                        Node.Nodes(Node.Nodes.Count - 1).Image = extractico.GetFTPicon(infoFile.FullName, profile._SourceFolder, False)
                    Catch ex As Exception
                        RaiseEvent BackupEventAlert("Failed to get Folder icon: " & infoFile.FullName & "." & infoFile.Extension, Enumerations.LogType.Error)

                    End Try
                Catch ex As UnauthorizedAccessException
                    RaiseEvent BackupEventAlert("File " & infoFile.FullName & _
                                        " cannot be accessed, check file permissions", Enumerations.LogType.Warning)
                End Try
            Next
        Catch ex As Exception
            ' Any other failure ends the listing. Rows already added are kept, and the failure is
            ' told, as for a disk tree.
            RaiseEvent BackupEventAlert("Error Loading file Structure. " & _
                "(BackupResults.LoadNodeTreeFTP)" & vbCrLf & ex.Message, Enumerations.LogType.Error)
            MsgBox("Error Loading file Structure. " & _
                "(BackupResults.LoadNodeTreeFTP)" & vbCrLf & ex.Message, MsgBoxStyle.Critical)
        End Try
        Me.TreeGrid.Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' The disk counterpart of the FTP loader. A new root row is named after the folder, and its
    ''' Tag is the folder's full path. The checked-state inheritance and the row layout match the
    ''' FTP loader.
    ''' </summary>
    Private Sub LoadStructure(ByVal BasePath As String, Optional ByVal tmpTreeNode As AdvancedDataGridView.TreeGridNode = Nothing)
        Me.TreeGrid.Cursor = Cursors.WaitCursor
        Dim X As New IO.DirectoryInfo(BasePath)
        Dim Node As AdvancedDataGridView.TreeGridNode


        Dim status As CheckState = CheckState.Unchecked
        If tmpTreeNode IsNot Nothing Then
            If tmpTreeNode.Cells(0).Value = CheckState.Checked Then
                status = CheckState.Checked
            End If
        End If

        Try
            Dim extractico As New ExtractIcon

            If tmpTreeNode Is Nothing Then
                Node = TreeGrid.Nodes.Add(False, X.Name, "Root")
                Node.Image = extractico.GetIcon(X.FullName, ExtractIcon.IconSize.Small_16x16)
                Node.Tag = X.FullName
                Node.ContextMenuStrip = Menu
            Else
                Node = tmpTreeNode
            End If
            ' If BasePath itself cannot be read, this throws to the outer handler, and the node
            ' gets no children.
            Dim directories As DirectoryInfo() = X.GetDirectories("*.*")
            For Each DirInfo As DirectoryInfo In directories
                Try

                    Node.Nodes.Add(status, DirInfo.Name, "", DirInfo.LastWriteTime)
                    Node.Nodes(Node.Nodes.Count - 1).Tag = DirInfo.FullName
                    ' With a profile the icon tells whether the item is still at the source; a
                    ' folder loaded without one shows the item's own icon.
                    Node.Nodes(Node.Nodes.Count - 1).Image = If(profile Is Nothing, extractico.GetIcon(DirInfo.FullName, ExtractIcon.IconSize.Small_16x16), extractico.GetHDicon(DirInfo.FullName, profile._SourceFolder, profile._DestinationFolder, True))
                    Node.Nodes(Node.Nodes.Count - 1).ContextMenuStrip = Menu
                    ' A placeholder is added only when the folder holds something, so empty
                    ' folders show no expand glyph. If reading the folder fails here, the row is
                    ' already added and stays without a placeholder.
                    If IO.Directory.GetDirectories(DirInfo.FullName).GetLength(0) > 0 Or IO.Directory.GetFiles(DirInfo.FullName).GetLength(0) > 0 Then
                        Node.Nodes(Node.Nodes.Count - 1).Nodes.Add(False, "ToBeExpanded")
                    End If

                Catch ex As UnauthorizedAccessException
                    RaiseEvent BackupEventAlert("Directory " & DirInfo.FullName & " cannot " & _
                                                    "be accessed, check file permissions", Enumerations.LogType.Warning)
                End Try
            Next

            Dim Size As New BackupCore.FileSize
            ' Files come after folders, so folders are listed first under each node.
            For Each infoFile As FileInfo In X.GetFiles
                Try

                    Node.Nodes.Add(status, infoFile.Name, Size.GetSizeFormatted(infoFile.FullName), infoFile.LastWriteTime)
                    Node.Nodes(Node.Nodes.Count - 1).Tag = infoFile.FullName
                    Node.Nodes(Node.Nodes.Count - 1).ContextMenuStrip = Menu
                    Node.Nodes(Node.Nodes.Count - 1).Image = If(profile Is Nothing, extractico.GetIcon(infoFile.FullName, ExtractIcon.IconSize.Small_16x16), extractico.GetHDicon(infoFile.FullName, profile._SourceFolder, profile._DestinationFolder, False))

                Catch ex As UnauthorizedAccessException
                    RaiseEvent BackupEventAlert("File " & infoFile.FullName & _
                                        " cannot be accessed, check file permissions", Enumerations.LogType.Warning)
                End Try
            Next

        Catch ex As Exception
            RaiseEvent BackupEventAlert("Error Loading file Structure. " & _
                "(BackupResults.LoadInitialStructure)" & vbCrLf & ex.Message, Enumerations.LogType.Error)
            MsgBox("Error Loading file Structure. " & _
                "(BackupResults.LoadInitialStructure)" & vbCrLf & ex.Message, MsgBoxStyle.Critical)
        End Try
        Me.TreeGrid.Cursor = Cursors.Default
    End Sub

    Private Sub BackupResults_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Loads a node's children on its first expansion. Placeholder rows have no Tag and are
    ''' skipped. Clearing removes the placeholder before the real rows are added.
    ''' </summary>
    Private Sub TreeGrid_NodeExpanding(ByVal sender As Object, ByVal e As AdvancedDataGridView.ExpandingEventArgs) Handles TreeGrid.NodeExpanding
        If e.Node.Tag Is Nothing Then Exit Sub
        If Not Nodes.ContainsKey(e.Node.Tag) Then
            Me.TreeGrid.SuspendLayout()
            e.Node.Nodes.Clear()

            ' Children are loaded only for these two backup types, a folder loaded without a
            ' profile as one on disk. For any other type the node is left empty but is still
            ' recorded as loaded.
            Select Case If(profile Is Nothing, Enumerations.BackUpType.DirectCopy, profile._Schedule.TypeOfBackup)
                Case Enumerations.BackUpType.FTP
                    Console.WriteLine(e.Node.Tag & "/", e.Node)
                    LoadNodeTreeFTP(e.Node.Tag, e.Node)
                Case Enumerations.BackUpType.DirectCopy
                    LoadStructure(e.Node.Tag, e.Node)
            End Select
            ' Recorded even if loading failed, because the loaders catch their own errors. A
            ' failed folder then stays empty until the control is rebuilt.
            Nodes.Add(e.Node.Tag, e.Node)
            Me.TreeGrid.ResumeLayout()
        End If

    End Sub

    Private Sub TreeGrid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeGrid.MouseDown
        ' A left click counts as multi-select only while Ctrl is held.
        MultiSelectModeActive = (e.Button = MouseButtons.Left And (Control.ModifierKeys And Keys.Control) = Keys.Control)
    End Sub

    ''' <summary>
    ''' A plain click with at most one row selected resets the selection to the clicked row and
    ''' makes it SelectedNode, and the menu reads Select/UnSelect. Otherwise the current selection
    ''' and SelectedNode are kept, and the menu reads Select ALL/UnSelect ALL. Errors such as a
    ''' header row index are ignored.
    ''' </summary>
    Private Sub TreeGrid_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles TreeGrid.CellMouseDown
        Try
            If Not MultiSelectModeActive And TreeGrid.SelectedRows.Count <= 1 Then
                SelectToolStripMenuItem.Text = "Select"
                UnselectToolStripMenuItem.Text = "UnSelect"
                TreeGrid.ClearSelection()
                TreeGrid.GetNodeForRow(e.RowIndex).Selected = True
                SelectedNode = TreeGrid.GetNodeForRow(e.RowIndex)
            Else
                SelectToolStripMenuItem.Text = "Select ALL"
                UnselectToolStripMenuItem.Text = "UnSelect ALL"
            End If
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Checks every selected row and its loaded descendants, then recomputes the ancestors,
    ''' starting from SelectedNode's parent.
    ''' </summary>
    Private Sub SelectToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectToolStripMenuItem.Click
        SelectItems(CheckState.Checked)
        SelectAllParentNodes(SelectedNode.Parent)
    End Sub

    Private Sub UnselectToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnselectToolStripMenuItem.Click
        SelectItems(CheckState.Unchecked)
        SelectAllParentNodes(SelectedNode.Parent)
    End Sub
    ''' <summary>
    ''' Toggles each file row directly under SelectedNode, one by one. A checked file becomes
    ''' unchecked, and an unchecked file becomes checked. It then recomputes the states starting
    ''' from the current node itself, since that node's children changed.
    ''' </summary>
    Private Sub SelectAllFilesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectAllFilesToolStripMenuItem.Click

        For Each node As AdvancedDataGridView.TreeGridNode In SelectedNode.Nodes
            If node.Cells(2).Value <> "" Then

                If node.Cells(0).Value = CheckState.Checked Then
                    node.Cells(0).Value = CheckState.Unchecked
                Else
                    node.Cells(0).Value = CheckState.Checked
                End If
            End If
        Next
        SelectAllParentNodes(TreeGrid.CurrentNode)
    End Sub
    ''' <summary>
    ''' The same toggle for folder rows. Only each folder's own checkbox flips; its descendants keep
    ''' their states.
    ''' </summary>
    Private Sub SelectAllFoldersToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectAllFoldersToolStripMenuItem.Click
        For Each node As AdvancedDataGridView.TreeGridNode In SelectedNode.Nodes
            If node.Cells(2).Value = "" Then
                If node.Cells(0).Value = CheckState.Checked Then
                    node.Cells(0).Value = CheckState.Unchecked
                Else
                    node.Cells(0).Value = CheckState.Checked
                End If
            End If
        Next
        SelectAllParentNodes(TreeGrid.CurrentNode)
    End Sub
    ''' <summary>
    ''' Applies NewState to every selected row, together with that row's subtree.
    ''' </summary>
    Private Sub SelectItems(ByVal NewState As CheckState)

        For Each obj As Object In TreeGrid.SelectedRows
            Dim node As AdvancedDataGridView.TreeGridNode = TreeGrid.GetNodeForRow(obj.RowIndex)
            SelectAllChildsNodeItems(node, NewState)
        Next

    End Sub

    ''' <summary>
    ''' Recurses only through rows already loaded. A folder that was never expanded holds just its
    ''' placeholder, which receives the state as well.
    ''' </summary>
    Private Sub SelectAllChildsNodeItems(ByVal Node As AdvancedDataGridView.TreeGridNode, ByVal NewState As CheckState)
        Node.Cells(0).Value = NewState
        For Each TreeNode As AdvancedDataGridView.TreeGridNode In Node.Nodes
            If TreeNode.HasChildren Then
                SelectAllChildsNodeItems(TreeNode, NewState)
            End If
            TreeNode.Cells(0).Value = NewState
        Next
    End Sub
    ''' <summary>
    ''' Derives a node's state from its direct children. Any indeterminate child makes it
    ''' indeterminate. Otherwise, all children checked gives checked, none checked gives unchecked,
    ''' and a mix gives indeterminate. For example, with 3 children of which 2 are checked,
    ''' ChildsChecked is 2, which is neither 3 nor 0, so the node becomes indeterminate. A node with
    ''' no children has a count of 0, which matches the first case, so it becomes checked. The
    ''' recursion then climbs until a node has no parent.
    ''' </summary>
    Private Sub SelectAllParentNodes(ByVal node As AdvancedDataGridView.TreeGridNode)
        Dim ChildsChecked As Integer = 0
        Dim ChildsUnChecked As Integer = 0
        Dim ChildsIndetermined As Integer = 0

        For Each nd As AdvancedDataGridView.TreeGridNode In node.Nodes
            If nd.Cells(0).Value = CheckState.Checked Then ChildsChecked += 1
            If nd.Cells(0).Value = CheckState.Unchecked Then ChildsUnChecked += 1
            If nd.Cells(0).Value = CheckState.Indeterminate Then ChildsIndetermined += 1

        Next
        If ChildsIndetermined > 0 Then
            node.Cells(0).Value = CheckState.Indeterminate
        Else

            Select Case ChildsChecked
                Case node.Nodes.Count
                    'GREY/BLUE CHECKMARK
                    node.Cells(0).Value = CheckState.Checked
                Case 0
                    'EMPTY CHECKMARK
                    node.Cells(0).Value = CheckState.Unchecked
                Case Is <> node.Nodes.Count
                    'DOT CHECKMARK
                    node.Cells(0).Value = CheckState.Indeterminate
            End Select

        End If
        If node.Parent IsNot Nothing Then
            SelectAllParentNodes(node.Parent)
        End If
    End Sub
    ''' <summary>
    ''' Starts at the first root row. The root's own Tag is never returned, only the Tags of its
    ''' descendants.
    ''' </summary>
    Function GetSelectedItems() As ArrayList
        Return GetSelectedItems(TreeGrid.Nodes(0))
    End Function
    ''' <summary>
    ''' A checked row adds its Tag and is not descended into, so one folder path stands for
    ''' everything beneath it. An indeterminate row is searched recursively, and unchecked rows are
    ''' skipped. For example, with folder A checked and folder B indeterminate holding a checked
    ''' file b1, the result is A's Tag followed by b1's Tag.
    ''' </summary>
    Private Function GetSelectedItems(Optional ByVal nde As AdvancedDataGridView.TreeGridNode = Nothing) As ArrayList
        Dim records As New ArrayList
        For Each node As AdvancedDataGridView.TreeGridNode In nde.Nodes
            If node.Cells(0).Value = CheckState.Checked Then
                records.Add(node.Tag)
            End If
            If node.Cells(0).Value = CheckState.Indeterminate Then
                records.AddRange(GetSelectedItems(node))
            End If

        Next
        Return records
    End Function

    ''' <summary>
    ''' Only raises the event; the host decides what to do next.
    ''' </summary>
    Private Sub cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancel.Click
        RaiseEvent ResultsCancelClicked()
    End Sub
    Private Sub ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ok.Click

        RaiseEvent ResultsOkClicked(GetSelectedItems)
    End Sub
    ''' <summary>
    ''' The setter pads the text with seven leading spaces. The getter trims them, along with any
    ''' other surrounding spaces.
    ''' </summary>
    Property RestoreTitle()
        Set(ByVal value)
            title.Text = "       " & value
        End Set
        Get
            Return title.Text.Trim
        End Get
    End Property

    ''' <summary>
    ''' A click on the checkbox column flips by SelectedNode's current value. When it is checked,
    ''' all selected rows are unchecked; when it is unchecked or indeterminate, they are checked. It
    ''' relies on the cell handler having set SelectedNode on the preceding mouse press.
    ''' </summary>
    Private Sub TreeGrid_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles TreeGrid.CellContentClick
        If e.ColumnIndex = 0 Then
            If SelectedNode.Cells(0).Value = CheckState.Checked Then
                SelectItems(CheckState.Unchecked)
                SelectAllParentNodes(SelectedNode.Parent)
            Else
                SelectItems(CheckState.Checked)
                SelectAllParentNodes(SelectedNode.Parent)
            End If

        End If
    End Sub
End Class
