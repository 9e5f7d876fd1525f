' Starts the WPF application by initializing the window control library, then wiring an
' exit-request watcher whose event shuts the application down on the dispatcher thread.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.Data.SqlClient
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports Telerik.Windows.Controls
Imports brinoFen.Utility

Partial Public Class AddressSelectionWindow
    Inherits System.Windows.Window

End Class


Public Class Application
    Inherits System.Windows.Application


    Friend ReadOnly Property Info As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        <DebuggerHidden()>
        Get
            Return New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(Reflection.Assembly.GetExecutingAssembly())
        End Get
    End Property

    Public Sub New()
        brinoFen.GardeBex.LantelixWindow.LantelixWindowControl.Init(True, False, False)

        ' Subscribing before CheckFile lets any exit request that CheckFile raises reach
        ' OnExitRequest; a failure is only traced, startup continues, and AdminClose may stay
        ' Nothing.
        Try
            AdminClose = New brinoFen.Common.AdminCloseWatcher()
            AddHandler AdminClose.ExitRequest, AddressOf OnExitRequest
            AdminClose.CheckFile()
        Catch ex As Exception
            System.Diagnostics.Trace.TraceError("AdminCloseWatcher could not be started: " & ex.ToString())

        End Try


    End Sub
    Public Property AdminClose As brinoFen.Common.AdminCloseWatcher
    Private Sub OnExitRequest()
        ' Shutdown runs on the application's dispatcher thread whatever thread raised the event,
        ' and Invoke waits until it has run.
        My.Application.Dispatcher.Invoke(Sub()
                                             My.Application.Shutdown()
                                         End Sub)
    End Sub
End Class
