' Wraps one MySQL command with its own connection. The constructor opens the connection and builds
' the command, the Reader property executes it on demand, and Dispose releases the reader, command
' and connection. Callers read through Reader and then dispose, typically in a Using block.
Imports MySql.Data.MySqlClient
Imports brinoFen.altatecClass

Public Class MySqlQuery
  Implements IDisposable

  Private _reader As MySqlDataReader = Nothing
  Public Property Reader As MySqlDataReader
    Get
      ' The command runs on the first read of Reader, and later reads return that same reader.
      ' Dispose only closes a reader that already exists and never runs the command.
      If _reader Is Nothing And _commandObject IsNot Nothing Then
        _reader = _commandObject.ExecuteReader()
      End If
      Return _reader
    End Get
    Private Set(value As MySqlDataReader)
      _reader = value
    End Set
  End Property

  Private _commandObject As MySqlCommand = Nothing
  Private Property CommandObject As MySqlCommand
    Get
      Return _commandObject
    End Get
    Set(value As MySqlCommand)
      _commandObject = value
    End Set
  End Property

  Private _connection As MySqlConnection = Nothing
  Private Property Connection As MySqlConnection
    Get
      Return _connection
    End Get
    Set(value As MySqlConnection)
      _connection = value
    End Set
  End Property

  Private _sqlString As String
  Public Property SqlString As String
    Get
      Return _sqlString
    End Get
    Private Set(value As String)
      _sqlString = value
    End Set
  End Property

  Private _connectionString As String
  Public Property ConnectionString As String
    Get
      Return _connectionString
    End Get
    Private Set(value As String)
      _connectionString = value
    End Set
  End Property

  Private Overloads Sub Init()
    Connection = New MySqlConnection(ConnectionString)
    If Connection IsNot Nothing Then
      ' If Open fails, the connection is disposed and the exception rethrown, so the constructor
      ' throws and no object with a closed connection is returned.
      Try
        Connection.Open()
      Catch
        Connection.Dispose()
        Connection = Nothing
        Throw
      End Try
    End If
    ' The command is bound to the open connection but not executed until Reader is read.
    CommandObject = New MySqlCommand(SqlString, Connection)
  End Sub

  Sub New(sqlstring As String, Optional connectionString As String = "")
    Me.SqlString = sqlstring
    Dim conString As String = connectionString
    ' An empty or Nothing connection string falls back to DB_ConnString.
    If String.IsNullOrEmpty(connectionString) Then
      conString = DB_ConnString
    End If
    Me.ConnectionString = conString
    Init()
  End Sub

  Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

  ' IDisposable
  Protected Overridable Sub Dispose(disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        ' The reader is released first because a MySqlDataReader keeps its connection busy until
        ' it is closed.
        If _reader IsNot Nothing Then
          ' Close errors are ignored so that disposal of the command and connection still goes
          ' ahead.
          Try
            Reader.Close()
          Catch

          End Try
          Reader.Dispose()
          Reader = Nothing
        End If
        If CommandObject IsNot Nothing Then
          CommandObject.Dispose()
          CommandObject = Nothing
        End If
        If Connection IsNot Nothing Then
          Try
            Connection.Close()
          Catch

          End Try
          Connection.Dispose()
          Connection = Nothing
        End If
      End If

    End If
    ' Set even when disposing is False, so any later call does nothing.
    Me.disposedValue = True
  End Sub


  Public Sub Dispose() Implements IDisposable.Dispose
    ' Ändern Sie diesen Code nicht. Fügen Sie oben in Dispose(disposing As Boolean) Bereinigungscode ein.
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

End Class
