Imports System.Windows
Partial Public Class HTML_Vorschau

    Public Shared mHTMLText As String = ""
    Public Shared mTitle As String

    ''' <summary>
    ''' Callers set the shared mHTMLText and mTitle before showing the window, and Loaded then
    ''' applies both.
    ''' </summary>
    Private Sub HTML_Vorschau_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Title = mTitle
        WEB.NavigateToString(mHTMLText)
    End Sub

End Class
