''' <summary>
''' Bundles a query's SQL text with its ConnectionString and primary key name, all read-only.
''' </summary>
Public Interface IQuery
	ReadOnly Property PrimaryKey As String
	ReadOnly Property ConnectionString As ConnectionString
	ReadOnly Property Query As String
End Interface
