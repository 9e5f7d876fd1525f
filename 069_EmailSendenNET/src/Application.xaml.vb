Imports System.Windows.Threading
Imports brinoFen
'''<summary>
''' Interaction logic for Application.xaml
'''</summary>
Partial Public Class Application
    Inherits System.Windows.Application


    Public Sub New()


        ' Runs before the window named in StartupUri is created.
        brinoFen.GardeBex.LantelixWindow.LantelixWindowControl.Init(True, False, True)

    End Sub

End Class
