Option Compare Text

Namespace Database.Parameters
''' <summary>
''' Holds one blob value for a row, together with its parameter name, the owning row's primary key
''' and the column metadata. All setters are private, so the object does not change after
''' construction.
''' </summary>
Public Class DatabaseCommandParameter

    Private _refColumn As ColumnInfo
    Public Property RefColumn As ColumnInfo
        Get
            Return _refColumn
        End Get
        Private Set(value As ColumnInfo)
            _refColumn = value
        End Set
    End Property

    Private _name As String
    Public Property Name As String
        Get
            Return _name
        End Get
        Private Set(value As String)
            _name = value
        End Set
    End Property

    Private _value As Object
    Public Property Value As Object
        Get
            Return _value
        End Get
        Private Set(value As Object)
            _value = value
        End Set
    End Property

    Private _id As Long
    Public Property ID As Long
        Get
            Return _id
        End Get
        Private Set(value As Long)
            _id = value
        End Set
    End Property

    Public Sub New(primaryKeyValue As Long, parameterName As String, parameterValue As Object, colInfo As ColumnInfo)
        ' Arguments are checked in this order: name, column info, then a positive key. A key of
        ' zero or less, such as the -1 default of DatabaseCommandArgs.ID, throws.
        If String.IsNullOrEmpty(parameterName) Then
            Throw New ArgumentException("Es wurde kein Argument angegeben für ")
        End If
        If colInfo Is Nothing Then
            Throw New ArgumentException("Es wurde keine Spalteninformation mitgegeben. Das DatabaseCommandParamete Oojekt kann nicht instanziert werden")
        End If
        If primaryKeyValue <= 0 Then
            Throw New ArgumentException("Es wurde keine gültige ID mitgegeben")
        End If
        ID = primaryKeyValue
        RefColumn = colInfo
        Name = parameterName
        ' Option Compare Text makes this match NO as well as no. Only a value of Nothing is
        ' refused, so an empty string passes.
        If colInfo.IS_NULLABLE.ToString = "no" And parameterValue Is Nothing Then
            Throw New ArgumentException("Das Feld " & parameterName & " erlaubt keine NULL Werte")
        End If
        Value = parameterValue
    End Sub


End Class
End Namespace
