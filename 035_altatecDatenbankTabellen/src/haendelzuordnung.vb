Imports altatec.Datenbank
Imports altatec.Datenbank.Extensions

''' <summary>
''' Die Datenklasse für die Tabelle haendelzuordnung
''' </summary>
Partial Public Class haendelzuordnung
    Inherits altatec.MVVM.EntitieBase

    ''' <summary>
    ''' Leaves Nummer at -1 and every other field at its type default, which is the state Update
    ''' expects for a record that still needs a number.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Writes the backing fields directly, so no change notification is raised while the object is
    ''' built; the emisnummer argument ends up in ALTATECNummer.
    ''' </summary>
    Public Sub New(nummer As Long, emisnummer As Long, kunde As String, haendlernummer As Long, haendler As String, seriennummer As String, datum As DateTime, tstamp As DateTime)
        _Nummer = nummer
        _ALTATECNummer = emisnummer
        _Kunde = kunde
        _HaendlerNummer = haendlernummer
        _Haendler = haendler
        _Seriennummer = seriennummer
        _Datum = datum
        _TStamp = tstamp
    End Sub

    ''' <summary>
    ''' -1 marks an entry without a database number: Update replaces it with a new counter value
    ''' before inserting, while Delete would target Nummer = -1.
    ''' </summary>
    Private _Nummer As Long = -1

    Public Property Nummer As Long
        Get
            Return _Nummer
        End Get
        Set(value As Long)
            _Nummer = value
            ' Each setter stores the value first and then passes the exact property name to
            ' NotifyPropertyChanged, so a renamed property needs its string changed as well.
            NotifyPropertyChanged("Nummer")
        End Set
    End Property

    Private _ALTATECNummer As Long

    Public Property ALTATECNummer As Long
        Get
            Return _ALTATECNummer
        End Get
        Set(value As Long)
            _ALTATECNummer = value
            NotifyPropertyChanged("ALTATECNummer")
        End Set
    End Property

    Private _Kunde As String

    Public Property Kunde As String
        Get
            Return _Kunde
        End Get
        Set(value As String)
            _Kunde = value
            NotifyPropertyChanged("Kunde")
        End Set
    End Property

    Private _HaendlerNummer As Long

    Public Property HaendlerNummer As Long
        Get
            Return _HaendlerNummer
        End Get
        Set(value As Long)
            _HaendlerNummer = value
            NotifyPropertyChanged("HaendlerNummer")
        End Set
    End Property

    Private _Haendler As String

    Public Property Haendler As String
        Get
            Return _Haendler
        End Get
        Set(value As String)
            _Haendler = value
            NotifyPropertyChanged("Haendler")
        End Set
    End Property

    Private _Seriennummer As String

    Public Property Seriennummer As String
        Get
            Return _Seriennummer
        End Get
        Set(value As String)
            _Seriennummer = value
            NotifyPropertyChanged("Seriennummer")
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

    ''' <summary>
    ''' TStamp is filled by Gethaendelzuordnung when rows are read, but it is not in the column list
    ''' that Update writes.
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
