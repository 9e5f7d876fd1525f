' Serializable snapshot of one grid column: its identifier, place in column order, caption and
' width.
Imports Telerik.Windows.Controls

Namespace GridViewCustomSerialization
Public Class ColumnProxy

	Public Property UniqueName As String

	Public Property DisplayOrder As Integer

	Public Property Header As String

	Public Property Width As GridViewLength

End Class
End Namespace
