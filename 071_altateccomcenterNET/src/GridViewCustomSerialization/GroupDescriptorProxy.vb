' Plain data holder pairing a grouped column's identifier with an optional sort direction.
Namespace GridViewCustomSerialization
Public Class GroupDescriptorProxy

	Public Property ColumnUniqueName As String

	Public Property SortDirection As ComponentModel.ListSortDirection?

End Class
End Namespace
