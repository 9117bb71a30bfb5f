''' <summary>
''' Sorts a ListView by the text of one column (SortColumn), ascending or descending (Order);
''' SortOrder.None leaves the items as they are.
''' </summary>
Public Class ListViewColumnSorter
    Implements System.Collections.IComparer

    Public SortColumn As Integer = 0
    Public Order As SortOrder = SortOrder.None

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim l_Result As Integer

        l_Result = String.Compare(ColumnText(x), ColumnText(y), True)
        If Order = SortOrder.Ascending Then
            Return l_Result
        ElseIf Order = SortOrder.Descending Then
            Return -l_Result
        End If
        Return 0
    End Function

    Private Function ColumnText(ByVal oItem As Object) As String
        Dim lvItem As ListViewItem = CType(oItem, ListViewItem)
        If SortColumn < lvItem.SubItems.Count Then Return lvItem.SubItems(SortColumn).Text
        Return ""
    End Function

End Class
