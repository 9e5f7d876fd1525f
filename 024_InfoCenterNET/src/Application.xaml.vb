' Prepares the session before any window appears: German culture, the optional start number from
' the command line, data loading, an optional VPN dial and launcher, the admin shutdown watcher, a
' one-time folder import and the theme. Order in Startup matters, because the database and image
' steps run after DatenLaden and only when CheckDBVerbindung returns null or empty. Progress is
' looked up in the application resources on each access, so other classes such as the importer
' queue work into that one shared resource.
Imports InfoCenter.NET.Entities
Imports InfoCenter.NET.Common
Imports brinoFen
Imports brinoFen.Common
Imports brinoFen.Entities
Imports System.Threading
Imports System.Globalization
Imports DotRas
Imports System.Windows
Imports System.Windows.Markup
Imports System.Net
Imports brinoFen.Database
Imports System.Windows.Threading

Class Application

    Private _adminClose As AdminCloseWatcher

    Public Shared ReadOnly Property Progress As IProgressable
        Get
            Return DirectCast(Current.FindResource("ProgressNotifcator"), IProgressable)
        End Get
    End Property

    Public Property AdminClose As AdminCloseWatcher
        Get
            Return _adminClose
        End Get
        Set(value As AdminCloseWatcher)
            _adminClose = value
        End Set
    End Property

    ''' <summary>
    ''' Every exception that reaches the dispatcher is shown with its full text in a message box on
    ''' the default desktop.
    ''' </summary>
    Private Sub Application_DispatcherUnhandledException(sender As Object, e As System.Windows.Threading.DispatcherUnhandledExceptionEventArgs) Handles Me.DispatcherUnhandledException
        altatecClass.MsgBox2(altatecClass.getFullException(e.Exception), MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.DefaultDesktopOnly)
    End Sub

    Private Sub Application_Startup(sender As Object, e As System.Windows.StartupEventArgs) Handles Me.Startup
        SetupLanguage()

        ' Only the first argument is used, as the start ALTATECNummer. Further arguments are ignored.
        If e.Args IsNot Nothing AndAlso e.Args.Length > 0 Then InfoCenterController.StartALTATECNummer = e.Args(0)

        brinoFen.altatecClass.DatenLaden()

        ' Errors from dialing or registering the VPN launcher are swallowed so startup continues
        ' without them.
        Try
            SetupVPN()
        Catch ex As Exception

        End Try

        SetupAdminClose()

        If String.IsNullOrEmpty(altatecClass.CheckDBVerbindung) Then
            If TreeItemWrapperHistory.Instance IsNot Nothing Then altatecClass.FireDatenGeladen()
            altatecClass.BilderLaden(True, Nothing, False, Nothing)
            ' When there are no folder rows the installer runs once, and later starts find folders
            ' and skip it.
            If EntitySelection(Of Ordner).CountEntities <= 0 Then
                MsgBox("Es wurde keine Ordnerstruktur gefunden. Ein einmaliger Import wird durchgeführt. " & vbNewLine & "Alle altatec Info Datenbank Einträge können Sie sie wie gewohnt über Mein Info Center/Allgemeine Informationen erreichen", MsgBoxStyle.Information, "Achtung!")
                Dim importer As New InfoCenterInstaller
                importer.Start(True)
            End If
            Dim defaultRoot = Ordner.Root
        End If

        SetupTheme()
    End Sub

    Public Shared Property Mode As ApplicationMode = ApplicationMode.Mix

    Private Sub OnExitRequest()
        ' Invoke runs Shutdown on the application's dispatcher thread, whichever thread raised
        ' ExitRequest.
        My.Application.Dispatcher.Invoke(Sub() My.Application.Shutdown())
    End Sub

    Private Sub SetupLanguage()
        'Sprache f. die Aktuelle Session festlegen

        Dim culture As New CultureInfo("de-DE")
        Thread.CurrentThread.CurrentCulture = culture
        Thread.CurrentThread.CurrentUICulture = culture
        ' Overriding the Language metadata makes WPF bindings format numbers and dates with de-DE.
        ' WPF allows this override only once per type, so this method may run only once per
        ' process.
        FrameworkElement.LanguageProperty.OverrideMetadata(GetType(FrameworkElement), New FrameworkPropertyMetadata(XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag)))
    End Sub

    Private Sub SetupVPN()
        If Not String.IsNullOrEmpty(altatecClass.gVPNConnection) Then VPN.DialConnection(altatecClass.gVPNConnection)

        Dim key As String = "Microsoft VPN"
        ' The launcher registered under this key builds a VPN entry from a remote-maintenance
        ' record's name, IP address and credentials, then returns that entry's action.
        ThirdPartyApplications.CreateLauncherCommand.Register(key,
            Function(fedi As Fernwartung)
                Dim vpnConnection As New VPN
                vpnConnection.EntryName = fedi.Name
                vpnConnection.Address = fedi.IPAdresse
                vpnConnection.Credential = New NetworkCredential(fedi.Username, fedi.Kennwort)
                Return vpnConnection.GetAction
            End Function)
    End Sub

    Private Sub SetupAdminClose()
        ' If setup throws, the error goes to the trace and the application runs without admin shutdown.
        Try
            AdminClose = New AdminCloseWatcher
            AddHandler AdminClose.ExitRequest, AddressOf OnExitRequest
            AdminClose.CheckFile()
        Catch ex As Exception
            System.Diagnostics.Trace.TraceError("AdminCloseWatcher could not be started: " & ex.ToString())

        End Try
    End Sub

    Private Sub SetupTheme()
        TelerikThemeSelection.LadeAltatecFarben(Me.Resources)
    End Sub


End Class
