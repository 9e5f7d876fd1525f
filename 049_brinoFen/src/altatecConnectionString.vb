Imports System.ComponentModel


''' <summary>
''' Builds a MySQL connection string from five bindable settings.
''' </summary>
Public Class altatecConnectionString
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' The setter neither validates the value nor compares it with the old one, so assigning the
    ''' same text again still raises both notifications.
    ''' </summary>
    Public Property Server As String
        Get
            Return _server
        End Get
        Set(value As String)
            ' Each setter also reports ConnectionString as changed, because that property is
            ' derived from all five values.
            _server = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Server"))
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ConnectionString"))
        End Set
    End Property
    ''' <summary>
    ''' Starts as Nothing, and String.Format renders Nothing as empty text, so a new instance reads
    ''' "server=;user id=; password=; database=; port=; pooling=false".
    ''' </summary>
    Private _server As String

    Public Property Datenbank As String
        Get
            Return _datenbank
        End Get
        Set(value As String)
            _datenbank = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Datenbank"))
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ConnectionString"))
        End Set
    End Property
    Private _datenbank As String

    Public Property DatenbankUser As String
        Get
            Return _datenbankUser
        End Get
        Set(value As String)
            _datenbankUser = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("DatenbankUser"))
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ConnectionString"))
        End Set
    End Property
    Private _datenbankUser As String

    Public Property Passwort As String
        Get
            Return _passwort
        End Get
        Set(value As String)
            _passwort = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Passwort"))
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ConnectionString"))
        End Set
    End Property
    Private _passwort As String

    ''' <summary>
    ''' Kept as text with no check, so any value, such as "abc", is copied into ConnectionString
    ''' unchanged.
    ''' </summary>
    Public Property Port As String
        Get
            Return _port
        End Get
        Set(value As String)
            _port = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Port"))
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ConnectionString"))
        End Set
    End Property
    Private _port As String

    ''' <summary>
    ''' Built anew on each read from the current fields with nothing cached. The order in the string
    ''' differs from the order of the properties: user and password come before database.
    ''' </summary>
    Public ReadOnly Property ConnectionString As String
        Get
            ' Values are inserted as given. For example, Server "db", user "u", password "p",
            ' database "x" and port "3306" give "server=db;user id=u; password=p; database=x;
            ' port=3306; pooling=false".
            Return String.Format("server={0};user id={1}; password={2}; database={3}; port={4}; pooling=false",
                                 Server, DatenbankUser, Passwort, Datenbank, Port)
        End Get
    End Property

    ''' <summary>
    ''' No handler can be attached before New returns, so this notification reaches no listener.
    ''' </summary>
    Public Sub New()
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ConnectionString"))
    End Sub
    ''' <summary>
    ''' Returning ConnectionString means that showing or logging the object produces the full
    ''' string, password included.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return ConnectionString
    End Function

    ''' <summary>
    ''' The names passed with each raise must match the property names exactly, or a binding that
    ''' listens for that property is not refreshed.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
End Class
