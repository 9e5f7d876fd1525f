Imports System.Collections.Generic
Imports System.Linq

Namespace Database
''' <summary>
''' Caches column metadata from information_schema per table name, as lists of ColumnInfo.
''' FormattedData uses it to look up types, nullability and lengths.
''' </summary>
Public NotInheritable Class Mapper


    Private _tables As New Dictionary(Of String, List(Of ColumnInfo))
    Public Property Tables As Dictionary(Of String, List(Of ColumnInfo))
        Get
            ' A Nothing dictionary is recreated on read, so callers never get Nothing.
            If _tables Is Nothing Then
                _tables = New Dictionary(Of String, List(Of ColumnInfo))
            End If
            Return _tables
        End Get
        Private Set(value As Dictionary(Of String, List(Of ColumnInfo)))
            _tables = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the cached columns. On a miss it loads the table and calls itself again, which then
    ''' hits the cache, or it throws when the database has no columns for that name.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal tableName As String) As List(Of ColumnInfo)
        Get
            If Not Tables.ContainsKey(tableName) Then
                AddOrUpdateTable(tableName)
                If Not Tables.ContainsKey(tableName) Then
                    Throw New Exception("Mapper Daten für " & tableName & " kann nicht erstellt werden, da Mapper keinen Eintrag für " & tableName & " registrieren kann")
                End If
            Else
                Return _tables(tableName)
            End If
            Return Item(tableName)
        End Get
    End Property
#Region "Singleton"
    ''' <summary>
    ''' The shared instance is created on first access and restricted to the firmaemis table. Init
    ''' replaces it, and Item adds other tables on demand.
    ''' </summary>
    Private Shared _instance As Mapper
    Public Shared ReadOnly Property Instance As Mapper
        Get
            If _instance Is Nothing Then
                _instance = New Mapper(New List(Of String) From {"firmaemis"})
            End If
            Return _instance
        End Get
    End Property

    Public Shared ReadOnly Property Initialized
        Get
            Return _instance IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' CreationTime and CreationEndtime bracket the load in the constructor.
    ''' </summary>
    Private _creationTime As DateTime
    Public Property CreationTime As DateTime
        Get
            Return _creationTime
        End Get
        Private Set(value As DateTime)
            _creationTime = value
        End Set
    End Property
    Private _creationEndTime As DateTime
    Public Property CreationEndtime As DateTime
        Get
            Return _creationEndTime
        End Get
        Private Set(value As DateTime)
            _creationEndTime = value
        End Set
    End Property

    ''' <summary>
    ''' Builds an unrestricted mapper that loads every table of the schema, separate from the shared
    ''' instance.
    ''' </summary>
    Public Shared Function GetNewInstance() As Mapper
        Return New Mapper()
    End Function

