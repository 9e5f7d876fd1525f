Public Class Application

    Public Sub New()
        ' Runs before StartupUri opens the main window, so the window control library is set up
        ' first.
        brinoFen.GardeBex.LantelixWindow.LantelixWindowControl.Init(True, False, True)
    End Sub

End Class
