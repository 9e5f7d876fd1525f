Imports System.ComponentModel
Imports System.Windows.Media

Public Class ListBoxLinkItem
    Implements INotifyPropertyChanged

    Private Sub NotifyPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    Private _Text As String
    Public Property Text As String
        Get
            Return _Text
        End Get
        Set(value As String)
            _Text = value
            NotifyPropertyChanged("Text")
        End Set
    End Property

    Private _Link As String
    Public Property Link As String
        Get
            Return _Link
        End Get
        Set(value As String)
            _Link = value
            NotifyPropertyChanged("Link")
        End Set
    End Property

    Private _Brush As Brush
    Public Property Brush As Brush
        Get
            ' An unset brush reads as a new opaque black brush on each get; IIf evaluates both
            ' branches, so one is created even when a brush is set.
            Return IIf(_Brush Is Nothing, New SolidColorBrush(Color.FromRgb(0, 0, 0)), _Brush)
        End Get
        Set(value As Brush)
            _Brush = value
            NotifyPropertyChanged("Brush")
        End Set
    End Property

    Public ReadOnly Property ColorText As String
        Get
            ' Brush must hold a SolidColorBrush; any other Brush type makes this conversion throw.
            Dim scb As SolidColorBrush = Brush
            Dim c As Color = scb.Color
            Return brinoFen.GardeBex.LantelixThemeManager.ColorToHexString(c)
        End Get
    End Property

    ''' <summary>
    ''' Passing Nothing for linkBrush makes Brush and ColorText report black.
    ''' </summary>
    Public Sub New(ByVal linkText As String, ByVal linkTarget As String, ByVal linkBrush As SolidColorBrush)
        Me.Text = linkText
        Me.Link = linkTarget
        Me.Brush = linkBrush
    End Sub

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

End Class
