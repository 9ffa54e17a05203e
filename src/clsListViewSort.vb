''' <summary>
''' Compares two ListViewItems by their text in SortColumn, where column 0 is the item's own text
''' and a missing subitem counts as empty; ascending or descending by Order. SortOrder.None
''' counts every pair as equal, leaving the order as it is.
''' </summary>
Public Class clsListViewSort
    Implements IComparer

    Public Property SortColumn As Integer = 0
    Public Property Order As SortOrder = SortOrder.None

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim Result As Integer = String.Compare(ColumnText(CType(x, ListViewItem)), ColumnText(CType(y, ListViewItem)))
        Select Case Order
            Case SortOrder.Ascending
                Return Result
            Case SortOrder.Descending
                Return -Result
            Case Else
                Return 0
        End Select
    End Function

    Private Function ColumnText(ByVal LI As ListViewItem) As String
        If SortColumn < LI.SubItems.Count Then Return LI.SubItems(SortColumn).Text
        Return ""
    End Function
End Class
