' Starts the application once per machine or session and picks the first screen. The constructor
' sets German culture, then starts an admin-close watcher whose ExitRequest shuts the application
' down. Application_Startup then sets the culture from the registry, which replaces the
' constructor's choice. It checks the single-instance guard and reads the first command-line
' argument. That argument either runs a batch import or export, or chooses a report number stored
' in AuswertungsNummer. Finally it shows MainWindow, locked to the connection settings when the
' database check reports a problem. Application_Exit releases the guard.
Imports System.Globalization
Imports System.Threading
Imports System.Windows
Imports System.Windows.Threading
Imports Telerik.Windows.Controls
Imports brinoFen
Imports brinoFen.Common
Imports brinoFen.altatecClass
Imports brinoFen.GardeBex.LantelixWindow
Imports altatec.BIManager.NET.Auswertungen
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Serialization
Imports Telerik.Windows.Controls.GridView
Public Class Application

    ''' <summary>
    ''' Created in Application_Startup from _GUID and released in Application_Exit; it is Shared so
    ''' the exit handler can reach the same instance.
    ''' </summary>
    Private Shared _Singleton As Singleton
    Private Const _GUID As String = "8c66d641-fd65-4507-b1a2-1f89125ae5af"

    Property AdminMode As Boolean = False
    ''' <summary>
    ''' -1 means no report was chosen; only handleParameter sets another value.
    ''' </summary>
    Property AuswertungsNummer As Long = -1
    Property AdminClose As AdminCloseWatcher

    Public Sub New()
        LantelixWindowControl.Init(False, False, True)
        Prepare()

        Try
            AdminClose = New AdminCloseWatcher
            AddHandler AdminClose.ExitRequest, AddressOf OnExitRequest
            ' Errors while setting up the watcher go to the trace, and the application still starts
            ' without it.
            AdminClose.CheckFile()
        Catch ex As Exception
            System.Diagnostics.Trace.TraceError("AdminCloseWatcher could not be started: " & ex.ToString())

        End Try

    End Sub
    Private Sub OnExitRequest()
        ' Invoke runs Shutdown on the application's dispatcher thread, so ExitRequest can be
        ' raised from another thread.
        My.Application.Dispatcher.Invoke(Sub()
                                             My.Application.Shutdown()
                                         End Sub)

    End Sub
    ''' <summary>
    ''' Leaves the connection settings as the only usable page: it opens the backstage on the
    ''' connection item, disables every ribbon tab and every backstage item except close, and fixes
    ''' the window at 575 by 575.
    ''' </summary>
    Private Sub guideToConnectionSettings(ByVal window As MainWindow)
        window.rbiSettings.IsDefault = False
        window.rbiConnection.IsDefault = True
        window.rrvMain.IsBackstageOpen = True
        For Each rTab As RadRibbonTab In window.rrvMain.Items
            rTab.IsEnabled = False
        Next

        window.Width = 575
        window.Height = 575
        window.LantelixWindow.ResizeMode = ResizeMode.NoResize

        For Each rItem As RadRibbonBackstageItem In window.rrbBackstage.Items
            If rItem IsNot window.rbiClose Then
                rItem.IsEnabled = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only a first setting; SetLanguage in Application_Startup overwrites both cultures with a
    ''' registry-based choice.
    ''' </summary>
    Private Sub Prepare()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de")
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("de")
    End Sub
