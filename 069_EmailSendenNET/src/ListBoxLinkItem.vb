' Bindable entry that pairs display text with a link and a brush, with setters raising
' PropertyChanged by property name. ColorText turns the brush's colour into a hex string through
' LantelixThemeManager.ColorToHexString. No PropertyChanged is raised for ColorText itself when
' Brush changes.
Imports System.ComponentModel
Imports System.Windows.Media
Imports brinoFen
Public Class ListBoxLinkItem
    Implements INotifyPropertyChanged
    Private _Text As String
    Public Property Text() As String

        Get
            Return _Text
        End Get

        Set(ByVal value As String)
            _Text = value
            NotifyPropertyChanged("Text")
        End Set
    End Property
    Private _Link As String
    Public Property Link() As String

        Get
            Return _Link
        End Get

        Set(ByVal value As String)
            _Link = value
            NotifyPropertyChanged("Link")
        End Set
    End Property
    Private _Brush As Brush
    Public Property Brush() As Brush

        Get
            ' With no brush set, the getter gives black. IIf evaluates both of its arguments, so a
            ' new black brush is built on every call, even when a brush is stored.
            Return IIf(_Brush Is Nothing, New SolidColorBrush(Color.FromRgb(0, 0, 0)), _Brush)
        End Get

        Set(ByVal value As Brush)
            _Brush = value
            NotifyPropertyChanged("Brush")
        End Set
    End Property

    Public ReadOnly Property ColorText As String
        Get
            ' Requires Brush to be a SolidColorBrush; the constructor accepts only that type.
            Return brinoFen.GardeBex.LantelixThemeManager.ColorToHexString(CType(Brush, SolidColorBrush).Color)
        End Get
    End Property

    Public Sub New(ByVal text As String, ByVal link As String, ByVal brush As SolidColorBrush)
        Me.Text = text
        Me.Link = link
        Me.Brush = brush
    End Sub

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private Sub NotifyPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub


End Class
