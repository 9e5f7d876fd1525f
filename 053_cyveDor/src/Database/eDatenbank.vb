' Holds database connection settings as string properties and assembles a connection string from
' them. Every property except ConnectionString simply stores and returns its backing field without
' checks. ConnectionString is rebuilt on each read from Host, User, Pass, Name and Port, so these
' must be set first; ODBCName, SavePass and KeinPOP3 do not enter it.
Namespace Database
Public Class eDatenbank
#Region "Eigenschaften"
    Private _Host As String
    Property Host() As String
        Get
            Return _Host
        End Get
        Set(ByVal Value As String)
            _Host = Value
        End Set
    End Property

    Private _Name As String
    Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    Private _User As String
    Property User() As String
        Get
            Return _User
        End Get
        Set(ByVal Value As String)
            _User = Value
        End Set
    End Property
    Private _Pass As String
    Property Pass() As String
        Get
            Return _Pass
        End Get
        Set(ByVal Value As String)
            _Pass = Value
        End Set
    End Property
    ''' <summary>
    ''' Kept as text and inserted verbatim into the PORT= part, so no numeric check happens here.
    ''' </summary>
    Private _Port As String
    Property Port() As String
        Get
            Return _Port
        End Get
        Set(ByVal Value As String)
            _Port = Value
        End Set
    End Property

    Private _ODBCName As String
    Property ODBCName() As String
        Get
            Return _ODBCName
        End Get
        Set(ByVal Value As String)
            _ODBCName = Value
        End Set
    End Property

    Private _SavePass As String
    Property SavePass() As String
        Get
            Return _SavePass
        End Get
        Set(ByVal Value As String)
            _SavePass = Value
        End Set
    End Property

    Private _KeinPOP3 As String
    Property KeinPOP3() As String
        Get
            Return _KeinPOP3
        End Get
        Set(ByVal Value As String)
            _KeinPOP3 = Value
        End Set
    End Property
    Private _ConnetionString As String
    Property ConnectionString() As String
        Get
            ' Unset fields are Nothing, which VB concatenation treats as empty; with only Host
            ' "db" and Port "3306" set, the result is "SERVER=db;UID=;PWD=;DATABASE=;PORT=3306;".
            Return "SERVER=" & _Host & ";" & _
                   "UID=" & _User & ";" & _
                   "PWD=" & _Pass & ";" & _
                   "DATABASE=" & _Name & ";" & "PORT=" & _Port & ";"
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
#End Region


End Class
End Namespace