#Region "Events"

    Private Sub handleParameter()
        Dim strParam As String = String.Empty

        ' Index 0 is the program path, so only the first real argument is read and any further
        ' ones are ignored.
        Dim args As String() = Environment.GetCommandLineArgs()
        If args IsNot Nothing AndAlso args.Length > 1 Then
            strParam = args(1)
        End If

        If String.IsNullOrEmpty(strParam) = False Then
            ' Example: "Export" loads the data, writes every report to files and asks to shut
            ' down; "Import" does the reverse.
            If "Import".Equals(strParam) Or "Export".Equals(strParam) Then
                altatecClass.DatenLaden()
                Select Case strParam
                    Case "Export"
                        ImportExportManager.ExportAll()
                    Case "Import"
                        ImportExportManager.ImportAll()
                End Select
                Shutdown()
            Else
                'return Long of Auswertungsnummer if valid
                altatecClass.DatenLaden()
                ' Example: "42" is checked as a report number and stored if registered; "ELF" is
                ' not numeric, so it is looked up by its short name, which yields an id or -1.
                If IsNumeric(strParam) = True Then
                    'valid Module ID deliverd, return it
                    If altatec.BIManager.NET.AuswertungenSQL.AuswertungIstEingetragen(CLng(strParam)) = True Then
                        AuswertungsNummer = strParam
                    Else
                        If String.IsNullOrEmpty(strParam) = False Then MsgBox2(String.Format(My.Resources.Msg.MsgfolgenedeNummerUngueltig, strParam), MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                    End If
                Else
                    'if it's not a valid Module ID like Ebula \ ELF ... resolve it with short Bezeichnung
                    Dim AuswId As Long
                    AuswId = altatec.BIManager.NET.AuswertungenSQL.AuswertungIstEingetragen(strParam)
                    If AuswId > -1 Then
                        AuswertungsNummer = AuswId
                    Else
                        MsgBox2(String.Format(My.Resources.Msg.MsgkeinegueltigeAuswertungsnummer, strParam), MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                    End If

                End If
            End If
        End If
    End Sub

    Private Sub Application_Startup(sender As System.Object, e As System.Windows.StartupEventArgs)
        SetLanguage()

        Try
            _Singleton = New Singleton(_GUID)
            ' Startup continues only when Check returns False. Otherwise no window is created and
            ' the application shuts down.
            If _Singleton.Check = False Then
                handleParameter()

                Dim startWindow As MainWindow = New MainWindow

                ' Any non-empty string returned from the connection check counts as a failed
                ' connection.
                If String.IsNullOrEmpty(CheckDBVerbindung()) = False Then
                    guideToConnectionSettings(startWindow)
                Else
                    ' e.Args excludes the program path, so this is the same value handleParameter
                    ' read as args(1). Being numeric, it has also already been tried as a report
                    ' number there.
                    If e.Args.Length = 1 AndAlso e.Args(0) = "08154711" Then
                        startWindow.rbiSettings.IsDefault = True
                    End If
                End If
                startWindow.Show()
            Else
                Shutdown()
            End If
        Catch ex As Exception
            ' Failures are logged, and then the application shuts down without showing a window.
            WriteErrLog(ex, "Application_Startup", "")
            Shutdown()
        End Try
    End Sub

    Private Sub Application_Exit(sender As System.Object, e As System.Windows.ExitEventArgs)
        ' The check covers a Startup failure that happened before the guard was created.
        If _Singleton IsNot Nothing Then _Singleton.Terminate()
    End Sub
    Private Sub Application_DispatcherUnhandledException(sender As Object, e As System.Windows.Threading.DispatcherUnhandledExceptionEventArgs) Handles Me.DispatcherUnhandledException
        ' e.Handled is not set, so after logging the exception still ends the application.
        WriteErrLog(e.Exception, "DispatcherUnhandled", "")
    End Sub
#End Region

    ''' <summary>
    ''' Reads the registry value with "DE" as default and compares upper-cased. Example: "de" or an
    ''' empty value gives de-DE; "en" or any other value gives en-US.
    ''' </summary>
    Public Shared Sub SetLanguage()
        Dim currentCulture As String = ""
        Dim lang As String = getREG("ALTATECSprache", "DE").ToUpper
        If lang = "DE" OrElse lang = "" Then
            currentCulture = "de-DE"
        Else
            currentCulture = "en-US"
        End If

        Thread.CurrentThread.CurrentCulture = New CultureInfo(currentCulture)
        Thread.CurrentThread.CurrentUICulture = New CultureInfo(currentCulture)


    End Sub

End Class
