' Loads data on construction, then at startup creates a watcher kept in AdminClose whose exit
' request shuts the application down on the dispatcher thread.
Partial Public Class Application
    Inherits System.Windows.Application

    Public Sub New()
        ' Runs in the constructor, before the Startup event creates the watcher.
        brinoFen.altatecClass.DatenLaden()
    End Sub

    Private Sub Application_LoadCompleted(ByVal sender As Object, ByVal e As System.Windows.Navigation.NavigationEventArgs) Handles Me.LoadCompleted

    End Sub

    Private Sub Application_Startup(ByVal sender As Object, ByVal e As System.Windows.StartupEventArgs) Handles Me.Startup
        Try
            AdminClose = New brinoFen.Common.AdminCloseWatcher()
            ' The handler is attached before CheckFile runs, so it is already in place during that
            ' call.
            AddHandler AdminClose.ExitRequest, New Action(AddressOf OnExitRequest)
            AdminClose.CheckFile()

        Catch ex As Exception
            ' A failure is only traced, and the application keeps running without the watcher.
            System.Diagnostics.Trace.TraceError("AdminCloseWatcher could not be started: " & ex.ToString())
        End Try
    End Sub

    Private Sub OnExitRequest()

        'Die Application muss über den Thread des Dispatchers geschlossen werden
        My.Application.Dispatcher.Invoke(Sub()

                                             My.Application.Shutdown()

                                         End Sub)
    End Sub

    Public Property AdminClose As brinoFen.Common.AdminCloseWatcher
End Class
