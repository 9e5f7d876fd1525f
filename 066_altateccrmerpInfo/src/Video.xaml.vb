''' <summary>
''' Plays the tutorial video whose address MainWindow.LadeVideo sets in sVideo before ShowDialog.
''' </summary>
Public Class Video

    Public Property sVideo As String

    Private Sub Video_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        MediaVideo.Source = New Uri(sVideo)
        MediaVideo.Play()
    End Sub

End Class
