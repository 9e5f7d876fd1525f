Imports System.Windows
Imports brinoFen

Partial Public Class AddLinkWindow
    Inherits Window

    ''' <summary>
    ''' Stays "" unless Accept produced a valid link, so an empty Result means the dialog was
    ''' cancelled or closed.
    ''' </summary>
    Public Property Result As Object = ""

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler Loaded, Sub() tbxLink.Focus()


    End Sub

    Private Sub btnAccept_Click(sender As Object, e As RoutedEventArgs)
        Dim link$ = tbxLink.Text

        If Not link.StartsWith("http://") And
            Not link.StartsWith("https://") Then
            link = "http://" & link
        End If

        Dim uriResult As Uri = Nothing
        If Uri.TryCreate(link, UriKind.Absolute, uriResult) AndAlso ' Check if the string makes a valid Uri and if that Uri is valid.
            (uriResult.Scheme = Uri.UriSchemeHttp Or uriResult.Scheme = Uri.UriSchemeHttps) Then ' Also check if the Uri is 'http' or 'https' (just need to add them to a list and check if that list contains the scheme to check for more)
            ' Returns the prefixed text as typed, not the normalized Uri.
            Result = link
            Me.Close()
        Else
            ' The window stays open so the link can be corrected.
            altatecClass.MsgBox2("Geben Sie eine korrekte URL ein.",
                             MessageBoxButton.OK,
                             "Information!",
                             MessageBoxImage.Information,
                             MessageBoxOptions.None)
        End If

    End Sub

    Private Sub btnAbort_Click(sender As Object, e As RoutedEventArgs)
        Me.Close()
    End Sub
End Class
