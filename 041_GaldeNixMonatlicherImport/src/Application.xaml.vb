Imports brinoFen

Class Application

    ''' <summary>
    ''' Raised before the StartupUri window is created, so altatecClass data loads first.
    ''' </summary>
    Private Sub Application_Startup(sender As Object, e As StartupEventArgs) Handles Me.Startup
        altatecClass.DatenLaden()
    End Sub
End Class
