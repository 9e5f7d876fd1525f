Imports altatec.Datenbank
Imports altatec.Datenbank.Extensions

''' <summary>
''' Die Datenklasse für die Tabelle he
''' </summary>
Partial Public Class he
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Leaves Nummer at -1, the marker Update uses to request a new number from ZählerID, and all
    ''' other fields at their defaults.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Assigns the backing fields directly, so building the object raises no change notifications.
    ''' </summary>
    Public Sub New(nummer As Long, iauftragsnummer As Long, iartikelnummer As Long, menge As Double, datum As DateTime, user As String, tstamp As DateTime)
        _Nummer = nummer
        _iAuftragsnummer = iauftragsnummer
        _iArtikelnummer = iartikelnummer
        _Menge = menge
        _Datum = datum
        _User = user
        _TStamp = tstamp
    End Sub

    ''' <summary>
    ''' -1 stands for an entry without a database number; Delete with this value would address
    ''' Nummer = -1.
    ''' </summary>
    Private _Nummer As Long = -1

    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            ' The string passed to NotifyPropertyChanged must equal the property name, so renaming
            ' a property means changing the string here as well.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Private _iAuftragsnummer As Long

    Public Property iAuftragsnummer As Long
        Get
            Return _iAuftragsnummer
        End Get
        Set(value As Long)
            _iAuftragsnummer = value
            NotifyPropertyChanged("iAuftragsnummer")
        End Set
    End Property

    Private _iArtikelnummer As Long

    Public Property iArtikelnummer As Long
        Get
            Return _iArtikelnummer
        End Get
        Set(value As Long)
            _iArtikelnummer = value
            NotifyPropertyChanged("iArtikelnummer")
        End Set
    End Property

    ''' <summary>
    ''' Menge is a Double; Update writes it through SqlZahl rather than the default string
    ''' conversion.
    ''' </summary>
    Private _Menge As Double

    Public Property Menge As Double
        Get
            Return _Menge
        End Get
        Set(value As Double)
            _Menge = value
            NotifyPropertyChanged("Menge")
        End Set
    End Property

    Private _Datum As DateTime

    Public Property Datum As DateTime
        Get
            Return _Datum
        End Get
        Set(value As DateTime)
            _Datum = value
            NotifyPropertyChanged("Datum")
        End Set
    End Property

    Private _User As String

    Public Property User As String
        Get
            Return _User
        End Get
        Set(value As String)
            _User = value
            NotifyPropertyChanged("User")
        End Set
    End Property

    ''' <summary>
    ''' TStamp is read by Gethe but is not among the columns that Update writes.
    ''' </summary>
    Private _TStamp As DateTime

    Public Property TStamp As DateTime
        Get
            Return _TStamp
        End Get
        Set(value As DateTime)
            _TStamp = value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property

End Class
