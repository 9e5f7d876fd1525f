Imports System.ComponentModel

''' <summary>
''' List entry describing an image by its source string and size; every setter raises
''' PropertyChanged so bindings update.
''' </summary>
Public Class ListBoxImageItem
    Implements INotifyPropertyChanged

    Private Sub NotifyPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    Private _ImageSource As String
    Public Property ImageSource As String
        Get
            Return _ImageSource
        End Get
        Set(value As String)
            _ImageSource = value
            NotifyPropertyChanged("ImageSource")
        End Set
    End Property

    Private _ImageHeight As Integer
    Public Property ImageHeight As Integer
        Get
            Return _ImageHeight
        End Get
        Set(value As Integer)
            _ImageHeight = value
            NotifyPropertyChanged("ImageHeight")
        End Set
    End Property

    Private _ImageWidth As Integer
    Public Property ImageWidth As Integer
        Get
            Return _ImageWidth
        End Get
        Set(value As Integer)
            _ImageWidth = value
            NotifyPropertyChanged("ImageWidth")
        End Set
    End Property


    ''' <summary>
    ''' Arguments come height before width, the reverse of ListBoxTableHeaderItem's constructor.
    ''' </summary>
    Public Sub New(ByVal source As String, ByVal height As Integer, ByVal width As Integer)
        Me.ImageSource = source
        Me.ImageHeight = height
        Me.ImageWidth = width
    End Sub

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

End Class
