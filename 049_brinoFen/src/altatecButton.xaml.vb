Imports System.Windows
Imports System.Windows.Media

Partial Public Class altatecButton

    ''' <summary>
    ''' Registering Text as a dependency property lets XAML bind to it; the CLR wrapper only
    ''' forwards to GetValue and SetValue.
    ''' </summary>
    Public Shared ReadOnly TextProperty As Object = DependencyProperty.Register("Text", GetType(String), GetType(altatecButton))
    Public Property Text As String
        Get
            Return GetValue(TextProperty)
        End Get
        Set(value As String)
            SetValue(TextProperty, value)
        End Set
    End Property

    Public Shared ReadOnly IconProperty As Object = DependencyProperty.Register("Icon", GetType(ImageSource), GetType(altatecButton))
    Public Property Icon As ImageSource
        Get
            Return GetValue(IconProperty)
        End Get
        Set(value As ImageSource)
            SetValue(IconProperty, value)
        End Set
    End Property


    ''' <summary>
    ''' OnClick Eventhandler
    ''' </summary>
    Delegate Sub OnClickEventHandler(ByVal sender As Object, ByVal e As RoutedEventArgs)

    ''' <summary>
    ''' OnClick Event für RadButton
    ''' </summary>
    Public Event OnClick As OnClickEventHandler

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Passes on the original sender, which is the inner RadButton rather than this control.
    ''' </summary>
    Private Sub ButtonOnClick(sender As Object, e As RoutedEventArgs) Handles altatecRadButton.Click
        RaiseEvent OnClick(sender, e)
    End Sub

    Sub ButtonOnUnload(sender As Object, e As RoutedEventArgs) Handles altatecRadButton.Unloaded
        RemoveHandler altatecRadButton.Click, AddressOf ButtonOnClick
    End Sub

    ''' <summary>
    ''' Removing before adding means a second Loaded event without an Unloaded event in between does
    ''' not forward clicks twice, and it also restores the forwarding that ButtonOnUnload removed.
    ''' </summary>
    Private Sub ButtonOnLoad(sender As Object, e As RoutedEventArgs) Handles altatecRadButton.Loaded
        RemoveHandler altatecRadButton.Click, AddressOf ButtonOnClick
        AddHandler altatecRadButton.Click, AddressOf ButtonOnClick
    End Sub

End Class
