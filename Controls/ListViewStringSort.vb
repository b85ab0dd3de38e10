''' <summary>
''' Sorts ListViewItems by the text of one column: column 0 reads item Text, any other index reads
''' SubItems(column).Text, and the two are compared with String.CompareTo, which uses the current
''' culture. Only Descending negates the result, so None sorts ascending. Digits compare as
''' characters, so "10" precedes "9".
''' </summary>
Public Class ListViewStringSort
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
            ret = lvx.Text.CompareTo(lvy.Text)
        Else
            ret = lvx.SubItems(mSortColumn).Text.CompareTo(lvy.SubItems(mSortColumn).Text)
        End If

        If mSortOrder = System.Windows.Forms.SortOrder.Descending Then ret = -ret

        Return ret
    End Function
End Class
