Imports System.Collections.ObjectModel
Imports brinoFen.Entities

Namespace Database
    ''' <summary>
    ''' EntitySelection
    ''' Klasse um einfach Collections vom Typ eines Datenbank-Eintrags anlegen zu können.
    ''' </summary>
    ''' <typeparam name="T">Typ von IEntity der im EntitySelection enthalten ist.</typeparam>
    Public Class EntitySelection(Of T As {IEntity, New})
        Inherits ObservableCollection(Of T)

        ''' <summary>
        ''' Connection string used by the most recent database load in this selection, after an
        ''' empty argument was replaced by DB_ConnString; it stays Nothing when the selection was
        ''' built from an existing list or with the protected constructor.
        ''' </summary>
        Private _lastConnectionString As String
        Property LastConnectionString As String
            Get
                Return _lastConnectionString
            End Get
            Private Set(value As String)
                _lastConnectionString = value
            End Set
        End Property

        ''' <summary>
        ''' Creates an empty selection without any database query; it is reachable only from derived
        ''' classes.
        ''' </summary>
        Protected Sub New()

        End Sub

        ''' <summary>
        ''' With True, the generated statement has nothing after the table name, e.g. "SELECT
        ''' Nummer,Name FROM s_x ", so every row of T's table is loaded.
        ''' </summary>
        Sub New(ByVal StartWhereOrInnerJoinCondition As Boolean, Optional ByVal connectionString As String = "")
            AddRangeFromDatabase(Nothing, StartWhereOrInnerJoinCondition, connectionString)
        End Sub

        ''' <summary>
        ''' The flag decides how sqlString is used: True appends it after a SELECT built from T's
        ''' fields and table, False sends it unchanged as a complete statement.
        ''' </summary>
        Sub New(sqlString As String, StartWhereOrInnerJoinCondition As Boolean, Optional ByVal connectionString As String = "")
            AddRangeFromDatabase(sqlString, StartWhereOrInnerJoinCondition, connectionString)
        End Sub

        ''' <summary>
        ''' sqlString must be a complete SELECT whose columns ReloadRow on T can consume.
        ''' </summary>
        Sub New(sqlString As String, Optional ByVal connectionString As String = "")
            AddRangeFromDatabase(sqlString, connectionString)
        End Sub
        Sub New(sqlString As String)
            AddRangeFromDatabase(sqlString, "")
        End Sub

        ''' <summary>
        ''' Wraps an existing sequence without touching the database.
        ''' </summary>
        Sub New(list As IEnumerable(Of T))
            AddRange(list)
        End Sub


        ''' <summary>
        ''' Items are added one at a time, so each one raises its own CollectionChanged
        ''' notification; a Nothing sequence is ignored and the collection is left unchanged.
        ''' </summary>
        Sub AddRange(ByVal enumerable As IEnumerable(Of T))
            If Not enumerable Is Nothing Then
                For Each item As T In enumerable
                    Me.Add(item)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Core loader: resolves the connection, runs the query and creates one new T per row. If
        ''' both the argument and DB_ConnString are empty, no query is run and the collection stays
        ''' empty. sBM is passed to getDataTable and not read afterwards.
        ''' </summary>
        Private Sub AddRangeFromDatabase(ByVal sqlString As String, Optional ByVal connectionString As String = "")
            If String.IsNullOrEmpty(connectionString) Then
                connectionString = DB_ConnString
            End If
            LastConnectionString = connectionString

            If Not String.IsNullOrEmpty(LastConnectionString) Then
                Dim sBM As String = ""
                Using dt As SafeDataTable = getDataTable(sqlString, sBM, LastConnectionString)
                    If Not dt Is Nothing Then
                        For Each row As DataRow In dt.Rows
                            Dim singleEntity As New T()

                            For Each rowItem As Object In row.ItemArray
                                If (Not rowItem Is Nothing) And Not IsDBNull(rowItem) Then
                                    If rowItem.GetType() Is GetType(Int64) Then rowItem = Convert.ToInt64(rowItem)
                                End If
                            Next

                            ' The whole DataRow is handed to the entity, so T decides which
                            ' columns it reads and how it converts them.
                            singleEntity.ReloadRow(row)
                            Add(singleEntity)
                        Next
                        dt.Clear()
                    End If
                End Using
                sBM = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Example: fields {"Nummer","Name"}, table "s_x" and sqlString "WHERE Nummer &gt; 5"
        ''' produce "SELECT Nummer,Name FROM s_x WHERE Nummer &gt; 5". The field list and table name
        ''' come from a throwaway T instance.
        ''' </summary>
        Private Sub AddRangeFromDatabase(ByVal sqlString As String, StartWhereOrInnerJoinCondition As Boolean, Optional ByVal connectionString As String = "")
            If StartWhereOrInnerJoinCondition = True Then
                Dim data As New T
                Dim newSqlString As String = "SELECT " & String.Join(",", data.GetFields()) & " FROM " & data.TableName() & " " & sqlString
                AddRangeFromDatabase(newSqlString, connectionString)
            Else
                AddRangeFromDatabase(sqlString, connectionString)
            End If
        End Sub

        ''' <summary>
        ''' Builds the key filter with CStr, e.g. key column Nummer and id 42 give "... WHERE Nummer
        ''' = 42", and queries on DB_ConnString. Returns Nothing when T has no primary key or no row
        ''' matches; if several rows match, the first one is returned.
        ''' </summary>
        Public Shared Function GetSingleEntity(ByVal id As Int64) As T
            Dim data As New T
            Dim pk As PrimaryKey(Of Integer) = data.GetPrimaryKey()
            If Not pk Is Nothing Then
                Dim esByName As EntitySelection(Of T) = New EntitySelection(Of T)("SELECT " & String.Join(",", data.GetFields()) & " FROM " & data.TableName() & " WHERE " & pk.Name & " = " & CStr(id))
                If Not esByName Is Nothing Then
                    If esByName.Count > 0 Then
                        Return esByName(0)
                    End If
                End If
            End If
            Return Nothing
        End Function
        ''' <summary>
        ''' Re-reads the row of the given entity using its own fields, table and current key value.
        ''' The result is an UnknownEntity, not the entity's own type, and the passed entity is not
        ''' modified.
        ''' </summary>
        Public Shared Function GetSingleEntity(ByVal entity As IEntity) As IEntity
            Dim pk As PrimaryKey(Of Integer) = entity.GetPrimaryKey()
            If Not pk Is Nothing Then
                Dim esByName As New EntitySelection(Of UnknownEntity)("SELECT " & String.Join(",", entity.GetFields()) & " FROM " & entity.TableName() & " WHERE " & pk.Name & " = " & CStr(pk.Value), False)
                If Not esByName Is Nothing Then
                    If esByName.Count > 0 Then
                        Return esByName(0)
                    End If
                End If
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' The condition is appended after the generated SELECT. The function returns the first
        ''' loaded entity, or Nothing when no row is found.
        ''' </summary>
        Public Shared Function GetSingleEntity(ByVal whereOrInnerJoinCondition As String, Optional ByVal connectionString As String = "") As T
            Dim esByName As EntitySelection(Of T) = New EntitySelection(Of T)(whereOrInnerJoinCondition, True, connectionString)
            If esByName Is Nothing Then
                Return Nothing
            ElseIf esByName.Count() < 1 Then
                Return Nothing
            Else
                Return esByName.Item(0)
            End If
        End Function


        Public Shared Function CountEntities() As Integer
            Return CountEntities("", "")
        End Function

        ''' <summary>
        ''' Example: condition "WHERE Aktiv=1" gives "SELECT COUNT(Nummer) Zaehler FROM s_x WHERE
        ''' Aktiv=1". Unlike GetSingleEntity, there is no check for a missing primary key, so T must
        ''' define one. COUNT on the key column counts only rows where that column is not NULL.
        ''' </summary>
        Public Shared Function CountEntities(ByVal StartWhereOrInnerJoinCondition As String, Optional ByVal connectionString As String = "") As Integer
            If String.IsNullOrEmpty(connectionString) Then
                connectionString = DB_ConnString
            End If

            Dim ent As New T
            Dim SqlString As String = "SELECT COUNT(" & ent.GetPrimaryKey().Name & ") Zaehler FROM " & ent.TableName()
            If Not String.IsNullOrEmpty(StartWhereOrInnerJoinCondition) Then SqlString = SqlString & " " & StartWhereOrInnerJoinCondition

            Dim sBM As String = ""
            ' Stays -1 when getDataTable returns Nothing, so callers can tell a failed query from
            ' an empty table (0).
            Dim ret As Integer = -1
            Using dt As SafeDataTable = getDataTable(SqlString, sBM, connectionString)
                If Not dt Is Nothing Then
                    ' COUNT always yields exactly one row, read through the Zaehler alias set in
                    ' the statement.
                    ret = Convert.ToInt32(dt.Rows(0)("Zaehler"))
                End If
            End Using
            sBM = Nothing
            Return ret
        End Function

    End Class

    ''' <summary>
    ''' Key column name plus key value; both setters are private, so the values can be set only
    ''' through the constructor.
    ''' </summary>
    Public Class PrimaryKey(Of T)
        Private _name As String
        Private _value As T

        Property Name As String
            Get
                Return _name
            End Get
            Private Set(value As String)
                _name = value
            End Set
        End Property

        Property Value As T
            Get
                Return _value
            End Get
            Private Set(newValue As T)
                _value = newValue
            End Set
        End Property

        Public Sub New(pKeyName As String, pKeyValue As T)
            Me.Name = pKeyName
            Me.Value = pKeyValue
        End Sub

    End Class

End Namespace
