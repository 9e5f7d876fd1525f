' A small text-entry dialog whose title and prompt come from the constructor. The entered value is
' exposed through EingegebenerString. Cancelling through the button or F3 resets that value to an
' empty string before closing. Continuing through the button or F4 closes and keeps what was
' typed. Callers read EingegebenerString after the window has closed.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports brinoFen
Imports brinoFen.altatecClass
Imports brinoFen.GardeBex

Public Class StringEingabeFenster
  Implements INotifyPropertyChanged

  Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

  Private _eingegebenerString As String

  ''' <summary>
  ''' Raises PropertyChanged on every set, so a binding to this property sees both the default text
  ''' and the cancel reset.
  ''' </summary>
  Public Property EingegebenerString() As String
    Get
      Return _eingegebenerString
    End Get
    Set(ByVal value As String)
      _eingegebenerString = value

      RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("EingegebenerString"))
    End Set
  End Property

  Private _Titel As String
  Public Property Titel() As String
    Get
      Return _Titel
    End Get
    Set(ByVal value As String)
      _Titel = value
    End Set
  End Property

  Private _Text As String
  Public Property Text() As String
    Get
      Return _Text
    End Get
    Set(ByVal value As String)
      _Text = value
    End Set
  End Property

  Public Sub New(ByVal ttl As String, ByVal txt As String, Optional ByVal defaultTxt As String = "")
    Try
      InitializeComponent()
      ' Titel and Text do not notify, so they are set before DataContext. EingegebenerString is
      ' set after it and updates the bound field through its notification.
      Me.Titel = ttl
      Me.Text = txt
      Me.DataContext = Me
      EingegebenerString = defaultTxt
      txtName.Focus()
    Catch ex As Exception
      WriteErrLog(ex, "New", "")
    End Try
  End Sub

  Private Sub btnAbbruch_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbruch.Click
    Try
      ' Clearing the value on cancel means the caller sees an empty string rather than any
      ' partially typed text.
      EingegebenerString = String.Empty
      Close()
    Catch ex As Exception
      WriteErrLog(ex, "btnAbbruch_Click", "")
    End Try
  End Sub

  Private Sub btnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click
    Try
      Close()
    Catch ex As Exception
      WriteErrLog(ex, "btnWeiter_Click", "")
    End Try
  End Sub

  Private Sub StringEingabeFenster_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
    Try
      ' F3 matches the cancel button and F4 matches continue. Other keys are ignored.
      Select Case e.Key
        Case Key.F3
          EingegebenerString = String.Empty
          Close()
        Case Key.F4
          Me.Close()
      End Select
    Catch ex As Exception
      WriteErrLog(ex, "StringEingabeFenster_KeyDown", "")
    End Try
  End Sub

End Class
