''' <summary>
''' Result of one SQL statement, read row by row and column by name.
''' </summary>
Public Class Table

    Private _values As DataRowCollection

    Public Sub New(ByVal sqlString As String, ByVal connectionString As String)
        Using myDatabase As New MySQLDatabase(connectionString)
            _values = myDatabase.GetResult(sqlString).Tables(0).Rows
        End Using
    End Sub

    Public ReadOnly Property Values As DataRowCollection
        Get
            Return _values
        End Get
    End Property

    Public Function GetValueByRow(ByVal columnName As String, ByVal rowNr As Integer) As Object
        Return _values(rowNr)(columnName)
    End Function

End Class

''' <summary>
''' The rows of the entity's table (fields from altatecClass.GetFelder) on the client connection,
''' each row as one entity. The filter is the text after WHERE.
''' </summary>
Public Class Table(Of T As {EntityBase, New})
    Implements ICollection(Of T)
    Implements IDisposable

    Private _items As New List(Of T)

    Public Sub New()
        Me.New("", "")
    End Sub

    Public Sub New(ByVal filter As String)
        Me.New("", filter)
    End Sub

    Public Sub New(ByVal fields As String, ByVal filter As String)
        Dim entity As New T
        If String.IsNullOrEmpty(fields) Then fields = GetFelder(entity.Tablename)
        If String.IsNullOrEmpty(fields) Then fields = "*"
        Dim sSQL As String = "SELECT " & fields & " FROM `" & entity.GetTableName() & "`"
        If Not String.IsNullOrEmpty(filter) Then sSQL &= " WHERE " & filter

        Using myDatabase As New MySQLDatabase()
            For Each row As DataRow In myDatabase.GetResult(sSQL).Tables(0).Rows
                Dim item As New T
                item.ReloadRow(row)
                _items.Add(item)
            Next
        End Using
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As T
        Get
            Return _items(index)
        End Get
    End Property

    Public ReadOnly Property Count As Integer Implements ICollection(Of T).Count
        Get
            Return _items.Count
        End Get
    End Property

    Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of T).IsReadOnly
        Get
            Return False
        End Get
    End Property

    Public Sub Add(item As T) Implements ICollection(Of T).Add
        _items.Add(item)
    End Sub

    Public Sub Clear() Implements ICollection(Of T).Clear
        _items.Clear()
    End Sub

    Public Function Contains(item As T) As Boolean Implements ICollection(Of T).Contains
        Return _items.Contains(item)
    End Function

    Public Sub CopyTo(array() As T, arrayIndex As Integer) Implements ICollection(Of T).CopyTo
        _items.CopyTo(array, arrayIndex)
    End Sub

    Public Function Remove(item As T) As Boolean Implements ICollection(Of T).Remove
        Return _items.Remove(item)
    End Function

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        Return _items.GetEnumerator()
    End Function

    Private Function IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _items.Clear()
    End Sub

End Class
