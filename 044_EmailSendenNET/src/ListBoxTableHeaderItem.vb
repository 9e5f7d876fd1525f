Imports System.ComponentModel

''' <summary>
''' List entry for a table header with its name, width and height; every setter raises
''' PropertyChanged.
''' </summary>
Public Class ListBoxTableHeaderItem
    Implements INotifyPropertyChanged

    Private Sub NotifyPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    Private _HeaderName As String
    Public Property HeaderName As String
        Get
            Return _HeaderName
        End Get
        Set(value As String)
            _HeaderName = value
            NotifyPropertyChanged("HeaderName")
        End Set
    End Property

    Private _HeaderWidth As Integer
    Public Property HeaderWidth As Integer
        Get
            Return _HeaderWidth
        End Get
        Set(value As Integer)
            _HeaderWidth = value
            NotifyPropertyChanged("HeaderWidth")
        End Set
    End Property

    Private _HeaderHeight As Integer
    Public Property HeaderHeight As Integer
        Get
            Return _HeaderHeight
        End Get
        Set(value As Integer)
            _HeaderHeight = value
            NotifyPropertyChanged("HeaderHeight")
        End Set
    End Property
    ''' <summary>
    ''' Arguments come width before height.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal width As Integer, ByVal height As Integer)
        HeaderName = name
        HeaderWidth = width
        HeaderHeight = height
    End Sub

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

End Class
