''' <summary>
''' The start of the CleverReach newsletter program: opens CleverReachWindow (MainWindow.xaml).
''' </summary>
Partial Public Class Application
    Inherits System.Windows.Application

    Public Sub New()
        ' Runs before the window named in StartupUri is created, as in the other altatec programs.
        brinoFen.GardeBex.LantelixWindow.LantelixWindowControl.Init(True, False, True)
    End Sub

End Class
