''' <summary>
''' Orders ListViewItems by reading one column as dates: column 0 compares each item's Text, any
''' other index compares that SubItem's Text, and both are converted with CType to Date before
''' Date.Compare. The constructor fixes the column and direction, and Descending, from the class's
''' own nested SortOrder enum, negates the result. Text that cannot convert to Date raises
''' InvalidCastException during sorting.
''' </summary>
Public Class ListViewColumnSorter
    Implements System.Collections.IComparer
    Private mSortColumn As Integer
    Private mSortOrder As ListViewColumnSorter.SortOrder

    Sub New(ByVal sortColumn As Integer, ByVal sortOrder As ListViewColumnSorter.SortOrder)
        mSortColumn = sortColumn
        mSortOrder = sortOrder
    End Sub

    Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim ret As Integer
        Dim lvx As System.Windows.Forms.ListViewItem = CType(x, System.Windows.Forms.ListViewItem)
        Dim lvy As System.Windows.Forms.ListViewItem = CType(y, System.Windows.Forms.ListViewItem)

        If mSortColumn = 0 Then
            ret = Date.Compare(CType(lvx.Text, Date), CType(lvy.Text, Date))
        Else
            ret = Date.Compare(CType(lvx.SubItems(mSortColumn).Text, Date), CType(lvy.SubItems(mSortColumn).Text, Date))
        End If

        If mSortOrder = ListViewColumnSorter.SortOrder.Descending Then ret = -ret

        Return ret
    End Function

    Enum SortOrder As Integer
        Ascending = 0
        Descending = 1
    End Enum
End Class
