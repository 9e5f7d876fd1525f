' Contracts for the data layer. They cover connection settings with extra named parameters,
' command arguments that name a target table, and entities. An entity can be compared for
' equality, exposes an integer primary key, its table name, field names and a name-to-value
' container, and can refresh itself from a DataRow.
Namespace Database

Public Interface IConnectionString
    Property Server As String
    Property Database As String
    Property User As String
    Property Port As Integer
    Property Params As Dictionary(Of String, String)
End Interface

Public Interface IDatabaseCommandArgs(Of T)
    ReadOnly Property Table_T As String
End Interface

Public Interface IEntity
    Inherits IEquatable(Of IEntity)

    Function GetPrimaryKey() As PrimaryKey(Of Integer)

    Function GetDataContainer() As Dictionary(Of String, Object)

    Function TableName() As String

    Function GetFields() As List(Of String)

    Function GetFieldsAsProperties() As List(Of System.Reflection.PropertyInfo)

    Sub ReloadRow(row As DataRow)
End Interface

End Namespace
