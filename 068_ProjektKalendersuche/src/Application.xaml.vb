Class Application

    ' The search reads the connection and the logged-on user from the settings, as the other programs do.
    Private Sub Application_Startup(sender As Object, e As StartupEventArgs) Handles Me.Startup
        brinoFen.altatecClass.InitAltatec(True)
    End Sub

End Class
