''' <summary>
''' Sorts ListViewItems by the date held in one column, reading Text for column 0 and
''' SubItems(column).Text otherwise, then converting both via CType and comparing with Date.Compare.
''' Direction uses the Windows Forms SortOrder: only Descending flips the sign, so None sorts the
''' same as Ascending. Unconvertible text throws InvalidCastException.
''' </summary>
Public Class ListViewDateSort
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
            ret = Date.Compare(CType(lvx.Text, Date), CType(lvy.Text, Date))
        Else
            ret = Date.Compare(CType(lvx.SubItems(mSortColumn).Text, Date), CType(lvy.SubItems(mSortColumn).Text, Date))
        End If

        If mSortOrder = System.Windows.Forms.SortOrder.Descending Then ret = -ret

        Return ret
    End Function
End Class
