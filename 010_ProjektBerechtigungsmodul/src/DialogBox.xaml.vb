''' <summary>
''' The modal choice behind "Speichern" of MainWindow: it sets MainWindow.Result to 1 (save, then
''' assign users), 2 (save only) or 3 (cancel, also when the window is closed otherwise).
''' </summary>
Public Class DialogBox

    Public Sub New()
        InitializeComponent()
        MainWindow.Result = "3"
    End Sub

    Private Sub cmdZuordnen_Click(sender As Object, e As RoutedEventArgs) Handles cmdZuordnen.Click
        MainWindow.Result = "1"
        Close()
    End Sub

    Private Sub cmdSpeichern_Click(sender As Object, e As RoutedEventArgs) Handles cmdSpeichern.Click
        MainWindow.Result = "2"
        Close()
    End Sub

    Private Sub cmdAbbrechen_Click(sender As Object, e As RoutedEventArgs) Handles cmdAbbrechen.Click
        MainWindow.Result = "3"
        Close()
    End Sub

End Class
