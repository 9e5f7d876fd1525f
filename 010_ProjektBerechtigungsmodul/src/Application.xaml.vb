''' <summary>
''' Initializes the window control library, then starts an admin-close watcher whose exit request
''' shuts the application down on the UI thread; if starting the watcher fails, the error is only
''' traced and the application still runs.
''' </summary>
Public Class Application
	Inherits System.Windows.Application
    Public Property AdminClose As brinoFen.Common.AdminCloseWatcher
	Public Sub New()
        Call brinoFen.GardeBex.LantelixWindow.LantelixWindowControl.Init(True, False, True)
        Try
            AdminClose = New brinoFen.Common.AdminCloseWatcher()
            ' The handler is attached before CheckFile, so an exit request raised during that
            ' check is handled.
            AddHandler AdminClose.ExitRequest, AddressOf OnExitRequest
            Call AdminClose.CheckFile()
        Catch ex As Exception
            System.Diagnostics.Trace.TraceError("AdminCloseWatcher could not be started: " & ex.ToString())

        End Try

    End Sub

    Private Sub OnExitRequest()
        ' Invoke runs Shutdown on the dispatcher's thread and blocks the caller until it finishes.
        Application.Current.Dispatcher.Invoke(Sub() Application.Current.Shutdown())
    End Sub

    ''' <summary>
    ''' Provides information about the application's assembly
    ''' </summary>
    Friend ReadOnly Property Info() As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        <System.Diagnostics.DebuggerHidden()>
        Get
            ' Each read builds a new AssemblyInfo for the assembly containing this class.
            Return New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly())
        End Get
    End Property
End Class
