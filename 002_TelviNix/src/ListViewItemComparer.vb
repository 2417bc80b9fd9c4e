''' <summary>
''' Orders ListView items by one sub-item column's text, column 0 by default, using
''' culture-sensitive, case-sensitive String.Compare.
''' </summary>
Public Class ListViewItemComparer
    Implements System.Collections.IComparer

    Private col As Integer
    Public Sub New()
        col = 0
    End Sub
    Public Sub New(ByVal column As Integer)
        col = column
    End Sub
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Return String.Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, _
        ListViewItem).SubItems(col).Text)
    End Function

End Class
