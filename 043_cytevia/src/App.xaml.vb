''' <summary>
''' Application start-up code for this WPF program. The constructor first calls
''' brinoFen.altatecClass.InitAltatec(True), then creates an AdminCloseWatcher and wires its
''' ExitRequest event to shut the application down. On Startup, two registry values are read into
''' shared fields and then cleared.
''' </summary>
Public Class Application
    Inherits System.Windows.Application
    Public Shared sParam_ALTATECNummer As String = ""
    Public Shared sParam_TicketNummer As String = ""
    Public Shared sParam As String = ""

    Public WithEvents AdminClose As brinoFen.Common.AdminCloseWatcher
    Sub New()
        brinoFen.altatecClass.InitAltatec(True)
        ' A failure to create or start the watcher is only traced, so the application still starts
        ' without it.
        Try
            AdminClose = New brinoFen.Common.AdminCloseWatcher()
            AddHandler AdminClose.ExitRequest, AddressOf OnExitRequest
            AdminClose.CheckFile()
        Catch ex As Exception
            System.Diagnostics.Trace.TraceError("AdminCloseWatcher could not be started: " & ex.ToString())
        End Try
    End Sub
    Private Sub Application_Startup(ByVal sender As Object, ByVal e As System.Windows.StartupEventArgs) Handles Me.Startup
        sParam_ALTATECNummer = brinoFen.altatecClass.getREG("teamviewer_emisnummer", "").Trim
        sParam_TicketNummer = brinoFen.altatecClass.getREG("teamviewer_ticketnummer", "").Trim
        ' Empty strings are written back under the same keys right after reading, so the values
        ' held in the shared fields are not read again from there.
        brinoFen.altatecClass.WriteReg("teamviewer_emisnummer", "")
        brinoFen.altatecClass.WriteReg("teamviewer_ticketnummer", "")
    End Sub

    ''' <summary>
    ''' Shutdown is marshalled onto the application's dispatcher thread, because the event may not
    ''' arrive on the UI thread; Invoke blocks the caller until it finishes.
    ''' </summary>
    Private Sub OnExitRequest()
        My.Application.Dispatcher.Invoke(Sub() My.Application.Shutdown())
    End Sub

End Class
