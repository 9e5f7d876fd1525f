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

    ''' <summary>
    ''' Opens the mail window. MainWindow.xaml has no x:Class (the window's InitializeComponent
    ''' loads it), so the window is made here instead of through a StartupUri.
    ''' </summary>
    Private Sub Application_Startup(sender As Object, e As StartupEventArgs) Handles Me.Startup
        brinoFen.altatecClass.InitAltatec(True)
        Dim window As New MainWindow()
        window.Show()
    End Sub

End Class
