' Plain data holder pairing a sorted column's identifier with its sort direction.
Namespace GridViewCustomSerialization
Public Class SortDescriptorProxy

	Public Property ColumnUniqueName As String

	Public Property SortDirection As ComponentModel.ListSortDirection

End Class
End Namespace
