''' <summary>
''' A log viewer control that shows messages as rows in the LogMessage list view, with an icon, an
''' optional group per message type, a date, the text and an optional profile name. AddLine is the
''' entry point: it maps the caller's LogType onto a private enum, and that enum's value picks the
''' icon while its name gives the row text and the group key. The number of rows is capped by
''' MaxNbrEvents by dropping the oldest row. ShowAllColumns adds or removes a fourth profile column,
''' and ListViewReSizeHandeler then stretches the message column to fill the width left over.
''' Clicking a header sorts by that column, and the menu items toggle the column view, grouping and
''' auto-scroll.
''' </summary>
Public Class Log
    ''' <summary>
    ''' When True, the list has a fourth column at index 3 for the profile name, and the resize code
    ''' includes its width.
    ''' </summary>
    Private _ShowAllColumns As Boolean = False
    Private _LiveMode As Boolean = True
    ''' <summary>
    ''' Trimming removes one row only when the count is already above this value, so with 500 the
    ''' list settles at 501 rows.
    ''' </summary>
    Private _MaxEvents As Integer = 500
    ''' <summary>
    ''' Reentrancy guard: setting a column width inside the resize handler raises
    ''' ColumnWidthChanged, which calls the handler again.
    ''' </summary>
    Private StopListeningEvents As Boolean = False

#Region "Internal Definitions"

    ''' <summary>
    ''' Each value is also an index into the list view's image list, and each name is used as the
    ''' row text and as the group key, so renaming a member changes the visible text and which group
    ''' is looked up.
    ''' </summary>
    Private Enum InternalEventType
        information = 2
        warning = 1
        errors = 0
        folders = 3
        files = 4
        allmessages = 5
    End Enum

#End Region

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        LogMessage.ShowGroups = True
        Me.DoubleBuffered = True
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Property ShowAllColumns As Boolean
        Get
            Return _ShowAllColumns
        End Get
        Set(ByVal value As Boolean)
            _ShowAllColumns = value
            ' The profile column is appended after type, date and message, so it lands at index 3,
            ' and column 0 is widened to 90 while the profile column is shown.
            If value = True Then
                Dim NewColumn As New ColumnHeader
                NewColumn.Width = 50
                NewColumn.Text = "Profile"
                NewColumn.Name = "EventProfile"
                LogMessage.Columns.Add(NewColumn)
                LogMessage.Columns(0).Width = 90
                ListViewReSizeHandeler()

            Else
                ' If there is no column at index 3, the exception is swallowed and the widths stay
                ' as they are.
                Try
                    LogMessage.Columns.Remove(LogMessage.Columns(3))
                    LogMessage.Columns(0).Width = 25
                    ListViewReSizeHandeler()
                Catch ex As Exception

                End Try
            End If
        End Set
    End Property



    Public Property ShowGroups As Boolean
        Get
            Return LogMessage.ShowGroups
        End Get
        Set(ByVal value As Boolean)
            LogMessage.ShowGroups = value
        End Set
    End Property


    Public Property MaxNbrEvents As Integer
        Get
            Return _MaxEvents
        End Get
        Set(ByVal Value As Integer)
            _MaxEvents = Value
        End Set
    End Property

    Public Sub CleanScreen()
        Me.LogMessage.Items.Clear()
    End Sub

    ''' <summary>
    ''' Any LogType not matched below reaches End Function and returns the default 0, which is
    ''' errors.
    ''' </summary>
    Private Function GetMessageType(ByVal MessageType As ProfilesManagement.Enumerations.LogType) As InternalEventType
        Select Case MessageType
            Case ProfilesManagement.Enumerations.LogType.Info
                Return InternalEventType.information
            Case ProfilesManagement.Enumerations.LogType.Warning
                Return InternalEventType.warning
            Case ProfilesManagement.Enumerations.LogType.Critical
                Return InternalEventType.errors
            Case ProfilesManagement.Enumerations.LogType.Folder
                Return InternalEventType.folders
            Case ProfilesManagement.Enumerations.LogType.File
                Return InternalEventType.files
            Case ProfilesManagement.Enumerations.LogType.AllMessages
                Return InternalEventType.allmessages
        End Select
    End Function

    Public Sub AddLine(ByVal LogDate As String, ByVal Message As String, ByVal MessageType As ProfilesManagement.Enumerations.LogType, Optional ByVal ProfileName As String = "")


        ' Only one row is dropped per call, always the oldest, at index 0.
        If LogMessage.Items.Count > _MaxEvents Then
            LogMessage.Items.Remove(LogMessage.Items(0))
        End If

        Dim Item As ListViewItem = LogMessage.Items.Add(" " & GetMessageType(MessageType).ToString)

        ' A row with both date and message empty gets image 6, which falls outside the enum's 0 to
        ' 5 range; AddEmptyLine uses this to insert a separator row.
        If LogDate = "" And Message = "" Then
            Item.ImageIndex = 6
        Else
            Item.ImageIndex = GetMessageType(MessageType)
        End If

        ' Looks up the group whose key equals the enum name, for example "information" for
        ' LogType.Info.
        Item.Group = LogMessage.Groups(GetMessageType(MessageType).ToString)
        Item.SubItems.Add(LogDate)
        Item.SubItems.Add(Message)
        Item.SubItems.Add(ProfileName)

        ' While this menu item is checked, each new row is scrolled into view and the list is
        ' repainted at once.
        If FreezeEventsToolStripMenuItem.Checked = True Then
            LogMessage.EnsureVisible(LogMessage.Items.Count - 1)
            LogMessage.Update()
        End If


        ' A width of -2 makes the ListView size the column automatically. Column 3 exists only in
        ' the full view, hence the Try.
        LogMessage.Columns(1).Width = -2
        Try
            LogMessage.Columns(3).Width = -2
        Catch ex As Exception
        End Try

    End Sub
    Public Sub AddEmptyLine()
        AddLine("", "", ProfilesManagement.Enumerations.LogType.File)
    End Sub

#Region "List View Sorting Sub"
    ''' <summary>
    ''' The static locals keep the last column and order between calls, so clicking the same column
    ''' again flips the order, while a different column starts ascending. Resort reuses the last
    ''' order.
    ''' </summary>
    Friend Sub SortMyListView(ByVal ListViewToSort As ListView, ByVal ColumnNumber As Integer, Optional ByVal Resort As Boolean = False, Optional ByVal ForceSort As Boolean = False)
        Static sortColumn As Integer = -1
        Static lastSortOrder As SortOrder = SortOrder.Ascending
        Dim newSortOrder As SortOrder
        If Resort Then
            newSortOrder = lastSortOrder
        ElseIf sortColumn = ColumnNumber Then
            If lastSortOrder = SortOrder.Ascending Then
                newSortOrder = SortOrder.Descending
            Else
                newSortOrder = SortOrder.Ascending
            End If
        Else
            newSortOrder = SortOrder.Ascending
        End If

        ' Columns without a sort-type Tag are left unsorted unless ForceSort is set, in which case
        ' they are tagged "String" for good.
        If String.IsNullOrEmpty(CType(ListViewToSort.Columns(ColumnNumber).Tag, String)) Then
            If ForceSort = True Then
                ListViewToSort.Columns(ColumnNumber).Tag = "String"
            Else
                Return
            End If
        End If

        Dim SortMode As String = ListViewToSort.Columns(ColumnNumber).Tag.ToString()

        Select Case SortMode
            Case "Numeric"
                ListViewToSort.ListViewItemSorter = New ListViewNumericSort(ColumnNumber, newSortOrder)
            Case "Date"
                ListViewToSort.ListViewItemSorter = New ListViewDateSort(ColumnNumber, newSortOrder)
            Case "String"
                ListViewToSort.ListViewItemSorter = New ListViewStringSort(ColumnNumber, newSortOrder)
        End Select
        sortColumn = ColumnNumber
        lastSortOrder = newSortOrder
        ' Assigning the sorter above already sorts the items, so they stay in that order after it
        ' is cleared, and rows added later are appended at the end.
        ListViewToSort.ListViewItemSorter = Nothing
    End Sub

    Private Sub LogMessage_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LogMessage.ColumnClick
        ' ForceSort is True, so every clicked column can be sorted, at least as text.
        SortMyListView(LogMessage, e.Column, False, True)
    End Sub
