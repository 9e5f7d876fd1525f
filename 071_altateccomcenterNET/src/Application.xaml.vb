' Starts the WPF application under the de-DE culture and shows the main window only when
' brinoFen.Singleton.Check returns False. A non-empty result from CheckDBVerbindung, or a single
' unrecognised command-line argument, sends the window to the connection settings and locks
' everything else. After that, data is loaded and an AdminCloseWatcher is started; its ExitRequest
' event shuts the application down on the UI thread. On exit the singleton is terminated.
' Dispatcher exceptions that nothing else handles are only logged.
Imports System.Globalization
Imports System.Threading
Imports System.Windows

Partial Public Class Application

    Private Shared _Singleton As brinoFen.Singleton
    ''' <summary>
    ''' Fixed identifier handed to brinoFen.Singleton, which Application_Exit terminates again.
    ''' </summary>
    Private Const _GUID As String = "8497c2c7-31aa-4c3d-8e11-8db121fc7aae"
    'wenn admin das Prog schliesst
    Public Property AdminClose As brinoFen.Common.AdminCloseWatcher

    ''' <summary>
    ''' Init runs before any startup code. If it fails, the error is logged and construction still
    ''' completes.
    ''' </summary>
    Public Sub New()
        Try
            brinoFen.GardeBex.LantelixWindow.LantelixWindowControl.Init(False, False, True)
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "New", "")
        End Try
    End Sub

    ''' <summary>
    ''' Handler for AdminClose.ExitRequest. Shutdown goes through the dispatcher so that it runs on
    ''' the application's UI thread, whichever thread raised the event.
    ''' </summary>
    Private Sub OnExitRequest()
        My.Application.Dispatcher.Invoke(Sub() My.Application.Shutdown())
    End Sub

    ''' <summary>
    ''' Opens the backstage with the connection item selected and disables every ribbon tab. It also
    ''' disables every backstage item except rbiClose and shrinks the window to 575 by 575, so the
    ''' user can only change the connection or close.
    ''' </summary>
    Private Sub guideToConnectionSettings(ByVal window As MainWindow)
        Try
            window.rbiSettings.IsDefault = False
            window.rbiConnection.IsDefault = True
            window.rrvMain.IsBackstageOpen = True
            For Each tab As Telerik.Windows.Controls.RadRibbonTab In window.rrvMain.Items
                tab.IsEnabled = False
            Next
            window.Width = 575
            window.Height = 575
            For Each backstageItem As Telerik.Windows.Controls.RadRibbonBackstageItem In window.rrbBackstage.Items
                If Not backstageItem Is window.rbiClose Then
                    backstageItem.IsEnabled = False
                End If
            Next
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "guideToConnectionSettings", "")
        End Try
    End Sub

    Private Sub Application_Startup(ByVal sender As Object, ByVal e As StartupEventArgs)
        ' Set before any window exists, so all later formatting and parsing of dates and numbers
        ' on this thread follows German rules.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("de-DE")
        Try
            _Singleton = New brinoFen.Singleton(_GUID)
            ' When Check returns True, nothing in this block runs, so no window is shown.
            If Not _Singleton.Check() Then
                ' Only critical data-binding errors are traced from here on.
                System.Diagnostics.PresentationTraceSources.DataBindingSource.Switch.Level = System.Diagnostics.SourceLevels.Critical

                'prüfen ob arbeitsumgebung und timer (AdminCloseWatcher / FileWatcher) richtig eingestellt wurden
                Dim window As New MainWindow

                ' Any non-empty string from CheckDBVerbindung counts as a connection failure.
                If Not String.IsNullOrEmpty(brinoFen.altatecClass.CheckDBVerbindung()) Then
                    guideToConnectionSettings(window)
                Else
                    ' Exactly one argument must equal the literal key to preselect the settings
                    ' item. Any other single argument forces the connection settings. Zero or
                    ' several arguments leave the window's defaults.
                    If e.Args.Length = 1 Then
                        If e.Args(0) = "08154711" Then
                            'aufruf aus brinoFen wenn Arbeitsumgebung geändert wurde
                            window.rbiSettings.IsDefault = True
                        Else
                            'falschen schlüssel
                            guideToConnectionSettings(window)
                        End If
                    Else
                        'kein userLogin oder altatecZugangsDaten oder beides falsch -> wenn PW falsch wird in login beendet
                    End If
                End If
                ' Runs on every path, including after guideToConnectionSettings.
                brinoFen.altatecClass.DatenLaden()

                AdminClose = New brinoFen.Common.AdminCloseWatcher
                ' The handler is attached before CheckFile, so an ExitRequest raised during
                ' CheckFile already reaches OnExitRequest.
                AddHandler AdminClose.ExitRequest, AddressOf OnExitRequest
                AdminClose.CheckFile()

                window.Show()
            End If
        Catch ex As Exception
            ' A startup failure is logged, then the application shuts down without showing a window.
            brinoFen.altatecClass.WriteErrLog(ex, "Application_Startup", "")
            Shutdown()
        End Try
    End Sub
    Private Sub Application_Exit(ByVal sender As Object, ByVal e As ExitEventArgs)
        Try
            ' If startup threw before _Singleton was assigned, this call fails and the error is
            ' only logged.
            _Singleton.Terminate()
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "Application_Exit", "")
        End Try
    End Sub
    ''' <summary>
    ''' e.Handled is never set, so WPF's default handling of the exception still follows the log
    ''' entry.
    ''' </summary>
    Private Sub Application_DispatcherUnhandledException(ByVal sender As Object, ByVal e As System.Windows.Threading.DispatcherUnhandledExceptionEventArgs) Handles Me.DispatcherUnhandledException
        Try
            brinoFen.altatecClass.WriteErrLog(e.Exception, "Application_DispatcherUnhandledException", "")
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "Application_DispatcherUnhandledException", "")
        End Try
    End Sub

End Class
