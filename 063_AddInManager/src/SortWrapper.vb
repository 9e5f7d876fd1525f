' Pairs a ListView item with its group so the pairs can be ordered by the text of each item's
' second column, through a comparer that casts both arguments back to this pair type.
Imports System.Windows.Forms
Imports System.Collections

Public Class SortWrapper
    Friend sortItem As ListViewItem
    Friend sortGroup As ListViewGroup

    Public Sub New(ByVal Item As ListViewItem, ByVal Group As ListViewGroup)
        sortItem = Item
        sortGroup = Group
    End Sub


    Public Class SortComparer
        Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim val As String
            Dim val2 As String
            Dim sort1 As SortWrapper

            sort1 = CType(x, SortWrapper)

            Dim sort2 As SortWrapper

            sort2 = CType(y, SortWrapper)

            ' Index 1 is the second column, so every compared item needs at least two subitems.
            val = sort1.sortItem.SubItems(1).Text
            val2 = sort2.sortItem.SubItems(1).Text

            ' String.CompareTo compares by the current culture, so "apple" sorts before "Banana".
            Return val.CompareTo(val2)

        End Function
    End Class
End Class