#End Region


#Region "ListView Items ReSizing"
    Private Sub ColumnSizeChanging() Handles LogMessage.ColumnWidthChanging
        LogMessage.SuspendLayout()
    End Sub
    Private Sub ColumnSizeChanged(sender As Object, e As ColumnWidthChangedEventArgs) Handles LogMessage.ColumnWidthChanged
        ListViewReSizeHandeler()
    End Sub

    ''' <summary>
    ''' Gives the message column the width left over; for example, a width of 600 with columns of 25
    ''' and 150 gives 600 - 25 - 150 - 21 = 404.
    ''' </summary>
    Private Sub ListViewReSizeHandeler() Handles LogMessage.Resize

        If StopListeningEvents Then
            Return
        End If

        StopListeningEvents = True
        LogMessage.SuspendLayout()
        If _ShowAllColumns Then
            LogMessage.Columns(2).Width = Me.Width - LogMessage.Columns(0).Width - LogMessage.Columns(1).Width - LogMessage.Columns(3).Width - 21
        Else
            LogMessage.Columns(2).Width = Me.Width - LogMessage.Columns(0).Width - LogMessage.Columns(1).Width - 21
        End If

        LogMessage.ResumeLayout()
        StopListeningEvents = False
    End Sub
#End Region

#Region "Tools"


#Region "Menu"

    Private Sub ShowAllColumnsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ShowAllColumnsToolStripMenuItem.Click
        ' Toggling the property adds or removes the profile column; the menu text then offers the
        ' opposite view.
        ShowAllColumns = Not ShowAllColumns
        If ShowAllColumns Then
            ShowAllColumnsToolStripMenuItem.Text = "Show simplified view"
        Else
            ShowAllColumnsToolStripMenuItem.Text = "Show all Columns"
        End If
    End Sub

    Private Sub GroupMessagesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles GroupMessagesToolStripMenuItem.Click
        ShowGroups = Not ShowGroups
        LogMessage.Update()
        If ShowGroups Then
            GroupMessagesToolStripMenuItem.Text = "Un-Group Messages"
        Else
            GroupMessagesToolStripMenuItem.Text = "Group Messages"
        End If

    End Sub

    Private Sub FreezeEventsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FreezeEventsToolStripMenuItem.Click
        ' The check state is read by AddLine to decide whether to auto-scroll to the newest row.
        FreezeEventsToolStripMenuItem.Checked = Not FreezeEventsToolStripMenuItem.Checked
    End Sub

#End Region

#End Region

End Class
