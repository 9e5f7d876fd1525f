' Typed row collection that keeps an observable list of queries plus a default one, returns rows
' as observable collections, and runs queries submitted in three ways.
Imports System.Collections.ObjectModel

Public Interface ITable(Of T)
	Inherits ICollection(Of T)

	ReadOnly Property Queries As ObservableCollection(Of IQuery)
	ReadOnly Property DefaultQuery As IQuery

	Function Rows(ByVal rowNr As Integer) As ObservableCollection(Of T)

	''' <summary>
	''' Overloads take raw SQL, SQL with an explicit ConnectionString, or an IQuery.
	''' </summary>
	Sub SubmitQuery(ByVal sqlString As String)
	Sub SubmitQuery(ByVal sqlString As String, ByVal cs As ConnectionString)
	Sub SubmitQuery(ByVal query As IQuery)
End Interface
