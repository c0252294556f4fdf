Option Explicit On

''' <summary>
''' Orders ListViewItems by the text of one column, for ListView.ListViewItemSorter.
''' </summary>
Public Class SSUtilsListViewItemsSorter
    Implements IComparer

    Private Column As Integer

    Public Sub New(ByVal iColumn As Integer)
        Column = iColumn
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Return String.Compare(CType(x, ListViewItem).SubItems(Column).Text, CType(y, ListViewItem).SubItems(Column).Text)
    End Function

End Class
