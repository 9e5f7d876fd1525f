' Starts the WPF application and decides which window opens first. The Startup handler caps
' animation frame rate, loads theme colours into the resources and sets the thread culture from
' the registry language value. It then starts an AdminCloseWatcher, whose ExitRequest event shuts
' the application down on the dispatcher thread. Finally it opens a window chosen by the first
' command-line argument. Unhandled dispatcher exceptions are appended to a log file beside the
' executable and also passed to WriteErrLog. The same registry language value drives both
' SetLanguage and isGerman.
Option Compare Text
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports System.Windows.Threading
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Media.Animation
Imports brinoFen.Common
Imports brinoFen
Imports brinoFen.altatecClass

Partial Public Class Application

#Region "Properties"

    Public Property Pfad As String
    Public Property ID As String
    Public Property Name As String
    Public Property Datum As Date


    Public Shared ReadOnly Property Progress As IProgressable
        Get
            ' FindResource throws if no resource with this key exists in the application or system
            ' resources, so the key must be declared in the application's resource dictionary.
            Return CType(Application.Current.FindResource("ProgressNotifcator"), IProgressable)
        End Get
    End Property

#End Region

#Region "Variablen"
    ''' <summary>
    ''' Kept in a field so the named mutex stays open, and owned, for the lifetime of the process.
    ''' </summary>
    Private objMutex As System.Threading.Mutex
    Public Property AdminClose As AdminCloseWatcher
#End Region

    Private Sub Mutex_Check(ByVal e As StartupEventArgs)

        Dim weiterleitung As String = If(e.Args.Count > 0, e.Args(0), "")
        Select Case weiterleitung.ToLower
            Case "termin"
            Case Else
        End Select

        objMutex = New Mutex(False, "SINGLE_INSTANCE_APP_MUTEX")
        ' WaitOne(0) does not block. If another process already owns the mutex, it returns False
        ' at once and this process closes its handle and ends.
        If Not objMutex.WaitOne(0, False) Then
            objMutex.Close()
            objMutex = Nothing
            End
        End If


    End Sub

    Private Sub Application_Startup(ByVal sender As Object, ByVal e As System.Windows.StartupEventArgs) Handles Me.Startup

        ' This must run before any animation starts, because the override changes the default
        ' DesiredFrameRate for every Timeline.
        Me.setFrameRate(20)
        Dim ladeZeit As System.Diagnostics.Stopwatch = New System.Diagnostics.Stopwatch()
        ladeZeit.Start()
        'Theme laden
        TelerikThemeSelection.LadeAltatecFarben(Me.Resources, False)

        SetLanguage()

        Dim ladeInit As Integer = ladeZeit.ElapsedMilliseconds
        ' Reset also stops the stopwatch, so the window timing below is only measured on the path
        ' without arguments, where it is restarted.
        ladeZeit.Reset()

        ' A failing watcher is only traced, so startup continues without remote-exit support.
        Try
            AdminClose = New AdminCloseWatcher()
            AddHandler AdminClose.ExitRequest, AddressOf OnExitRequest
            AdminClose.CheckFile()
        Catch ex As Exception
            System.Diagnostics.Trace.TraceError("AdminCloseWatcher could not be started: " & ex.ToString())

        End Try


        If e.Args.Count > 0 Then
            ' Equals is not affected by Option Compare Text, which is why the argument is
            ' lowercased first. For example, "TERMIN" still opens the appointment window, without
            ' blocking.
            If "termin".Equals(e.Args(0).ToLower) Then
                Dim _window As New TerminAnlegenFenster
                _window.Show()
                _window.Activate()
                Return
            End If
            ' Any other argument opens the main window modally and skips the timing output.
            Dim _argWindow As New MainWindow
            _argWindow.ShowDialog()
            Return
        End If


        ladeZeit.Start()
        Dim _mainWindow As MainWindow = New MainWindow()
        Dim ladeMain As Integer = ladeZeit.ElapsedMilliseconds

        System.Console.WriteLine("Altatec/Stile laden: " & ladeInit & " ms" & vbNewLine & "Fenster laden: " & ladeMain & " ms")
        ' ShowDialog blocks this Startup handler until the main window closes.
        _mainWindow.ShowDialog()
    End Sub
    Public Shared Sub SetLanguage()
        Dim culture As String = ""

        ' With Option Compare Text, Select Case matches case-insensitively. A missing key defaults
        ' to "DE", so "de" or "" gives de-DE, and any other value, such as "FR", gives en-US.
        Select Case altatecClass.getREG("ALTATECSprache", "DE").ToUpper
            Case "DE", ""
                culture = "de-DE"
            Case Else
                culture = "en-US"
        End Select

        Thread.CurrentThread.CurrentCulture = New CultureInfo(culture)
        Thread.CurrentThread.CurrentUICulture = New CultureInfo(culture)
    End Sub
    Private Sub setFrameRate(ByVal rate As Integer)
        ' OverrideMetadata may only be applied once per type, so a second call with the Timeline
        ' type raises an exception.
        Timeline.DesiredFrameRateProperty.OverrideMetadata(GetType(Timeline), New FrameworkPropertyMetadata With {.DefaultValue = rate})
    End Sub


    Private Sub MyApplication_DispatcherUnhandledException(ByVal sender As Object, ByVal e As System.Windows.Threading.DispatcherUnhandledExceptionEventArgs) Handles Me.DispatcherUnhandledException

        Dim _currentPath As String = AppDomain.CurrentDomain.BaseDirectory
        ' The text is appended, not overwritten. Each entry holds a timestamp, the registry user
        ' name (or the fallback text), the error text and a separator line.
        My.Computer.FileSystem.WriteAllText(_currentPath & "\" & "TerminplanerLOG.txt", String.Concat(Format(Date.Now, "dd.MM.yyyy HH:mm:ss "), " | ", brinoFen.altatecClass.getREG("USERNAME_momentan", "kein Registry User"), vbNewLine, brinoFen.altatecClass.getErr(e.Exception), vbNewLine, "--------------------------------", vbNewLine), True)
        ' e.Handled is not set, so WPF still treats the exception as unhandled after it has been
        ' logged.
        WriteErrLog(e.Exception, "TerminPlaner/DispatcherUnhandled", "")

    End Sub


    Private Sub OnExitRequest()
        ' Invoke marshals the shutdown onto the application's dispatcher thread, so the watcher
        ' may raise ExitRequest from any thread.
        My.Application.Dispatcher.Invoke(Sub() My.Application.Shutdown())
    End Sub

    ''' <summary>
    ''' Liefert wahr wenn Im registry ALTATECSprache auf "DE" gesetzt ist
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function isGerman() As Boolean
        ' Unlike SetLanguage, an empty registry value yields False here, while a lowercase "de"
        ' still yields True because of Option Compare Text.
        If altatecClass.getREG("ALTATECSprache", "DE").ToUpper = "DE" Then
            Return True
        Else
            Return False
        End If

    End Function
End Class
