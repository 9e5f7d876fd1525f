Imports Telerik.Windows.Controls
Imports Telerik.Windows.Data
Imports Telerik.Windows.Persistence.Services

Namespace GridViewCustomSerialization
''' <summary>
''' Persists a RadGridView's layout (columns, sorting, grouping) through the proxies beside this file;
''' registered by EmailGruppenTabelle before LoadGridSettings (Comcenter.bin).
''' </summary>
Public Class GridViewCustomPropertyProvider
	Implements ICustomPropertyProvider

	Public Function GetCustomProperties() As CustomPropertyInfo() Implements ICustomPropertyProvider.GetCustomProperties
		Return {New CustomPropertyInfo("Columns", GetType(List(Of ColumnProxy))),
				New CustomPropertyInfo("SortDescriptors", GetType(List(Of SortDescriptorProxy))),
				New CustomPropertyInfo("GroupDescriptors", GetType(List(Of GroupDescriptorProxy)))}
	End Function

	Public Sub InitializeObject(context As Object) Implements ICustomPropertyProvider.InitializeObject
		Dim grid = TryCast(context, RadGridView)
		If grid Is Nothing Then Return
		grid.SortDescriptors.Clear()
		grid.GroupDescriptors.Clear()
	End Sub

	Public Function InitializeValue(customPropertyInfo As CustomPropertyInfo, context As Object) As Object Implements ICustomPropertyProvider.InitializeValue
		Return Nothing
	End Function

	Public Function ProvideValue(customPropertyInfo As CustomPropertyInfo, context As Object) As Object Implements ICustomPropertyProvider.ProvideValue
		Dim grid = TryCast(context, RadGridView)
		If grid Is Nothing Then Return Nothing
		Select Case customPropertyInfo.Name
			Case "Columns"
				Return grid.Columns.Select(Function(c) New ColumnProxy With {.UniqueName = c.UniqueName, .DisplayOrder = c.DisplayIndex,
														   .Header = If(c.Header, "").ToString(), .Width = c.Width}).ToList()
			Case "SortDescriptors"
				Return grid.SortDescriptors.Select(Function(d) New SortDescriptorProxy With {.ColumnUniqueName = d.SortMember, .SortDirection = d.SortDirection}).ToList()
			Case "GroupDescriptors"
				Return grid.GroupDescriptors.Select(Function(d) New GroupDescriptorProxy With {.ColumnUniqueName = d.GroupMember, .SortDirection = d.SortDirection}).ToList()
		End Select
		Return Nothing
	End Function

	Public Sub RestoreValue(customPropertyInfo As CustomPropertyInfo, context As Object, value As Object) Implements ICustomPropertyProvider.RestoreValue
		Dim grid = TryCast(context, RadGridView)
		If grid Is Nothing OrElse value Is Nothing Then Return
		Select Case customPropertyInfo.Name
			Case "Columns"
				For Each proxy As ColumnProxy In CType(value, List(Of ColumnProxy))
					Dim column = grid.Columns(proxy.UniqueName)
					If column Is Nothing Then Continue For
					If proxy.DisplayOrder >= 0 AndAlso proxy.DisplayOrder < grid.Columns.Count Then column.DisplayIndex = proxy.DisplayOrder
					column.Header = proxy.Header
					column.Width = proxy.Width
				Next
			Case "SortDescriptors"
				For Each proxy As SortDescriptorProxy In CType(value, List(Of SortDescriptorProxy))
					grid.SortDescriptors.Add(New SortDescriptor With {.Member = proxy.ColumnUniqueName, .SortDirection = proxy.SortDirection})
				Next
			Case "GroupDescriptors"
				For Each proxy As GroupDescriptorProxy In CType(value, List(Of GroupDescriptorProxy))
					grid.GroupDescriptors.Add(New GroupDescriptor With {.Member = proxy.ColumnUniqueName, .SortDirection = proxy.SortDirection})
				Next
		End Select
	End Sub

End Class
End Namespace
