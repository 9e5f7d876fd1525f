' Holds one favourite attachment entry, an index, a description and a file path, for data binding.
' Each setter stores the value and then raises PropertyChanged with the property's name, so bound
' views refresh.
Imports System.ComponentModel
Public Class FavoritenAnhangdatei
    Implements INotifyPropertyChanged

    Private _index As Integer
    Public Property Index() As Integer
        Get
            Return _index
        End Get
        Set(ByVal value As Integer)
            _index = value
            ' Fires on every assignment, even an unchanged value, and after the field is stored,
            ' so handlers see the new value.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Index"))
        End Set
    End Property

    Private _beschreibung As String
    Public Property Beschreibung() As String
        Get
            Return _beschreibung
        End Get
        Set(ByVal value As String)
            _beschreibung = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Beschreibung"))
        End Set
    End Property

    Private _datei As String
    Public Property Datei() As String
        Get
            Return _datei
        End Get
        Set(ByVal value As String)
            _datei = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Datei"))
        End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

End Class
