' Wraps MySQL access so that each public call opens its own connection through Connect, runs one
' piece of SQL and closes that connection in a Finally block before returning. GetResult fills a
' DataSet and then passes its first table through RepairDataSet, which replaces date-time and
' tinyint columns with text copies named with the help of CustomDataColumn. The other methods run
' commands, stored procedures or multi-statement scripts without returning rows, apart from the
' single return value of ExecuteProcedure. ConnectionStringObject decides where every connection
' points, and DEVELOPMENT_MODE overrides whatever value was set on it.
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient
Public Class MySQLDatabase
    Implements IDisposable
    Public connecionEstablished As hasConnected
    ''' <summary>
    ''' Shared by every instance; the ConnectionStringObject getter hands this out in place of the
    ''' stored value whenever DEVELOPMENT_MODE is true, while the setter still stores its value for
    ''' when the mode is off.
    ''' </summary>
    Private Shared _developmentConnectionString As ConnectionString = New ConnectionString("192.168.17.101", "altatec", "root", "<password>", "3306")
    Private m_connectionStringObject As ConnectionString
    Public Property ConnectionStringObject As ConnectionString
        Get
            If DEVELOPMENT_MODE Then
                Return _developmentConnectionString
            End If
            Return m_connectionStringObject
        End Get
        Set(value As ConnectionString)
            m_connectionStringObject = value
        End Set
    End Property

    ''' <summary>
    ''' Holds only the connection of the call in progress: Connect replaces it each time and every
    ''' public method closes it before returning, with GetResult and ExecuteProcedure also setting
    ''' it to Nothing.
    ''' </summary>
    Private m_connectionObject As MySqlConnection
    Public Property ConnectionObject As MySqlConnection
        Get
            Return m_connectionObject
        End Get
        Set(value As MySqlConnection)
            m_connectionObject = value
        End Set
    End Property

    Private m_notificationMessages As New ObservableCollection(Of String)
    Public Property NotificationMessages As ObservableCollection(Of String)
        Get
            Return m_notificationMessages
        End Get
        Set(value As ObservableCollection(Of String))
            m_notificationMessages = value
        End Set
    End Property

    Sub New()
        m_connectionStringObject = ClientConnectionString
    End Sub

    Sub New(mConnectionString As ConnectionString)
        Me.ConnectionStringObject = mConnectionString
    End Sub
    Sub New(mConnectionString As String)
        Me.ConnectionStringObject = ConnectionString.tryParse(mConnectionString)
    End Sub

    ''' <summary>
    ''' Builds a new MySqlConnection from the current ConnectionStringObject and opens it; callers
    ''' must run this before creating their command, and a failed Open throws straight to them.
    ''' </summary>
    Private Sub Connect()
        Me.ConnectionObject = New MySqlConnection(Me.ConnectionStringObject.getConnectionString())
        Me.ConnectionObject.Open()
    End Sub

    ''' <summary>
    ''' Returns the filled DataSet disconnected. The connection is already closed when RepairDataSet
    ''' runs, so the repair touches only the in-memory copy, and callers receive date-time and
    ''' tinyint columns as text.
    ''' </summary>
    Public Function GetResult(command As String) As DataSet
        Me.Connect()
        Dim cmd As New MySqlCommand(command, Me.ConnectionObject)
        Dim resultAdapter As New MySqlDataAdapter(command, Me.ConnectionObject)
        Dim resultDataSet As New DataSet
        resultDataSet.EnforceConstraints = False
        Try
            resultAdapter.Fill(resultDataSet)
        Finally
            ' Runs even when Fill throws; clearing ConnectionObject afterwards leaves the next
            ' call to depend on Connect for a fresh connection.
            Me.ConnectionObject.Close()

            resultAdapter.Dispose()
            command = Nothing
            Me.ConnectionObject = Nothing
        End Try

        RepairDataSet(resultDataSet, MySqlDbType.DateTime)
        RepairDataSet(resultDataSet, MySqlDbType.UByte)


        Return resultDataSet
    End Function
    Public Function ExecuteProcedure(procedureName As String) As ULong
        Me.Connect()
        Dim cmd As New MySqlCommand(procedureName, Me.m_connectionObject)
        cmd.CommandType = CommandType.StoredProcedure
        cmd.Parameters.AddWithValue("rvalue", MySqlDbType.Int32)
        cmd.Parameters("rvalue").Direction = ParameterDirection.ReturnValue
        Dim ID As ULong
        Try
            cmd.ExecuteNonQuery()


            ' The return value goes through ToString before conversion, so a negative, empty or
            ' non-numeric result throws here; the Finally block still closes the connection and
            ' disposes the command.
            ID = Convert.ToUInt64(cmd.Parameters("rvalue").Value.ToString)
        Finally
            Me.ConnectionObject.Close()
            cmd.Dispose()
            Me.ConnectionObject = Nothing
        End Try

        Return ID
    End Function

    '**************************************************************************************************
    '* Function that repares certain datatypes in the datset
    '* The encoding started being a problem through the removal of the classic ASP of altatec
    '* Therefore text is  by default as UTF-8_general_ci and it somehow showed up as utf_0900_ai_ci
    '* which is noch compataible with vb.net
    '* This function replaces the types that are posing problems
    '**************************************************************************************************
    Private Sub RepairDataSet(ByRef dataset As DataSet, _type As MySqlDbType)
        ' Maps the requested type to the lowered DataType name to look for: DateTime or Date
        ' search for mysqldatetime, UByte or Byte for tinyint. Any other type leaves the search
        ' text empty, so no column matches and the table stays unchanged.
        Dim searchTypename As String = String.Empty
        Select Case _type
            Case MySqlDbType.DateTime, MySqlDbType.Date
                searchTypename = "mysqldatetime"
            Case MySqlDbType.UByte, MySqlDbType.Byte
                searchTypename = "tinyint"
        End Select

        Dim resultTable As DataTable = dataset.Tables(0)
        Dim columnsAffectedID As New ObservableCollection(Of Integer)
        Dim columnsAffected As New ObservableCollection(Of CustomDataColumn)


        ' Indexes are gathered first because the next loop renames columns and appends new ones
        ' while those indexes are still being used.
        For i = 0 To resultTable.Columns.Count - 1
            If resultTable.Columns(i).DataType.Name.ToLower() = searchTypename Then
                columnsAffectedID.Add(i)
            End If
        Next
        For i = 0 To columnsAffectedID.Count - 1
            Dim newObj = New CustomDataColumn(resultTable.Columns(columnsAffectedID(i)).ColumnName, columnsAffectedID(i), _type)
            columnsAffected.Add(newObj)
            ' The original is renamed before the new column is added, since one table can't hold
            ' two columns with the same name. Example: Datum becomes Datum_old and a new Datum is
            ' appended at the end, so repaired columns move behind all others; Columns.Add with
            ' only a name creates a String column.
            resultTable.Columns(columnsAffectedID(i)).ColumnName = newObj.ColumnNameOld
            resultTable.Columns.Add(newObj.ColumnName)

        Next

        For i = 0 To resultTable.Rows.Count - 1
            For y = 0 To columnsAffected.Count - 1
                ' Each value is copied as text; a DBNull value becomes an empty string because its
                ' ToString returns one.
                resultTable.Rows(i).Item(columnsAffected(y).ColumnName) = resultTable.Rows(i).Item(columnsAffected(y).ColumnNameOld).ToString
            Next
        Next
        For i = 0 To columnsAffected.Count - 1
            resultTable.Columns.Remove(columnsAffected(i).ColumnNameOld)
        Next
        columnsAffected = Nothing
        columnsAffectedID = Nothing
    End Sub
    Friend Class CustomDataColumn
        Private typeOfColumn As MySqlDbType
        Sub New(_columnName As String, _affectedColumnID As Integer, _type As MySqlDbType)
            Me.typeOfColumn = _type
            Me.AffectedColumnID = _affectedColumnID
            Me.ColumnName = _columnName
            Me.makeColumn()

        End Sub
        Private m_affectedColumnID As Integer
        Public Property AffectedColumnID As Integer
            Get
                Return m_affectedColumnID
            End Get
            Set(value As Integer)
                m_affectedColumnID = value
            End Set
        End Property
        Private m_column As DataColumn
        Public ReadOnly Property Column As DataColumn
            Get
                Return m_column
            End Get
        End Property
        Private m_columnName As String
        Public Property ColumnName As String
            Get
                Return m_columnName
            End Get
            Set(value As String)
                m_columnName = value
            End Set
        End Property
        Public ReadOnly Property ColumnNameOld As String
            Get
                Return Me.ColumnName + "_old"
            End Get
        End Property
        ''' <summary>
        ''' Builds a String column for DateTime and an SByte column for UByte; for any other type
        ''' Column stays Nothing.
        ''' </summary>
        Private Sub makeColumn()
            Select Case typeOfColumn
                Case MySqlDbType.DateTime
                    m_column = New DataColumn(Me.ColumnName, GetType(System.String))
                Case MySqlDbType.UByte
                    m_column = New DataColumn(Me.ColumnName, GetType(SByte))
            End Select
        End Sub
    End Class

    Public Sub ExecuteScalar(command As String)
        Me.Connect()
        Dim cmd As New MySqlCommand(command, Me.ConnectionObject)
        Try
            cmd.ExecuteNonQuery()
        Finally
            Me.ConnectionObject.Close()
            cmd.Dispose()
        End Try
        command = Nothing
    End Sub
    ''' <summary>
    ''' Reports failure through the return value: any exception from ExecuteNonQuery gives False
    ''' instead of propagating. Connect runs before the Try, so an error while opening still throws.
    ''' </summary>
    Public Function Execute(command As String) As Boolean
        Me.Connect()
        Dim success As Boolean = True

        Dim cmd As New MySqlCommand(command, Me.ConnectionObject)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            success = False
        Finally
            Me.ConnectionObject.Close()
            command = Nothing
        End Try

        Return success
    End Function

    Public Sub ExecuteScalar(command As String, paramatername As String, data() As Byte)
        Me.Connect()
        Dim cmd As New MySqlCommand(command, Me.ConnectionObject)
        cmd.Parameters.AddWithValue(paramatername, data)
        Try
            cmd.ExecuteNonQuery()
        Finally
            Me.ConnectionObject.Close()
        End Try
        command = Nothing
    End Sub

    ''' <summary>
    ''' Opens its own connection through the script instead of Connect. Statements in the query must
    ''' be separated by @@, which keeps procedure bodies containing semicolons from being split.
    ''' </summary>
    Public Sub CreateProcedure(query As String)
        Me.ConnectionObject = New MySqlConnection(Me.ConnectionStringObject.getConnectionString())
        Dim myscript As New MySqlScript(Me.ConnectionObject)
        myscript.Delimiter = "@@"
        myscript.Query = query
        myscript.Connection.Open()
        Try
            myscript.Execute()
        Finally
            myscript.Connection.Close()
            myscript.Connection.Dispose()
        End Try
        Me.ConnectionObject.Close()
    End Sub

    Delegate Function hasConnected() As Boolean

    ''' <summary>
    ''' The empty Catch covers a ConnectionObject that is already Nothing, as GetResult and
    ''' ExecuteProcedure leave it; any error from Close is ignored.
    ''' </summary>
    Private Sub IDisposable_Dispose() Implements IDisposable.Dispose
        Try
            Me.ConnectionObject.Close()
        Catch
        Finally
            Me.ConnectionObject = Nothing
        End Try

        GC.SuppressFinalize(Me)
    End Sub
End Class
