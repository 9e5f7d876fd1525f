' Reloads the khePreiew control when the preview button is clicked; once loading completes, it
' applies the entered address as a video and stores it in the shared URL field.
Imports System.Windows

Public Class VideoPreviewWindow
    Public Shared URL As String

    Private Sub btnPreview_Click(sender As Object, e As RoutedEventArgs)
        khePreiew.ReNew()
    End Sub

    Private Sub khePreiew_LoadCompleted(sender As Object, e As Navigation.NavigationEventArgs)
        khePreiew.Styling.Video(tbxURL.Text)
        URL = tbxURL.Text
    End Sub

End Class
