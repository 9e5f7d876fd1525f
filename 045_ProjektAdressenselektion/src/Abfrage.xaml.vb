''' <summary>
''' Asks for the name a selection is saved under: OK puts the trimmed text into
''' AddressSelectionWindow.Wert and closes with DialogResult True, Abbrechen with False.
''' </summary>
Public Class Abfrage

    Private Sub cmdOK_Click(sender As Object, e As RoutedEventArgs) Handles cmdOK.Click
        AddressSelectionWindow.Wert = txtName.Text.Trim
        DialogResult = True
    End Sub

    Private Sub cmdAbbrechen_Click(sender As Object, e As RoutedEventArgs) Handles cmdAbbrechen.Click
        DialogResult = False
    End Sub

End Class
