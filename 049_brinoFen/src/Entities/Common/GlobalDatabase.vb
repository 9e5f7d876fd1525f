Imports brinoFen.Database

Namespace Entities.Common
    ''' <summary>
    ''' Exposes the database connection settings, which are kept in the registry through
    ''' altatecClass. Every getter reads the registry on each access and falls back to the default
    ''' shown when no value is stored. Every setter writes straight to the registry before
    ''' notifying.
    ''' </summary>
    Public Class GlobalDatabase
        Inherits brinoFen.Common.BindableBase
        Implements IConnectionString

        Public Property Server As String Implements IConnectionString.Server
            Get
                ' Default "localhost" when no ODBCSERVER value is stored.
                Return altatecClass.getREG("ODBCSERVER", "localhost")
            End Get
            Set(value As String)
                altatecClass.WriteReg("ODBCSERVER", value)
                OnPropertyChanged("Server")
            End Set
        End Property

        Public Property User As String Implements IConnectionString.User
            Get
                Return altatecClass.getREG("ODBCUser", "root")
            End Get
            Set(value As String)
                altatecClass.WriteReg("ODBCUser", value)
                OnPropertyChanged("User")
            End Set
        End Property

        Public Property Database As String Implements IConnectionString.Database
            Get
                Return altatecClass.getREG("ODBCDBName", "altatec")
            End Get
            Set(value As String)
                altatecClass.WriteReg("ODBCDBName", value)
                OnPropertyChanged("Database")
            End Set
        End Property

        Public Property Password As String
            Get
                ' The registry holds the password in encrypted form. The getter decrypts it, and
                ' the setter encrypts before writing. Both calls pass 1 as the second argument,
                ' and these two values must stay in step. Password implements no IConnectionString
                ' member.
                Return altatecClass.Entschlüsseln(altatecClass.getREG("ODBCKennwort", ""), 1)
            End Get
            Set(value As String)
                altatecClass.WriteReg("ODBCKennwort", altatecClass.Verschlüsseln(value, 1))
                OnPropertyChanged("Password")
            End Set
        End Property

        Public Property Port As Integer Implements IConnectionString.Port
            Get
                ' The default is passed as the Integer 3306, and CInt converts whatever is
                ' returned. A stored value that is not numeric makes CInt throw an
                ' InvalidCastException.
                Return CInt(altatecClass.getREG("ODBCPORT", 3306))
            End Get
            Set(value As Integer)
                altatecClass.WriteReg("ODBCPORT", value.ToString())
                OnPropertyChanged("Port")
            End Set
        End Property

        ''' <summary>
        ''' Kept only in memory and not written to the registry. It stays Nothing until it is set,
        ''' and the setter raises no notification.
        ''' </summary>
        Private _Params As Dictionary(Of String, String)
        Public Property Params As Dictionary(Of String, String) Implements IConnectionString.Params
            Get
                Return _Params
            End Get
            Set
                _Params = Value
            End Set
        End Property
        Public Sub New()

        End Sub
    End Class
End Namespace
