''' <summary>
''' Sorts ListViewItems numerically by one column: column 0 reads item Text, other indexes read
''' SubItems(column).Text, and both convert to Decimal before Decimal.Compare. Numeric comparison
''' puts "9" before "10" when ascending, where text order would put "10" first. Only Descending
''' negates the result, and None behaves as Ascending. Text that is not a number raises
''' InvalidCastException.
''' </summary>
Public Class ListViewNumericSort
    Implements System.Collections.IComparer
    Private mSortColumn As Integer
    Private mSortOrder As System.Windows.Forms.SortOrder

    Sub New(ByVal sortColumn As Integer, ByVal sortOrder As System.Windows.Forms.SortOrder)
        mSortColumn = sortColumn
        mSortOrder = sortOrder
    End Sub

    Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim ret As Integer
        Dim lvx As System.Windows.Forms.ListViewItem = CType(x, System.Windows.Forms.ListViewItem)
        Dim lvy As System.Windows.Forms.ListViewItem = CType(y, System.Windows.Forms.ListViewItem)

        If mSortColumn = 0 Then
            ret = Decimal.Compare(CType(lvx.Text, Decimal), CType(lvy.Text, Decimal))
        Else
            ret = Decimal.Compare(CType(lvx.SubItems(mSortColumn).Text, Decimal), CType(lvy.SubItems(mSortColumn).Text, Decimal))
        End If

        If mSortOrder = System.Windows.Forms.SortOrder.Descending Then ret = -ret

        Return ret
    End Function
End Class
