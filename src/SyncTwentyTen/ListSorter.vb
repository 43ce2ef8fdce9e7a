''' <summary>
''' Holds a nested IComparer that orders ListView items by the text of one subitem column. The
''' column is chosen in the constructor and defaults to 0, and the comparison is culture-sensitive.
''' </summary>
Public Class ListSorter

    Class ListViewItemComparer
        Implements IComparer

        Private col As Integer
        Public Sub New()
            col = 0
        End Sub
        Public Sub New(ByVal column As Integer)
            col = column
        End Sub
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim intCompare As Integer
            intCompare = -1
            ' If the cast fails or the column is past an item's subitems, the exception goes to
            ' the caller.
            intCompare = String.Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
            Return intCompare
        End Function
    End Class


End Class
