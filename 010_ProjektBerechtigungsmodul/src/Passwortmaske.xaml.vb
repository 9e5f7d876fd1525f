' Login window that opens MainWindow only after the password matches a fixed string. The password
' can be typed into a PasswordBox (PswB) or, while cbAnzeigen is checked, into a plain TextBox
' (txtPW). Each toggle of cbAnzeigen swaps which of the two is visible and copies the text across,
' so only one input shows at a time. A Watermaker element stands in for the empty PasswordBox, and
' OK and the show option are disabled while the input is empty. cbDetails enlarges the layout to
' show the DB_Datenbank value, and Exit or F12 ends the process.
Imports System.Windows
Imports System.Windows.Controls

Public Class Passwortmaske
        Private Sub cbAnzeigen_Checked(sender As Object, e As RoutedEventArgs) Handles cbAnzeigen.Checked
            'Sender gecheckt
            txtPW.Visibility = Visibility.Visible
            PswB.Visibility = Visibility.Hidden
            txtPW.Text = PswB.Password
        End Sub
        Private Sub cbAnzeigen_Unchecked(sender As Object, e As RoutedEventArgs) Handles cbAnzeigen.Unchecked
            'Sender nicht mehr gecheckt
            txtPW.Visibility = Visibility.Hidden
            PswB.Visibility = Visibility.Visible
            PswB.Password = txtPW.Text
        End Sub

        Private Sub cmdok_Click(sender As Object, e As RoutedEventArgs) Handles cmdok.Click
            'zum testen Hart abgefragt
            cbAnzeigen.IsChecked = False
            Dim PasswortNormal As String = PswB.Password
            If PasswortNormal = "<PASSWORT>" Then
                'neues Fenster öffnen Hauptfenster
                Dim reg As New MainWindow
                ' MainWindow is shown before this window hides itself, and the login window object
                ' stays alive but invisible.
                reg.Show()

            'geöffnetes Fenster schließen
                Hide()
            Else
                System.Windows.Forms.MessageBox.Show("Das Passwort ist falsch!" & vbCrLf & "Bitte versuchen Sie es erneut.", "Falsches Passwort", Forms.MessageBoxButtons.OK, Forms.MessageBoxIcon.Error)
                ' Clearing the box and showing the watermark return the mask to its empty starting
                ' state for the next attempt.
                PswB.Clear()
                Watermaker.Visibility = Visibility.Visible
            End If
        End Sub
        Private Sub cmdExit_Click(sender As Object, e As RoutedEventArgs) Handles cmdExit.Click
            Beenden()
        End Sub
        Private Sub Watermaker_GotFocus(sender As Object, e As RoutedEventArgs)
            Watermaker.Visibility = Visibility.Collapsed
            PswB.Visibility = Visibility.Visible
            PswB.Focus()

        End Sub
        Private Sub PswB_LostFocus(sender As Object, e As RoutedEventArgs)
            If String.IsNullOrEmpty(PswB.Password) Then
                PswB.Visibility = Visibility.Collapsed
                Watermaker.Visibility = Visibility.Visible
            End If
        End Sub
        Private Sub PswB_PasswordChanged(sender As Object, e As RoutedEventArgs) Handles PswB.PasswordChanged
            cmdok.IsEnabled = True
            cbAnzeigen.IsEnabled = True
            ' In Visual Basic, comparing a string to Nothing is also true for an empty string, so
            ' this branch runs once the last character is deleted.
            If PswB.Password = Nothing Then
                cmdok.IsEnabled = False
                cbAnzeigen.IsChecked = False
                cbAnzeigen.IsEnabled = False
            End If
            If String.IsNullOrEmpty(PswB.Password) Then
                PswB.Visibility = Visibility.Collapsed
                Watermaker.Visibility = Visibility.Visible

            End If
        End Sub
        Private Sub txtPW_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtPW.TextChanged
            cmdok.IsEnabled = True
            cbAnzeigen.IsEnabled = True
            ' This is the same empty check as in PswB_PasswordChanged, applied to the visible text
            ' box.
            If txtPW.Text = Nothing Then
                cmdok.IsEnabled = False
                cbAnzeigen.IsChecked = False
                cbAnzeigen.IsEnabled = False

            End If
            If String.IsNullOrEmpty(PswB.Password) Then
                PswB.Visibility = Visibility.Collapsed
                Watermaker.Visibility = Visibility.Visible


            End If
        End Sub
    Public Sub Beenden()
        ' This exits the whole process immediately with code 0, regardless of any other open
        ' windows.
        Environment.Exit(0)
    End Sub

    Private Sub cbDetails_Checked(sender As Object, e As RoutedEventArgs) Handles cbDetails.Checked
        'zusätzliche UI-Elemente anzeigen
        Datenbankcontrolle.Visibility = Visibility.Visible
        Controlle.Visibility = Visibility.Visible
        Controlle.Content = brinoFen.altatecClass.DB_Datenbank
        ' Opening details pushes the lower controls down, for example cbAnzeigen from top 80 to
        ' 100 and both buttons from 140 to 145, and cbDetails_Unchecked restores these values.
        cbAnzeigen.Margin = New Thickness(25, 100, 0, 0)
        cmdExit.Margin = New Thickness(25, 145, 0, 0)
        cmdok.Margin = New Thickness(145, 145, 0, 0)
        cbDetails.Margin = New Thickness(25, 120, 0, 0)
    End Sub
    Private Sub cbDetails_Unchecked(sender As Object, e As RoutedEventArgs) Handles cbDetails.Unchecked
        'zusätzliche UI-Elemente verstecken
        Datenbankcontrolle.Visibility = Visibility.Hidden
        Controlle.Visibility = Visibility.Hidden
        cbAnzeigen.Margin = New Thickness(25, 80, 0, 0)
        cmdExit.Margin = New Thickness(25, 140, 0, 0)
        cmdok.Margin = New Thickness(145, 140, 0, 0)
        cbDetails.Margin = New Thickness(25, 100, 0, 0)

    End Sub
    Private Sub Passwortmaske_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles MyBase.KeyDown
        If e.Key = System.Windows.Input.Key.F12 Then
            'Abfangen F12 eingaben und "beenden" ausführen
            Beenden()
        End If
    End Sub

End Class
