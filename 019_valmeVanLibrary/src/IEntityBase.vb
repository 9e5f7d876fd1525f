''' <summary>
''' Lockable, change-notifying entity that reports its table as a string and as a Modules value, and
''' returns row values and its primary key as strings.
''' </summary>
Public Interface IEntityBase
	Inherits IObjectCoordinated
	Property Locked() As Boolean
	Function GetTableName() As String
	ReadOnly Property Tablename() As Modules
	Function Row(ByVal elementName As String) As String
	ReadOnly Property PrimaryKeyValue As String
End Interface
