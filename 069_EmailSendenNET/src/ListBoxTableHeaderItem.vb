' Bindable column header holding a name, a width and a height for a list's header row. Each setter
' stores its value and raises PropertyChanged with the property's name so bound views update. The
' constructor sets all three through those setters.
Imports System.ComponentModel
Public Class ListBoxTableHeaderItem
    Implements INotifyPropertyChanged
    Private _HeaderName As String
    Public Property HeaderName() As String

        Get
            Return _HeaderName
        End Get

        Set(ByVal value As String)
            _HeaderName = value
            NotifyPropertyChanged("HeaderName")
        End Set
    End Property

    Private _HeaderWidth As Integer
    Public Property HeaderWidth() As Integer

        Get
            Return _HeaderWidth
        End Get

        Set(ByVal value As Integer)
            _HeaderWidth = value
            NotifyPropertyChanged("HeaderWidth")
        End Set
    End Property

    Private _HeaderHeight As Integer
    Public Property HeaderHeight() As Integer

        Get
            Return _HeaderHeight
        End Get

        Set(ByVal value As Integer)
            _HeaderHeight = value
            NotifyPropertyChanged("HeaderHeight")
        End Set
    End Property

    ''' <summary>
    ''' Width and height are stored as given with no range check, so zero or negative values go
    ''' straight to the binding.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal width As Integer, ByVal height As Integer)
        Me.HeaderName = name
        Me.HeaderWidth = width
        Me.HeaderHeight = height
    End Sub

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private Sub NotifyPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub


End Class