#End Region

    ''' <summary>
    ''' Shared across instances: while one constructor is loading, any other instance built in the
    ''' meantime skips loading and starts empty.
    ''' </summary>
    Private Shared _creating As Boolean = False
    Private Shared ReadOnly Property Creating As Boolean
        Get
            Return _creating
        End Get
    End Property

    ''' <summary>
    ''' An empty list means no restriction, and Create then loads every table of the schema.
    ''' </summary>
    Private _restrictionList As New List(Of String)
    Private Sub New(Optional TableNames As IList(Of String) = Nothing)
        If Not Creating Then
            If TableNames IsNot Nothing Then
                _restrictionList = TableNames
            End If
            _creating = True
            CreationTime = DateTime.Now

            Create()
            CreationEndtime = DateTime.Now
            _creating = False
        End If

    End Sub

    ''' <summary>
    ''' Errors are shown in a message box instead of being thrown. If construction throws, the
    ''' previous instance is kept.
    ''' </summary>
    Public Shared Sub Init(Optional ByVal restrictedList As IList(Of String) = Nothing)
        Try
            _instance = New Mapper(restrictedList)
        Catch ex As Exception
            altatecClass.MsgBox2(ex.Message, Windows.MessageBoxButton.OK, "Information!", Windows.MessageBoxImage.Information, Windows.MessageBoxOptions.None)
        End Try
    End Sub
    Public Sub Create()
        ' Tables is cleared first, so a failed query leaves the mapper empty. Errors are caught
        ' and only formatted, not rethrown.
        If Tables IsNot Nothing Then Tables.Clear()

        Try
            Dim query = "SELECT TABLE_NAME,COLUMN_NAME,IS_NULLABLE,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH,COLUMN_KEY,COLUMN_DEFAULT FROM COLUMNS WHERE" &
                " TABLE_SCHEMA = '" & EscapeSqlValue(altatecClass.DB_Datenbank.Trim) & "'"
            If _restrictionList IsNot Nothing AndAlso _restrictionList.Count > 0 Then
                ' Table names are joined with OR, so two names give AND (TABLE_NAME = 'a' OR
                ' TABLE_NAME = 'b').
                Dim restrictions As New List(Of String)(From tableName In _restrictionList Select "TABLE_NAME = '" & EscapeSqlValue(tableName.Trim) & "'")
                query &= " AND (" & String.Join(" OR ", restrictions) & ")"
            End If

            Dim mapperConnString = GetMapperConnectionString()

            Dim colLi As New EntitySelection(Of ColumnInfo)(query, mapperConnString)
            ' Groups the rows by TABLE_NAME into one column list per table.
            Tables = colLi.GroupBy(Function(x) x.TABLE_NAME).ToDictionary(Function(group) group.Key, Function(group) group.ToList)

        Catch ex As Exception
            Dim x = altatecClass.getErr(ex).ToString
        End Try
    End Sub
    Public Sub AddOrUpdateTable(ByVal tableName As String)
        If Tables Is Nothing Then
            Tables = New Dictionary(Of String, List(Of ColumnInfo))
        Else
            ' Removing the entry first lets the reload below replace stale metadata.
            If Tables.ContainsKey(tableName) Then Tables.Remove(tableName)
        End If

        If _restrictionList Is Nothing Then _restrictionList = New List(Of String)
        ' The name is added only to a non-empty restriction list, so a later Create keeps this
        ' table. An empty list stays empty, because adding one name would narrow "all tables" to
        ' just that table.
        If _restrictionList.Count > 0 AndAlso _restrictionList.IndexOf(tableName) = -1 Then
            _restrictionList.Add(tableName)
        End If

        Dim query = "SELECT TABLE_NAME,COLUMN_NAME,IS_NULLABLE,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH,COLUMN_KEY,COLUMN_DEFAULT FROM COLUMNS WHERE" &
                " TABLE_SCHEMA = '" & EscapeSqlValue(altatecClass.DB_Datenbank.Trim) & "'" & " AND TABLE_NAME = '" & EscapeSqlValue(tableName) & "'"
        Dim mapperConnString = GetMapperConnectionString()


        Dim colLi As New EntitySelection(Of ColumnInfo)(query, mapperConnString)
        ' Nothing is stored when the table has no columns, and Item then throws.
        If colLi IsNot Nothing AndAlso colLi.Count > 0 Then
            Tables.Add(tableName, colLi.ToList)
        End If

    End Sub
    ''' <summary>
    ''' Doubles backslashes and single quotes for use inside a quoted SQL literal. Null or empty
    ''' input is returned as given.
    ''' </summary>
    Private Shared Function EscapeSqlValue(ByVal value As String) As String
        If String.IsNullOrEmpty(value) Then Return value
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function
    Private Function GetMapperConnectionString() As String
        ' Uses the application's server and credentials but the information_schema database, which
        ' is why the queries name COLUMNS without a schema prefix.
        Dim lConnStr = New altatecConnectionString() With {.Datenbank = "information_schema",
                                                        .DatenbankUser = altatecClass.DB_User,
                                                        .Passwort = altatecClass.DB_PWD,
                                                        .Port = altatecClass.DB_Port,
                                                        .Server = altatecClass.DB_Server}

        Return lConnStr.ConnectionString

    End Function
End Class
End Namespace
