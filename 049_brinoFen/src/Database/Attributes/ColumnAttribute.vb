Namespace Database.Attributes
    ''' <summary>
    ''' Dieses Attribute behandelt eine Spalte innherhalb einer Tabelle.
    ''' </summary>
    ''' <remarks>
    ''' Wird als Verbindung zwischen Objekt und Tabelle innerhalb der Datenbank genutzt.
    ''' </remarks>
    Public Class ColumnAttribute
        Inherits Attribute

        Private _name As String
        Private _isPrimaryKey As Boolean

        ''' <summary>
        ''' Name der Spalte.
        ''' </summary>
        Public Property Name As String
            Get
                Return _name
            End Get
            Private Set(value As String)
                _name = value
            End Set
        End Property
        ''' <summary>
        ''' Alias der Spalte.
        ''' </summary>
        Public Property AliasName As String
        ''' <summary>
        ''' Bestimmt die Spalte als Primär-Schlüssel.
        ''' </summary>
        Public Property IsPrimaryKey As Boolean
            Get
                Return _isPrimaryKey
            End Get
            Private Set(value As Boolean)
                _isPrimaryKey = value
            End Set
        End Property

        ''' <summary>
        ''' Default-Konstruktor.
        ''' </summary>
        ''' <param name="columnName">Name der Spalte.</param>
        ''' <param name="primaryKey">(optional, standard false) Als Primary Key bestimmen.</param>
        Public Sub New(columnName As String, Optional primaryKey As Boolean = False)
            Me.Name = columnName
            Me.IsPrimaryKey = primaryKey
        End Sub
        ''' <summary>
        ''' Alternativer-Konstruktor.
        ''' </summary>
        ''' <param name="columnName">Name der Spalte.</param>
        ''' <param name="aliasName">Alias der Spalte.</param>
        ''' <param name="primaryKey">(optional, standard false) Als Primary Key bestimmen.</param>
        Public Sub New(columnName As String, aliasName As String, Optional primaryKey As Boolean = False)
            Me.Name = columnName
            Me.IsPrimaryKey = primaryKey
            Me.AliasName = aliasName
        End Sub
    End Class
End Namespace
