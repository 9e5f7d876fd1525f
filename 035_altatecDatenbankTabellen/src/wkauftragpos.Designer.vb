Imports altatec.Database


Partial Public Class wkauftragpos
    Inherits altatec.MVVM.EntitieBase


    Private _Nummer As Long = -1
    Private _KopfNummer As Long
    Private _Position As String
    Private _Mengeneinheit As String
    Private _iArtikelNummer As Long
    Private _ArtikelNummer As String
    Private _ArtikelBezeichnung As String
    Private _Menge As Double
    Private _EPreis As Double
    Private _TStamp As Date
    Private _MwSt As Double
    Private _VorText As String
    Private _NachText As String
    Private _Seitenwechsel As Integer

    Public Sub New()

    End Sub
    Public Sub New _
(ByVal nummer As Long, ByVal kopfnummer As Long, ByVal position As String, ByVal mengeneinheit As String, ByVal iartikelnummer As Long, ByVal artikelnummer As String, ByVal artikelbezeichnung As String, ByVal menge As Double, ByVal epreis As Double, ByVal tstamp As Date, ByVal mwst As Double, ByVal vortext As String, ByVal nachtext As String, ByVal seitenwechsel As Integer)

        _Nummer = nummer
        _KopfNummer = kopfnummer
        _Position = position
        _Mengeneinheit = mengeneinheit
        _iArtikelNummer = iartikelnummer
        _ArtikelNummer = artikelnummer
        _ArtikelBezeichnung = artikelbezeichnung
        _Menge = menge
        _EPreis = epreis
        _TStamp = tstamp
        _MwSt = mwst
        _VorText = vortext
        _NachText = nachtext
        _Seitenwechsel = seitenwechsel

    End Sub


    Public Property Nummer() As Long
        Get
            Return _Nummer
        End Get
        Set(ByVal Value As Long)
            _Nummer = Value
            NotifyPropertyChanged("Nummer")
        End Set
    End Property


    Public Property KopfNummer() As Long
        Get
            Return _KopfNummer
        End Get
        Set(ByVal Value As Long)
            _KopfNummer = Value
            NotifyPropertyChanged("KopfNummer")
        End Set
    End Property


    Public Property Position() As String
        Get
            Return _Position
        End Get
        Set(ByVal Value As String)
            _Position = Value
            NotifyPropertyChanged("Position")
        End Set
    End Property


    Public Property Mengeneinheit() As String
        Get
            Return _Mengeneinheit
        End Get
        Set(ByVal Value As String)
            _Mengeneinheit = Value
            NotifyPropertyChanged("Mengeneinheit")
        End Set
    End Property


    Public Property iArtikelNummer() As Long
        Get
            Return _iArtikelNummer
        End Get
        Set(ByVal Value As Long)
            _iArtikelNummer = Value
            NotifyPropertyChanged("iArtikelNummer")
        End Set
    End Property


    Public Property ArtikelNummer() As String
        Get
            Return _ArtikelNummer
        End Get
        Set(ByVal Value As String)
            _ArtikelNummer = Value
            NotifyPropertyChanged("ArtikelNummer")
        End Set
    End Property


    Public Property ArtikelBezeichnung() As String
        Get
            Return _ArtikelBezeichnung
        End Get
        Set(ByVal Value As String)
            _ArtikelBezeichnung = Value
            NotifyPropertyChanged("ArtikelBezeichnung")
        End Set
    End Property


    Public Property Menge() As Double
        Get
            Return _Menge
        End Get
        Set(ByVal Value As Double)
            _Menge = Value
            NotifyPropertyChanged("Menge")
        End Set
    End Property


    Public Property EPreis() As Double
        Get
            Return _EPreis
        End Get
        Set(ByVal Value As Double)
            _EPreis = Value
            NotifyPropertyChanged("EPreis")
        End Set
    End Property


    Public Property TStamp() As DateTime
        Get
            Return _TStamp
        End Get
        Set(ByVal Value As DateTime)
            _TStamp = Value
            NotifyPropertyChanged("TStamp")
        End Set
    End Property


    Public Property MwSt() As Double
        Get
            Return _MwSt
        End Get
        Set(ByVal Value As Double)
            _MwSt = Value
            NotifyPropertyChanged("MwSt")
        End Set
    End Property


    Public Property VorText() As String
        Get
            Return _VorText
        End Get
        Set(ByVal Value As String)
            _VorText = Value
            NotifyPropertyChanged("VorText")
        End Set
    End Property


    Public Property NachText() As String
        Get
            Return _NachText
        End Get
        Set(ByVal Value As String)
            _NachText = Value
            NotifyPropertyChanged("NachText")
        End Set
    End Property


    Public Property Seitenwechsel() As Integer
        Get
            Return _Seitenwechsel
        End Get
        Set(ByVal Value As Integer)
            _Seitenwechsel = Value
            NotifyPropertyChanged("Seitenwechsel")
        End Set
    End Property


End Class
