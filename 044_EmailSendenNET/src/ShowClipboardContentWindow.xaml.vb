' Displays clipboard content in the kheShowClipboard control, which is switched to design mode
' before Win32.ClipboardPaste runs on load. On load, the window loads the Altatec colors into the
' application resources and takes their background, and it closes on Escape or OK.
Imports System.Windows
Imports brinoFen

Public Class ClipboardContentWindow

    Private Sub Window_KeyDown(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.Escape Then Close()
    End Sub

    Private Sub kheShowClipboard_Loaded(sender As Object, e As RoutedEventArgs)
        kheShowClipboard.SetDesignMode(True)
        Win32.ClipboardPaste()
    End Sub

    Private Sub kheShowClipboard_PreviewKeyDown(sender As Object, e As Input.KeyEventArgs)

    End Sub

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        TelerikThemeSelection.LadeAltatecFarben(Application.Current.Resources, False)
        Me.Background = AltatecFarben.AltatecHintergrund
    End Sub

    Private Sub btnOK_Click(sender As Object, e As RoutedEventArgs)
        Close()
    End Sub
End Class
