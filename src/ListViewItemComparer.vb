''' <summary>
''' Sorts the search result list by the clicked column: columns holding numbers in both items
''' compare by value, the others by text.
''' </summary>
Public Class ListViewItemComparer
    Implements IComparer

    Private i_列 As Integer

    Public Sub New(ByVal column As Integer)
        i_列 = column
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim cx As String = CType(x, ListViewItem).SubItems(i_列).Text
        Dim cy As String = CType(y, ListViewItem).SubItems(i_列).Text
        If IsNumeric(cx) And IsNumeric(cy) Then
            Return Val(cx).CompareTo(Val(cy))
        End If
        Return String.Compare(cx, cy)
    End Function
End Class
