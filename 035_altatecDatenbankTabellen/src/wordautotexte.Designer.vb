Imports altatec.Database


Partial Public Class wordautotexte
    Inherits altatec.MVVM.EntitieBase


    Private _Nummer As Long = -1
    Private _KurzText As String
    Private _Text As String
    Private _KZ As String
    Private _TStamp As Date

    Public Sub New()

    End Sub
    Public Sub New _
(ByVal nummer As Long, ByVal kurztext As String, ByVal text As String, ByVal kz As String, ByVal tstamp As Date)

        _Nummer = nummer
        _KurzText = kurztext
        _Text = text
        _KZ = kz
        _TStamp = tstamp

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


    Public Property KurzText() As String
        Get
            Return _KurzText
        End Get
        Set(ByVal Value As String)
            _KurzText = Value
            NotifyPropertyChanged("KurzText")
        End Set
    End Property


    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal Value As String)
            _Text = Value
            NotifyPropertyChanged("Text")
        End Set
    End Property


    Public Property KZ() As String
        Get
            Return _KZ
        End Get
        Set(ByVal Value As String)
            _KZ = Value
            NotifyPropertyChanged("KZ")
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


End Class
