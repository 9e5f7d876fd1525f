Partial Public Class Application

    ''' <summary>
    ''' The number (korrespondenz.Nummer) of the mail to show; 071's ShowEmailFunctions hands it
    ''' over as the first command-line argument.
    ''' </summary>
    Public Shared Property KorrespondenzNummer As Long

    ''' <summary>
    ''' Runs before StartupUri opens MainWindow: connection, user and paths, then the mail number.
    ''' </summary>
    Private Sub Application_Startup(ByVal sender As Object, ByVal e As StartupEventArgs)
        brinoFen.altatecClass.InitAltatec(True)
        If e.Args.Length > 0 Then KorrespondenzNummer = CLng(Val(e.Args(0)))
    End Sub

End Class
