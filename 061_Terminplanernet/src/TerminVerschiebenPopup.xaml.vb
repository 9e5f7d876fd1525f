' Dialog for a day count held in Tage, which the constructor sets to zero along with storing the
' main window. The cancel button and F3 both reset Tage and the numUD control to zero before
' closing, so an aborted dialog always leaves zero behind. The OK button and F4 close the window
' without touching either value.
Imports System.Windows
Imports brinoFen
Imports brinoFen.altatecClass
Imports Telerik.Windows.Controls

Public Class TerminVerschiebenPopup

    Private _Tage As Integer
    Private _win As MainWindow

    Public Property Tage As Integer
        Get
            Return _Tage
        End Get
        Set(value As Integer)
            _Tage = value
        End Set
    End Property

    Public Sub New(win As MainWindow)

        Me.Tage = 0
        _win = win
        ' Dieser Aufruf ist erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu

    End Sub


    Private Sub TerminVerschiebenPopup_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        Select Case e.Key
            ' F3 follows the same reset-and-close steps as the cancel button.
            Case System.Windows.Input.Key.F3
                Me.Tage = 0
                numUD.Value = 0
                Me.Close()
            ' F4 behaves like OK and keeps the current values.
            Case System.Windows.Input.Key.F4
                Me.Close()
        End Select
    End Sub

    Private Sub TerminVerschiebenPopup_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        ' farben is only created here, so it stays Nothing until the window has loaded.
        farben = New brinoFen.AltatecFarben()

        Me.WindowStartupLocation = WindowStartupLocation.CenterScreen

    End Sub

    Private farben As brinoFen.AltatecFarben

    Private Sub AbbrRB_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbrechen.Click
        Me.Tage = 0
        numUD.Value = 0
        Me.Close()
    End Sub

    Private Sub OkRB_Click(sender As Object, e As RoutedEventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
