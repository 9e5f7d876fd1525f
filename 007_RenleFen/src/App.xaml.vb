Imports System.Windows
Imports System.Windows.Threading

Class Application


    ''' <summary>
    ''' Init is called before HasErrors checks the setting that getREG reads.
    ''' </summary>
    Sub New()
        SpellCheck.Init()

        ' The app shuts down when SpellCheck.HasErrors returns False for the configured setting.
        If Not SpellCheck.HasErrors(brinoFen.altatecClass.getREG("ABCRechtschreibung", "Herts")) Then
            Application.Current.Shutdown()
        End If

        ' This still runs after Shutdown is requested, because Shutdown does not leave the
        ' constructor.
        brinoFen.TelerikThemeSelection.LadeAltatecFarben(Resources, False)

    End Sub
    ''' <summary>
    ''' Only the message is shown, and e.Handled stays False, so WPF still treats the exception as
    ''' unhandled.
    ''' </summary>
    Private Sub Application_DispatcherUnhandledException(ByVal sender As Object, ByVal e As DispatcherUnhandledExceptionEventArgs) Handles Me.DispatcherUnhandledException
        MsgBox(e.Exception.Message)
    End Sub

End Class
