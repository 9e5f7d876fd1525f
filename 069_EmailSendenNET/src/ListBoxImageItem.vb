' Bindable description of one image for a list: an image source string plus a height and a width.
' Each setter stores its value and raises PropertyChanged with the property's name, so a bound
' view redraws when any of the three changes. The constructor assigns through the setters, which
' raise their events before any handler can be attached.
Imports System.ComponentModel

''' <summary>
''' Entity that will be bound to the view
''' </summary>
Public Class ListBoxImageItem
    Implements INotifyPropertyChanged

    Private _ImageSource As String
    Public Property ImageSource() As String

        Get
            Return _ImageSource
        End Get

        Set(ByVal value As String)
            _ImageSource = value
            NotifyPropertyChanged("ImageSource")
        End Set
    End Property
    Private _ImageHeight As Integer
    Public Property ImageHeight() As Integer

        Get
            Return _ImageHeight
        End Get

        Set(ByVal value As Integer)
            _ImageHeight = value
            NotifyPropertyChanged("ImageHeight")
        End Set
    End Property

    Private _ImageWidth As Integer
    Public Property ImageWidth() As Integer

        Get
            Return _ImageWidth
        End Get

        Set(ByVal value As Integer)
            _ImageWidth = value
            NotifyPropertyChanged("ImageWidth")
        End Set
    End Property

    Public Sub New(ByVal source As String, ByVal height As Integer, ByVal width As Integer)
        Me.ImageSource = source
        Me.ImageHeight = height
        Me.ImageWidth = width
    End Sub

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' The name passed must match the property name exactly, or bindings on that property will not
    ''' update.
    ''' </summary>
    Private Sub NotifyPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub


End Class
