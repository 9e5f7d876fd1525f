' Main window of a Windows service manager. It lists the services found under the configured
' installation path, lets an administrator start, stop, install and remove them, and edits
' connection settings, the settings file, database backup jobs, Exchange sync entries and timed
' reports. The constructor builds the UI, binds the settings object and starts a 500 ms timer that
' refreshes each listed service's state. When the list loads, initServices reads the services on a
' background thread and hands the result back to the UI thread through the Dispatcher. Ribbon
' buttons are enabled through converter bindings on the window and the selected service.
' Connection and login values are kept in the registry, with passwords stored encrypted.
Imports System.ComponentModel
Imports System.Threading
Imports System.Windows.Threading
Imports brinoFen.altatecClass
Imports System.Media
Imports System.IO
Imports System.Management
Imports System.ServiceProcess
Imports System.Windows
Imports System.Windows.Controls
Imports Telerik.Windows.Controls
Imports System.Windows.Data
Imports System.Collections.ObjectModel

''' <summary>
''' Interaktionslogik für MainWindow.xaml
''' </summary>
Partial Public Class MainWindow
    Implements INotifyPropertyChanged
    ''' <summary>
    ''' Settings object shown in GridSettings. It is created in the constructor before any handler
    ''' uses it, and initServices, Create and the path pickers read or write its paths.
    ''' </summary>
    Public Property INIsetup As Diensteinstellungen
    ''' <summary>
    ''' Checked once at construction and passed on to INIsetup; the service actions call
    ''' HasAdminPrivilege again on every use instead of reading this value.
    ''' </summary>
    Public Property AdminPrivilege As Boolean
    ''' <summary>
    ''' Used only as a loader: LadeMeldungen on it returns the messages shown in gridviewMeldungen
    ''' for the selected service.
    ''' </summary>
    Public Property LogMeldungen As Meldung

    ''' <summary>
    ''' Returns False while listServices does not exist yet or nothing is selected. Otherwise it
    ''' casts the selection to Service, so the list must only hold Service items. It raises no
    ''' PropertyChanged, so bindings are not told when it changes.
    ''' </summary>
    Public ReadOnly Property IsSelectedServiceInstalled As Boolean
        Get
            If (Me.listServices Is Nothing) = False Then

                If Not Me.listServices.SelectedItem Is Nothing Then
                    Dim d As Service = Me.listServices.SelectedItem
                    Return d.IsInstalled
                End If
            End If

            Return False
        End Get
    End Property
    ''' <summary>
    ''' Data context of dbSicherungGrid, assigned in the constructor.
    ''' </summary>
    Public Property DBSicherungProperty As New DBSicherung
    ''' <summary>
    ''' Data context of ZeitAufgabeGrid, assigned in the constructor.
    ''' </summary>
    Public Property ZeitAufgabeProperty As New ZeitAufgabe
    ''' <summary>
    ''' Set from the background thread in initServices: True as soon as one listed service is
    ''' installed, otherwise False. The setter raises PropertyChanged for listeners of this name.
    ''' </summary>
    Public Property IsAnyServiceInstalled As Boolean
        Get
            Return _isAnyServiceInstalled
        End Get
        Set(value As Boolean)
            _isAnyServiceInstalled = value
            myPropertyChanged("IsAnyServiceInstalled")
        End Set
    End Property
    Private _isAnyServiceInstalled As Boolean
    ''' <summary>
    ''' Starts False so the first call of cbxThemes_SelectionChanged only sets it. Only later theme
    ''' changes ask the user to restart.
    ''' </summary>
    Private userChangedTheme As Boolean = False
    ''' <summary>
    ''' Counts initServices runs: -1 before the first, then 0, then 1, where it stays. Example: the
    ''' first call moves -1 to 0 and the second moves 0 to 1. From then on the thread sees 1 and
    ''' waits 1000 ms before it reads the services.
    ''' </summary>
    Private servicesInitialized As Short = -1
    Private listServicesLoaded As Boolean = False
    ''' <summary>
    ''' Order matters. The admin flag comes first, the controls must exist before initTemplate and
    ''' setEnabledBindings use them, and INIsetup must be created before the settings grid is bound
    ''' and its WAV path is checked.
    ''' </summary>
    Public Sub New()

        AdminPrivilege = HasAdminPrivilege()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Listenelement aufnehmen, falls InitializeComponent aufgerufen wird.
        initTemplate()

        ' The DispatcherTimer ticks on the UI thread, so updateServices may touch controls
        ' directly. The interval is 0 days, 0 h, 0 min, 0 s and 500 ms.
        Dim timer = New DispatcherTimer()
        AddHandler timer.Tick, AddressOf updateServices
        timer.Interval = New TimeSpan(0, 0, 0, 0, 500)
        timer.Start()
        INIsetup = New Diensteinstellungen
        INIsetup.AdminPrivilege = AdminPrivilege
        Me.GridSettings.DataContext = INIsetup
        setEnabledBindings()

        ' Without a valid WAV path the window opens in the backstage, where only the settings can
        ' be used.
        If Not INIsetup.IstWAV_Pfad_Gueltig Then
            goBackstage()
        End If

        Me.dbSicherungGrid.DataContext = DBSicherungProperty
        Me.ZeitAufgabeGrid.DataContext = ZeitAufgabeProperty
        LogMeldungen = New Meldung
    End Sub

    ''' <summary>
    ''' Locks the user into the settings. The home tab and the application button stay hidden until
    ''' btnSave_Click or btnWAVPfadSuche sees a valid WAV path and shows them again.
    ''' </summary>
    Private Sub goBackstage()

        Me.rrvMain.IsBackstageOpen = True
        ' Index 2 is the third backstage item, "ALTATEC.ini" (0 is Themes, 1 is Verbindung), where
        ' the WAV path is entered.
        Me.rrbBackstage.SelectedIndex = 2
        Me.ribbonTabHome.Visibility = Visibility.Hidden
        MsgBox2("Bitte geben Sie den WAV-Pfad an.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        Me.rrvMain.ApplicationButtonVisibility = Visibility.Hidden

    End Sub

    ''' <summary>
    ''' Each MultiBinding passes the window and listServices.SelectedItem to
    ''' RibbonButtonEnabledConverter, so enabling is worked out again whenever the selection
    ''' changes. The ConverterParameter is the only difference between the group with False (start,
    ''' stop, uninstall) and the one with True (install). tabelleDBSicherung_Loaded calls this
    ''' again, which replaces the bindings.
    ''' </summary>
    Private Sub setEnabledBindings()
        Dim multibinding As MultiBinding = New MultiBinding() With {.ConverterParameter = False}
        multibinding.Converter = New RibbonButtonEnabledConverter()
        multibinding.Bindings.Add(New Binding() With {.Source = Me})
        multibinding.Bindings.Add(New Binding("SelectedItem") With {.Source = Me.listServices})
        multibinding.NotifyOnSourceUpdated = True
        Me.btnStart.SetBinding(UIElement.IsEnabledProperty, multibinding)
        Me.btnStop.SetBinding(UIElement.IsEnabledProperty, multibinding)
        Me.btnDeinstall.SetBinding(UIElement.IsEnabledProperty, multibinding)

        Dim multibinding2 As MultiBinding = New MultiBinding() With {.ConverterParameter = True}
        multibinding2.Converter = New RibbonButtonEnabledConverter()
        multibinding2.Bindings.Add(New Binding() With {.Source = Me})
        multibinding2.Bindings.Add(New Binding("SelectedItem") With {.Source = Me.listServices})
        multibinding2.NotifyOnSourceUpdated = True
        Me.btnInstall.SetBinding(UIElement.IsEnabledProperty, multibinding2)

        ' Start-all and stop-all take the whole window as their only source, with no path.
        ' initServices sets this binding again after each load, so the converter runs on the new
        ' state.
        Dim singlebinding As Binding = New Binding() With {.Source = Me}
        singlebinding.Converter = New RibbonAllButtonEnabledConverter()
        singlebinding.NotifyOnSourceUpdated = True
        Me.btnStartAll.SetBinding(UIElement.IsEnabledProperty, singlebinding)
        Me.btnStopAll.SetBinding(UIElement.IsEnabledProperty, singlebinding)

    End Sub


    ''' <summary>
    ''' Shows a login reminder once the window has rendered, when the connection backstage item is
    ''' the default one.
    ''' </summary>
    Private Sub MainWindow_ContentRendered(sender As Object, e As EventArgs)
        If Me.rbiConnection.IsDefault Then
            MsgBox2("Überprüfen Sie Ihre Login-Daten", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If
    End Sub
#Region "Init Template"
    ''' <summary>
    ''' Must run after InitializeComponent, because it fills the controls created there.
    ''' </summary>
    Private Sub initTemplate()
        fillThemes()
        fillConnectionSettings()


    End Sub

    ''' <summary>
    ''' Offers every Theme value except NONE, then preselects the theme that is currently active.
    ''' </summary>
    Private Sub fillThemes()
        For Each t As brinoFen.GardeBex.Enums.Theme In [Enum].GetValues(GetType(brinoFen.GardeBex.Enums.Theme))
            If (t = brinoFen.GardeBex.Enums.Theme.NONE) = False Then
                Me.cbxThemes.Items.Add(t)
            End If
        Next

        Me.cbxThemes.SelectedItem = brinoFen.GardeBex.LantelixThemeManager.Theme
    End Sub

    ''' <summary>
    ''' Loads the connection fields from the registry, with "" as the default for each key. Both
    ''' passwords are stored encrypted and are decrypted with argument 1, the same one Verschlüsseln
    ''' gets in btnSaveConnection_Click. Username is set from the stored current user.
    ''' </summary>
    Private Sub fillConnectionSettings()
        Me.tbxServer.Text = getREG("ODBCSERVER", "")
        Me.tbxDatabase.Text = getREG("ODBCDBName", "")
        Me.tbxUser.Text = getREG("ODBCUser", "")
        Me.pwbPasswordDatabase.PasswortFeld.Password = Entschlüsseln(getREG("ODBCKennwort", ""), 1)
        Me.tbxPort.Text = getREG("ODBCPORT", "")
        Me.tbxVPN.Text = getREG("VPNConnect", "")

        Me.pwbPasswordUser.PasswortFeld.Password = Entschlüsseln(getREG("StartPWD", ""), 1)
        Username = getREG("USERNAME_momentan", "")
    End Sub

#End Region

#Region "Settings Handler"

    ''' <summary>
    ''' Applies the chosen theme globally, reinitialises the window control, and repaints the
    ''' background of every open window of the application before forcing a redraw of this one.
    ''' </summary>
    Private Sub cbxThemes_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        brinoFen.GardeBex.LantelixThemeManager.Theme = Me.cbxThemes.SelectedItem
        brinoFen.GardeBex.LantelixWindow.LantelixWindowControl.Init(True, False, True)

        For Each w As Window In Application.Current.Windows
            w.Background = brinoFen.AltatecFarben.AltatecHintergrund
        Next
        Me.InvalidateVisual()
        Me.UpdateLayout()

        If Me.userChangedTheme Then
            MsgBox2("Bitte starten Sie das Programm neu.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        Else
            Me.userChangedTheme = True
        End If

    End Sub

    ''' <summary>
    ''' Tests the values typed into the backstage, not the saved registry values, so settings can be
    ''' checked before they are stored. Success means getDataTable returned a table for "SELECT 1;".
    ''' pooling=false makes every test open a new connection instead of reusing a pooled one.
    ''' </summary>
    Private Function checkUserBConnection() As Boolean
        'Auf Verbindung prüfen
        Dim cnnserver As String = String.Format("server={0};user id={1}; password={2}; database={3}; port={4}; pooling=false; Connect Timeout=1000;", Me.tbxServer.Text, Me.tbxUser.Text, Me.pwbPasswordDatabase.PasswortFeld.Password, Me.tbxDatabase.Text, Me.tbxPort.Text)
        Dim strOENobject As String = String.Empty
        If getDataTable("SELECT 1;", strOENobject, cnnserver) IsNot Nothing Then
            checkUserBConnection = True
        Else
            Return False

        End If

    End Function

    ''' <summary>
    ''' The wait cursor covers the blocking connection test and is reset to the arrow after the
    ''' message.
    ''' </summary>
    Private Sub btnTestConnection_Click(sender As Object, e As RoutedEventArgs)
        Me.Cursor = Input.Cursors.Wait
        If checkUserBConnection() Then

            MsgBox2("Datenbankverbindung OK", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        Else
            MsgBox2("Keine Datenbankverbindung", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)

        End If
        Me.Cursor = Input.Cursors.Arrow
    End Sub

    ''' <summary>
    ''' The connection keys are written before the user password is checked. So on a wrong password
    ''' the connection settings stay saved, and only the stored user and start password are cleared.
    ''' </summary>
    Private Sub btnSaveConnection_Click(sender As Object, e As RoutedEventArgs)
        WriteReg("ComCenterUserSave", "")
        WriteReg("ComCenterTreeSave", "")
        WriteReg("ODBCSERVER", Me.tbxServer.Text)
        WriteReg("ODBCDBName", Me.tbxDatabase.Text)
        WriteReg("ODBCUser", Me.tbxUser.Text)
        WriteReg("ODBCKennwort", Verschlüsseln(Me.pwbPasswordDatabase.PasswortFeld.Password, 1))
        WriteReg("ODBCPORT", Me.tbxPort.Text)
        WriteReg("VPNConnect", Me.tbxVPN.Text)
        'Userpasswort überprüfen
        Dim pwd = getUserPWD(Username)
        If Not Me.pwbPasswordUser.PasswortFeld.Password = pwd Then
            WriteReg("USERNAME_momentan", "")
            WriteReg("StartPWD", "")
            Me.pwbPasswordUser.PasswortFeld.Password = ""
            MsgBox2("Anwenderpasswort ist falsch!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Error, MessageBoxOptions.None)
            Exit Sub
        End If
        ' After a successful check the user and the encrypted password are stored, the global
        ' Username is updated and getDBConn is called. The message states that the settings take
        ' effect on restart.
        WriteReg("USERNAME_momentan", Me.cbxUsernameUser.Name)
        WriteReg("StartPWD", Verschlüsseln(Me.pwbPasswordUser.PasswortFeld.Password, 1))
        Username = Me.cbxUsernameUser.Name
        getDBConn()
        MsgBox2("Ihre Einstellungen wurden erfolgreich gespeichert." & vbCrLf & "Diese werden beim Neustart aktiv!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)

    End Sub

    ''' <summary>
    ''' Reads the version from the file of the entry assembly through GetAssemblyName, so the
    ''' executable's version is shown.
    ''' </summary>
    Private Sub btnVersion_Click(sender As Object, e As RoutedEventArgs)
        Dim asm As System.Reflection.Assembly
        asm = System.Reflection.Assembly.GetExecutingAssembly()
        Dim asmName As System.Reflection.AssemblyName = System.Reflection.AssemblyName.GetAssemblyName(System.Reflection.Assembly.GetEntryAssembly().Location)
        Dim _vers As Version = asmName.Version
        MsgBox2(String.Format("Version:  {0}", _vers), MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
    End Sub
#End Region

#Region "Login Button"
    Private Sub rbiClose_Click(sender As Object, e As RoutedEventArgs)
        Me.Close()
    End Sub

#End Region
#Region "Connection"
    ''' <summary>
    ''' The login is only checked once the database connection works; if it fails, no message is
    ''' shown. The password is encrypted with argument 1 before it is compared, matching how it is
    ''' stored.
    ''' </summary>
    Private Sub btnTestUserLogin_Click(sender As Object, e As RoutedEventArgs)
        If checkUserBConnection() Then

            If CheckUserLogin(Me.cbxUsernameUser.Name, Verschlüsseln(Me.pwbPasswordUser.PasswortFeld.Password, 1)) Then
                MsgBox2("Benutzerzugangsdaten sind korrekt!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Else
                MsgBox2("Benutzerzugangsdaten sind nicht korrekt!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If
        End If
    End Sub

#End Region

    Private Sub btnClose_Click(sender As Object, e As RoutedEventArgs)
        Me.Close()
    End Sub

#Region "Service Button"
    ''' <summary>
    ''' Works only on the selected services. Each failure gets its own message and log entry, and
    ''' the loop goes on with the next service.
    ''' </summary>
    Private Sub Start()
        If HasAdminPrivilege() Then

            If Not Me.listServices.SelectedItems Is Nothing Then
                For Each service As Service In Me.listServices.SelectedItems
                    Try
                        service.StartService()
                    Catch ex As Exception
                        MsgBox2("Der Dienst " & service.Name & " kann nicht gestartet werden.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                        WriteErrLog(ex, "Start", "")
                    End Try
                Next
            End If
        Else
            MsgBox2("Das Programm läuft nicht im Administrator-Modus!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as Start, with StopService for each selected service.
    ''' </summary>
    Private Sub Stoppen()
        If HasAdminPrivilege() Then

            If Not Me.listServices.SelectedItems Is Nothing Then
                For Each service As Service In Me.listServices.SelectedItems
                    Try
                        service.StopService()
                    Catch ex As Exception
                        MsgBox2("Der Dienst " & service.Name & " kann nicht angehalten werden.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                        WriteErrLog(ex, "Stoppen", "")
                    End Try
                Next
            End If
        Else
            MsgBox2("Das Programm läuft nicht im Administrator-Modus!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If
    End Sub

    ''' <summary>
    ''' Loops over every item in the list, not only the selection. A failing service is reported and
    ''' logged, and the rest are still started.
    ''' </summary>
    Private Sub StartAll()
        If HasAdminPrivilege() Then
            If Not Me.listServices.SelectedItems Is Nothing Then
                For Each service As Service In Me.listServices.Items
                    Try
                        service.StartService()
                    Catch ex As Exception
                        MsgBox2("Der Dienst " & service.Name & " kann nicht gestartet werden.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                        WriteErrLog(ex, "StartAll", "")
                    End Try
                Next
            End If
        Else
            MsgBox2("Das Programm läuft nicht im Administrator-Modus!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If

    End Sub

    ''' <summary>
    ''' Stops every listed service, reporting and logging each failure separately.
    ''' </summary>
    Private Sub StopAll()
        If HasAdminPrivilege() Then
            If Not Me.listServices.SelectedItems Is Nothing Then
                For Each service As Service In Me.listServices.Items

                    Try
                        service.StopService()
                    Catch ex As Exception
                        MsgBox2("Der Dienst " & service.Name & " kann nicht angehalten werden.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                        WriteErrLog(ex, "StopAll", "")
                    End Try
                Next
            End If
        Else
            MsgBox2("Das Programm läuft nicht im Administrator-Modus!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If
    End Sub

    ''' <summary>
    ''' Installs the selected service from the installation path. The executable path is the install
    ''' folder plus the file name of service.File. Example: "D:\Dienste" and "C:\x\Abc.exe" give
    ''' "D:\Dienste\Abc.exe". With no selection, the access to service throws and the Catch shows
    ''' the failure message.
    ''' </summary>
    Private Sub Create()
        Try
            If Diensteinstellungen.Check_WAV_Pfad(INIsetup.Installationspfad, False) = False Then
                MsgBox2("Der Installationspfad enthält keine Dienst-Dateien.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                Exit Sub
            End If
            Dim service As Service = Me.listServices.SelectedItem
            If service.IsInstalled Then
                MsgBox2("Der Dienst ist schon installiert.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                Exit Sub
            End If

            Dim install = IO.Path.Combine(INIsetup.Installationspfad, IO.Path.GetFileName(service.File))
            Call ServiceControl.CreateService(service.Name, install, service.DisplayName)
            ' Reloads the list and keeps the current index selected, so IsInstalled and the
            ' buttons reflect the new state.
            initServices(Me.listServices.SelectedIndex)

        Catch ex As Exception
            WriteErrLog(ex, "MainWindow.Create()", "")
            MsgBox2("Der Dienst konnte nicht installiert werden.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End Try
    End Sub

    ''' <summary>
    ''' A running service is stopped before it is deleted. Afterwards the list is reloaded with the
    ''' same index selected.
    ''' </summary>
    Private Sub Remove()

        Try
            Dim service As Service = Me.listServices.SelectedItem
            If service.IsRunning Then
                service.StopService()
            End If


            Call ServiceControl.DeleteService(service.Name)
            initServices(Me.listServices.SelectedIndex)
        Catch ex As Exception
            WriteErrLog(ex, "MainWindow.Remove()", "")
            MsgBox2("Der Dienst konnte nicht deinstalliert werden.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End Try

    End Sub

    ''' <summary>
    ''' Reading the services runs on its own thread so the window stays responsive. selectionIndex
    ''' defaults to 0, which selects the first service after the first load.
    ''' </summary>
    Private Sub initServices(Optional selectionIndex As Integer = 0)
        Try
            Dim serviceThread As New Thread(
                Sub()
                    'wenn nicht der erste Startdurchlauf, 1000ms warten 
                    If servicesInitialized = 1 Then
                        Thread.Sleep(1000)
                    End If

                    Dim serviceCollection = New ServiceCollection(INIsetup.Installationspfad)
                    Dim cachedServices = serviceCollection.GetServices()
                    ' Reset first, so the flag only stays True when this run finds at least one
                    ' installed service. The loop stops at the first one.
                    IsAnyServiceInstalled = False

                    For Each s In cachedServices
                        If s.IsInstalled Then
                            IsAnyServiceInstalled = True
                            Exit For
                        End If
                    Next

                    ' Controls belong to the UI thread, so the new list, the selection and the
                    ' start-all/stop-all bindings are applied through BeginInvoke.
                    Dispatcher.BeginInvoke(Sub()
                                               Me.listServices.ItemsSource = cachedServices
                                               Me.listServices.SelectedIndex = selectionIndex

                                               Dim singlebinding As Binding = New Binding() With {.Source = Me}
                                               singlebinding.Converter = New RibbonAllButtonEnabledConverter()
                                               singlebinding.NotifyOnSourceUpdated = True
                                               Me.btnStartAll.SetBinding(UIElement.IsEnabledProperty, singlebinding)
                                               Me.btnStopAll.SetBinding(UIElement.IsEnabledProperty, singlebinding)
                                           End Sub)
                End Sub)
            serviceThread.Start()

            ' Advances the run counter up to 1; see servicesInitialized.
            If servicesInitialized <> 1 Then
                servicesInitialized += 1
            End If
        Catch ex As Exception
            WriteErrLog(ex, "MainWindow.initServices()", "")
        End Try

    End Sub
    ''' <summary>
    ''' Called every 500 ms by the timer. It asks each listed service to refresh its state.
    ''' ItemsSource is Nothing until the first initServices result arrives, and then the tick does
    ''' nothing.
    ''' </summary>
    Private Sub updateServices()
        Try
            Dim col As ObservableCollection(Of Service) = Me.listServices.ItemsSource
            If (col Is Nothing) = False Then
                For Each service In col
                    service.UpdateState()
                Next
            End If
        Catch ex As Exception
            WriteErrLog(ex, "MainWindow.updateServices()", "")
        End Try

    End Sub

    ''' <summary>
    ''' My.User is tied to the current Windows identity, then checked for the built-in
    ''' Administrators role. Under UAC a non-elevated process reports False. Any exception is logged
    ''' and also counts as False.
    ''' </summary>
    Private Function HasAdminPrivilege() As Boolean
        Try
            My.User.InitializeWithWindowsUser()
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteErrLog(ex, "MainWindow.HasAdminPrivilege()", "")
            Return False
        End Try
    End Function
#End Region
#Region "Log Button"
    ''' <summary>
    ''' Opens the help wiki page "Dienstemanager"; nothing is saved here.
    ''' </summary>
    Private Sub Save()
        HilfeOeffnenWIKI("Dienstemanager", "", False)

    End Sub
#End Region

    Private Sub btnStart_Click(sender As Object, e As RoutedEventArgs) Handles btnStart.Click
        Start()
    End Sub

    Private Sub btnStop_Click(sender As Object, e As RoutedEventArgs) Handles btnStop.Click
        Stoppen()
    End Sub

    Private Sub openWiki()
        HilfeOeffnenWIKI("Altatec.Dienstemanager", "", False)
    End Sub


    ''' <summary>
    ''' F2 to F7 only act when the matching ribbon button is enabled, so the shortcuts follow the
    ''' same converter rules as the buttons. F8 reloads the messages of the selected service. F9 and
    ''' F10 do nothing. F11 clears the backup table selection, and F12 closes the window.
    ''' </summary>
    Private Sub MainWindow_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.Key
            Case Input.Key.F1
                openWiki()
            Case Input.Key.F2
                If Me.btnStart.IsEnabled Then
                    Start()
                End If
            Case Input.Key.F3
                If Me.btnStop.IsEnabled Then
                    Stoppen()
                End If

            Case Input.Key.F4
                If Me.btnStartAll.IsEnabled Then
                    StartAll()
                End If
            Case Input.Key.F5
                If Me.btnStopAll.IsEnabled Then
                    StopAll()
                End If

            Case Input.Key.F6
                If Me.btnInstall.IsEnabled Then
                    Create()
                End If

            Case Input.Key.F7
                If Me.btnDeinstall.IsEnabled Then
                    Remove()
                End If


            Case Input.Key.F8
                Dim s As Service = Me.listServices.SelectedItem
                If s Is Nothing = False Then
                    Me.gridviewMeldungen.ItemsSource = LogMeldungen.LadeMeldungen(s.Name, s.srvName, s.srvName2)
                End If
            Case Input.Key.F9

            Case Input.Key.F10


            Case Input.Key.F11
                Me.tabelleDBSicherung.SelectedItem = Nothing


            Case Input.Key.F12
                Me.Close()


        End Select

    End Sub

    ''' <summary>
    ''' Raised through myPropertyChanged; the IsAnyServiceInstalled setter is the one caller in this
    ''' class.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' The first initServices run starts when the service list is loaded, not in the constructor.
    ''' </summary>
    Private Sub listServices_Loaded(sender As Object, e As RoutedEventArgs) Handles listServices.Loaded
        initServices()
    End Sub

    Private Sub btnStartAll_Click(sender As Object, e As RoutedEventArgs) Handles btnStartAll.Click
        StartAll()
    End Sub

    Private Sub btnStopAll_Click(sender As Object, e As RoutedEventArgs) Handles btnStopAll.Click
        StopAll()
    End Sub

    Private Sub btnInstall_Click(sender As Object, e As RoutedEventArgs) Handles btnInstall.Click
        Create()
    End Sub

    Private Sub btnDeinstall_Click(sender As Object, e As RoutedEventArgs) Handles btnDeinstall.Click
        Remove()
    End Sub

    Private Sub cbStarttyp_Loaded(sender As Object, e As RoutedEventArgs) Handles cbStarttyp.Loaded
        ' SelectedItem binds to StartType of the selected service, so these values (shown by their
        ' names) are what that property receives and is compared with.
        Dim startTypeNames() As Starttypen = {Starttypen.Automatisch, Starttypen.Manuell, Starttypen.Deaktiviert}

        Me.cbStarttyp.ItemsSource = startTypeNames
    End Sub

    ''' <summary>
    ''' The home tab and the application button come back only when the WAV path is valid. The
    ''' settings are saved in either case.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As RoutedEventArgs) Handles btnSave.Click
        If INIsetup.IstWAV_Pfad_Gueltig Then
            Me.ribbonTabHome.Visibility = Visibility.Visible
            Me.rrvMain.ApplicationButtonVisibility = Windows.Visibility.Visible
        End If

        INIsetup.Speichere_Einstellungen()
    End Sub


    ''' <summary>
    ''' The source WAV folder must be reachable before the dialog opens; the message notes that
    ''' network drives have to be reachable for administrators. A cancelled dialog gives a path that
    ''' DirExists rejects, so no copy starts.
    ''' </summary>
    Private Sub btnKopiereDienste_Click(sender As Object, e As RoutedEventArgs) Handles btnKopiereDienste.Click
        If DirExists(gWAVPfad, False) = False Then
            MsgBox2(String.Format("Das Verzeichnis ""{0}"" konnte nicht gefunden werden!", gWAVPfad) & vbCrLf & "Wenn es auf einem Netzlaufwerk liegt, stellen Sie sicher, dass auf Administratorebene darauf verwiesen werden kann.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Exit Sub
        End If
        Dim _copyDialog As New Forms.FolderBrowserDialog
        _copyDialog.Description = "Wählen Sie den Ordner, in den die Dienstdateien kopiert werden sollen."
        _copyDialog.ShowDialog()
        If _copyDialog.SelectedPath Is Nothing = False Then
            If DirExists(_copyDialog.SelectedPath, False) Then
                Try
                    Me.BusyCopy.IsBusy = True
                    ' Each listed service is copied to the chosen folder and the DLL files follow,
                    ' on a worker thread. BusyCopy stays busy until Dispatcher.Invoke clears it at
                    ' the end.
                    Dim workerThread As New Thread(
                    Sub()

                        For Each service As Service In Me.listServices.Items
                            ServiceControl.CreateLocalPathCopy(_copyDialog.SelectedPath, service)
                        Next
                        ServiceControl.CopyDLLFiles(_copyDialog.SelectedPath)
                        Me.Dispatcher.Invoke(
                            Sub()
                                Me.BusyCopy.IsBusy = False
                            End Sub)
                    End Sub)
                    workerThread.Start()
                Catch ex As Exception
                    WriteErrLog(ex, "MainWindow\btnKopiereDienste_Click", "")
                End Try
            End If
        End If

    End Sub

#Region "Einstellungen"

    ''' <summary>
    ''' PasswordBox.Password is not a dependency property and cannot be data-bound, so the settings
    ''' value is copied in when the box loads.
    ''' </summary>
    Private Sub PasswordBox_Loaded(sender As Object, e As RoutedEventArgs)
        Dim passwordbox As PasswordBox = sender
        passwordbox.Password = INIsetup.DB_PWD
    End Sub

    ''' <summary>
    ''' Writes every edit back to INIsetup. Any code that sets Password, including clearing it, also
    ''' writes to DB_PWD through this handler.
    ''' </summary>
    Private Sub PasswordBox_PasswordChanged(sender As Object, e As RoutedEventArgs)
        Dim passwordbox As PasswordBox = sender
        INIsetup.DB_PWD = passwordbox.Password
    End Sub

    ''' <summary>
    ''' Loads the SAP database password into its box, for the same reason as PasswordBox_Loaded.
    ''' </summary>
    Private Sub passSAP_DB_Loaded(sender As Object, e As RoutedEventArgs) Handles passSAP_DB.Loaded
        Dim passwordbox As PasswordBox = sender
        passwordbox.Password = INIsetup.SAP_DB_PWD
    End Sub

    ''' <summary>
    ''' Keeps SAP_DB_PWD in step with the box on every change, including changes made in code.
    ''' </summary>
    Private Sub passSAP_DB_PasswordChanged(sender As Object, e As RoutedEventArgs) Handles passSAP_DB.PasswordChanged
        Dim passwordbox As PasswordBox = sender
        INIsetup.SAP_DB_PWD = passwordbox.Password
    End Sub

    ''' <summary>
    ''' Starts the folder dialog at the current WAV path if it exists. After WAV_Pfad is set, both
    ''' password boxes are filled again from INIsetup, and the home tab returns if the path is now
    ''' valid.
    ''' </summary>
    Private Sub btnWAVPfadSuche()
        Try
            Dim _WAVPfadSetupDialog As New Forms.FolderBrowserDialog
            _WAVPfadSetupDialog.Description = "Wählen Sie den Pfad, wo die Dienste installiert sind."
            If DirExists(txtWAVPfad2.Text, False) Then
                _WAVPfadSetupDialog.SelectedPath = txtWAVPfad2.Text
            End If

            _WAVPfadSetupDialog.ShowDialog()

            If _WAVPfadSetupDialog.SelectedPath Is Nothing = False AndAlso String.IsNullOrEmpty(_WAVPfadSetupDialog.SelectedPath) = False Then

                INIsetup.WAV_Pfad = _WAVPfadSetupDialog.SelectedPath
                passDB.Password = INIsetup.DB_PWD
                passSAP_DB.Password = INIsetup.SAP_DB_PWD

                If INIsetup.IstWAV_Pfad_Gueltig Then
                    Me.ribbonTabHome.Visibility = Visibility.Visible
                    Me.rrvMain.ApplicationButtonVisibility = Windows.Visibility.Visible
                End If
            End If
        Catch ex As Exception
            WriteErrLog(ex, "MainWindow.btnWAVPfadSuche()", "")
        End Try

    End Sub

    ''' <summary>
    ''' Stores the chosen folder in the text box and in INIsetup.Installationspfad, which
    ''' initServices and Create read.
    ''' </summary>
    Private Sub btnInstallationspfadSuche()
        Try
            Dim _Dialog As New Forms.FolderBrowserDialog
            _Dialog.Description = "Wählen Sie den Pfad, wo die Dienste installiert sind."
            If DirExists(txtWAVPfad.Text, False) Then
                _Dialog.SelectedPath = txtWAVPfad.Text
            End If
            _Dialog.ShowDialog()

            If _Dialog.SelectedPath Is Nothing = False AndAlso String.IsNullOrEmpty(_Dialog.SelectedPath) = False Then

                txtWAVPfad.Text = _Dialog.SelectedPath
                INIsetup.Installationspfad = txtWAVPfad.Text

            End If

        Catch ex As Exception
            WriteErrLog(ex, "MainWindow.btnInstallationspfadSuche()", "")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the chosen folder as INIsetup.Report_Pfad and shows it in txtReportPfad.
    ''' </summary>
    Private Sub btnReportpfadSuche()
        Try

            Dim _Dialog As New Forms.FolderBrowserDialog
            _Dialog.Description = "Wählen Sie den Pfad, wo die Dienste installiert sind."
            If DirExists(txtReportPfad.Text, False) Then
                _Dialog.SelectedPath = txtReportPfad.Text
            End If

            _Dialog.ShowDialog()

            If _Dialog.SelectedPath Is Nothing = False AndAlso String.IsNullOrEmpty(_Dialog.SelectedPath) = False Then

                txtReportPfad.Text = _Dialog.SelectedPath
                INIsetup.Report_Pfad = txtReportPfad.Text

            End If
        Catch ex As Exception
            WriteErrLog(ex, "MainWindow.btnReportpfadSuche()", "")
        End Try

    End Sub

    ''' <summary>
    ''' Order matters. The boxes are cleared first, which writes empty passwords into INIsetup
    ''' through the PasswordChanged handlers. Lade_Einstellungen then loads the file's values, so
    ''' those empty writes cannot overwrite the loaded passwords. Finally the loaded passwords are
    ''' shown.
    ''' </summary>
    Private Sub txtWAVPfadChanged()
        Try
            If Diensteinstellungen.Check_WAV_Pfad(txtWAVPfad2.Text, False) Then
                passDB.Password = String.Empty
                passSAP_DB.Password = String.Empty
                INIsetup.Lade_Einstellungen()
                passDB.Password = INIsetup.DB_PWD
                passSAP_DB.Password = INIsetup.SAP_DB_PWD
            End If
        Catch ex As Exception
            WriteErrLog(ex, "MainWindow.txtWAVPfadChanged()", "")
        End Try

    End Sub

    ''' <summary>
    ''' A click on the home tab closes the backstage.
    ''' </summary>
    Private Sub ribbonTabHome_PreviewMouseDown(sender As Object, e As Input.MouseButtonEventArgs) Handles ribbonTabHome.PreviewMouseDown
        Me.rrvMain.IsBackstageOpen = False
    End Sub

    ''' <summary>
    ''' Notifies bindings that listen to PropertyChanged for the named property.
    ''' </summary>
    Private Sub myPropertyChanged(name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
    End Sub

#End Region

#Region "Datenbanksicherung"

    ''' <summary>
    ''' Applies the ribbon button bindings again, then fills the backup table.
    ''' </summary>
    Public Sub tabelleDBSicherung_Loaded()
        setEnabledBindings()
        UpdateDbSicherungTabelle()
    End Sub

    ''' <summary>
    ''' Opens the dialog for a new backup job modally. The table is reloaded after it closes,
    ''' whatever the result.
    ''' </summary>
    Public Sub btnNeuDBSicherung_Click()
        Dim _neueSicherung As New DBSicherungsFenster
        _neueSicherung.ShowDialog()
        Me.UpdateDbSicherungTabelle()
    End Sub

    ''' <summary>
    ''' Calls insertSicherung on the selected entry, then reloads the table.
    ''' </summary>
    Public Sub btnDuplizieren_Click()
        If Not Me.tabelleDBSicherung.SelectedItem Is Nothing Then
            Dim sicherung As DBSicherung = Me.tabelleDBSicherung.SelectedItem
            sicherung.insertSicherung()
            Me.UpdateDbSicherungTabelle()
        Else
            MsgBox2("Bitte markieren Sie eine Zeile in der Tabelle!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If
    End Sub

    ''' <summary>
    ''' No null check here; tabelleDBSicherung_SelectionChanged keeps this button disabled while
    ''' nothing is selected.
    ''' </summary>
    Public Sub btnEditDBSicherung_Click()
        Dim sicherung As DBSicherung = Me.tabelleDBSicherung.SelectedItem
        Dim _editSicherung As New DBSicherungsFenster(sicherung)
        _editSicherung.ShowDialog()
        Me.UpdateDbSicherungTabelle()
    End Sub

    ''' <summary>
    ''' Asks for confirmation before it checks the selection, so "No" ends the handler without
    ''' checking anything.
    ''' </summary>
    Public Sub btnDBSicherungLoeschen_Click()

        If MsgBox2("Möchten Sie diese Datenbanksicherungs-Konfiguration löschen?", MessageBoxButton.YesNo, "Information!", MessageBoxImage.Information, MessageBoxOptions.None) = MessageBoxResult.Yes Then
            If Not Me.tabelleDBSicherung.SelectedItem Is Nothing Then
                Dim sicherung As DBSicherung = Me.tabelleDBSicherung.SelectedItem
                sicherung.Delete_Sicherung()
                Me.UpdateDbSicherungTabelle()
            Else
                MsgBox2("Bitte markieren Sie eine Zeile in der Tabelle!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The report path is gReportPfad joined directly with the file name, so gReportPfad has to end
    ''' with a path separator. The selection formula limits the log to the selected job's Nummer.
    ''' </summary>
    Public Sub btnDBSicherungProtokoll_Click()

        If Not Me.tabelleDBSicherung.SelectedItem Is Nothing Then
            Dim sicherung As DBSicherung = Me.tabelleDBSicherung.SelectedItem
            Dim dbs_Nummer As String = sicherung.Nummer
            brinoFen.Crystal_Report.DruckenVorschau(gReportPfad & "Ausd_Sicherungslogbuch.rpt", "", "{s_db_sicherung_spooler1.Nummer} ~ " & dbs_Nummer, "", "", "", "", "", "", "", "", "", "", "", "", "", False)
        Else
            MsgBox2("Bitte markieren Sie eine Zeile in der Tabelle!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If

    End Sub

    ''' <summary>
    ''' Edit, delete and duplicate are enabled only while a backup row is selected.
    ''' </summary>
    Public Sub tabelleDBSicherung_SelectionChanged()
        If Not Me.tabelleDBSicherung.SelectedItem Is Nothing Then
            Me.btnEditDBSicherung.IsEnabled = True
            Me.btnDBSicherungLoeschen.IsEnabled = True
            btnDuplizieren.IsEnabled = True
        Else
            Me.btnEditDBSicherung.IsEnabled = False
            Me.btnDBSicherungLoeschen.IsEnabled = False
            btnDuplizieren.IsEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the sync dialog for a new entity; True is passed for a new entry, False when an
    ''' existing one is edited. The list is reloaded afterwards.
    ''' </summary>
    Private Sub btnNeuSync_Click()
        Dim sync = New ExchangeSyncEntity
        If Not sync Is Nothing Then
            Dim _neueSync As New ExchangeSyncFenster(sync, True)
            _neueSync.ShowDialog()
        End If
        Me.gridViewExchangeSync.ItemsSource = ExchangeSyncEntity.getExchangeSyncEntities()
    End Sub

    ''' <summary>
    ''' Duplicates the selected sync entry if there is one, then reloads the list.
    ''' </summary>
    Private Sub btnDuplizierenSync_Click()
        Dim sync As ExchangeSyncEntity = Me.gridViewExchangeSync.SelectedItem
        If Not sync Is Nothing Then
            sync.Duplicate()
        End If
        Me.gridViewExchangeSync.ItemsSource = ExchangeSyncEntity.getExchangeSyncEntities()
    End Sub

    ''' <summary>
    ''' Opens the selected sync entry for editing (False), then reloads the list.
    ''' </summary>
    Private Sub btnEditDBSicherungSync_Click()
        Dim sync As ExchangeSyncEntity = Me.gridViewExchangeSync.SelectedItem
        If Not sync Is Nothing Then
            Dim _editSync As New ExchangeSyncFenster(sync, False)
            _editSync.ShowDialog()
        End If
        Me.gridViewExchangeSync.ItemsSource = ExchangeSyncEntity.getExchangeSyncEntities()
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the selected sync entry if one is selected and reloads the list.
    ''' </summary>
    Private Sub btnDBSicherungLoeschenSync_Click()

        If MsgBox2("Möchten Sie diese Exchange-Sync-Konfiguration löschen?", MessageBoxButton.YesNo, "Information!", MessageBoxImage.Information, MessageBoxOptions.None) = MessageBoxResult.Yes Then
            Dim sync As ExchangeSyncEntity = Me.gridViewExchangeSync.SelectedItem
            If Not sync Is Nothing Then
                sync.Delete()
            End If

            Me.gridViewExchangeSync.ItemsSource = ExchangeSyncEntity.getExchangeSyncEntities()
        End If

    End Sub

    ''' <summary>
    ''' A fresh DBSicherung works only as a loader; its Einstellungen supply the table rows.
    ''' </summary>
    Private Sub UpdateDbSicherungTabelle()
        Dim todo As New DBSicherung

        Me.tabelleDBSicherung.ItemsSource = todo.Einstellungen
    End Sub
#End Region

#Region "Event-Log"

    ''' <summary>
    ''' Finds the GridViewCell that contains the clicked element and edits the backup behind it. A
    ''' double-click outside a cell finds no cell, the access throws, and the empty Catch ends the
    ''' handler silently.
    ''' </summary>
    Public Sub tabelleDBSicherung_DoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        Try
            Dim element As FrameworkElement = e.OriginalSource
            If Not element Is Nothing Then
                Dim _gridcell As Telerik.Windows.Controls.GridView.GridViewCell = element.ParentOfType(Of Telerik.Windows.Controls.GridView.GridViewCell)()
                Dim sicherung As DBSicherung = _gridcell.DataContext
                Dim _editSicherung As New DBSicherungsFenster(sicherung)
                _editSicherung.ShowDialog()

                UpdateDbSicherungTabelle()
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Uninstalled services get read-only detail fields and a transparent start-type box; installed
    ''' ones get editable fields and a white box. The messages of the newly selected service are
    ''' then loaded.
    ''' </summary>
    Private Sub listServices_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles listServices.SelectionChanged
        Dim s As Service = Me.listServices.SelectedItem
        If s Is Nothing = False Then
            If s.IsInstalled = False Then
                Me.cbStarttyp.IsEnabled = False
                Me.cbStarttyp.Background = Windows.Media.Brushes.Transparent

                Me.txtBeschreibung.IsEnabled = False
                Me.txtName.IsEnabled = False
                Me.txtAnzeigename.IsEnabled = False
                Me.txtPfad.IsEnabled = False
            Else
                Me.cbStarttyp.IsEnabled = True
                Me.cbStarttyp.Background = Windows.Media.Brushes.White

                Me.txtBeschreibung.IsEnabled = True
                Me.txtName.IsEnabled = True
                Me.txtAnzeigename.IsEnabled = True
                Me.txtPfad.IsEnabled = True
            End If
        End If

        If Not s Is Nothing Then
            Me.gridviewMeldungen.ItemsSource = LogMeldungen.LadeMeldungen(s.Name, s.srvName, s.srvName2)
        End If


    End Sub

    ''' <summary>
    ''' Hands the selected service to SetStartType, which applies its StartType, updated through the
    ''' combo binding. Switching services can also change the combo's selection through that binding
    ''' and so run this handler.
    ''' </summary>
    Private Sub cbStarttyp_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cbStarttyp.SelectionChanged

        Dim service As Service = Me.listServices.SelectedItem
        If service Is Nothing = False Then
            ServiceControl.SetStartType(service)
        End If

    End Sub


    Private Sub btnHilfe_Click(sender As Object, e As RoutedEventArgs) Handles btnHilfe.Click
        openWiki()
    End Sub

    ''' <summary>
    ''' Loads the messages of the selected service again.
    ''' </summary>
    Private Sub btnAktualisieren_Click(sender As Object, e As RoutedEventArgs) Handles btnAktualisieren.Click
        Dim s As Service = Me.listServices.SelectedItem
        If s Is Nothing = False Then
            Me.gridviewMeldungen.ItemsSource = LogMeldungen.LadeMeldungen(s.Name, s.srvName, s.srvName2)
        End If


    End Sub

    ''' <summary>
    ''' The Delete key removes every selected message, then the list is reloaded for the current
    ''' service.
    ''' </summary>
    Private Sub gridviewMeldungen_PreviewKeyUp(sender As Object, e As Input.KeyEventArgs) Handles gridviewMeldungen.PreviewKeyUp
        Select Case e.Key

            Case Input.Key.Delete
                For Each eintrag As Meldung In Me.gridviewMeldungen.SelectedItems
                    eintrag.DeleteLog()
                Next

                Dim s As Service = Me.listServices.SelectedItem
                If s Is Nothing = False Then
                    Me.gridviewMeldungen.ItemsSource = LogMeldungen.LadeMeldungen(s.Name, s.srvName, s.srvName2)
                End If


        End Select
    End Sub

    ''' <summary>
    ''' In the BLACK theme the text turns red.
    ''' </summary>
    Private Sub TextBlock_Loaded(sender As Object, e As RoutedEventArgs)
        Dim block As TextBlock = sender
        If brinoFen.GardeBex.LantelixThemeManager.Theme = brinoFen.GardeBex.Enums.Theme.BLACK Then
            block.Foreground = Windows.Media.Brushes.Red
        End If
    End Sub


#End Region

#Region "Exchange Sync"

    ''' <summary>
    ''' Fills the sync list when the grid is loaded.
    ''' </summary>
    Private Sub gridViewExchangeSync_Loaded(sender As Object, e As RoutedEventArgs) Handles gridViewExchangeSync.Loaded
        Me.gridViewExchangeSync.ItemsSource = ExchangeSyncEntity.getExchangeSyncEntities()
    End Sub
    ''' <summary>
    ''' Same cell lookup as tabelleDBSicherung_DoubleClick. The list is reloaded even when the cell
    ''' had no entity, and exceptions are silently swallowed.
    ''' </summary>
    Private Sub gridViewExchangeSync_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles gridViewExchangeSync.MouseDoubleClick
        Try
            Dim element As FrameworkElement = e.OriginalSource
            If Not element Is Nothing Then
                Dim _gridcell As Telerik.Windows.Controls.GridView.GridViewCell = element.ParentOfType(Of Telerik.Windows.Controls.GridView.GridViewCell)()
                Dim sync As ExchangeSyncEntity = _gridcell.DataContext
                If Not sync Is Nothing Then
                    Dim _editSicherung As New ExchangeSyncFenster(sync, False)
                    _editSicherung.ShowDialog()
                End If
                Me.gridViewExchangeSync.ItemsSource = ExchangeSyncEntity.getExchangeSyncEntities()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Opens the Exchange sync help page in the default browser.
    ''' </summary>
    Private Sub btnExSync_Click(sender As Object, e As RoutedEventArgs)
        Process.Start("http://wiki.vendor.example/index.php?title=AltatecExchangeSync")
    End Sub
#End Region

#Region "ZeitReport"
    ''' <summary>
    ''' Edit, delete and duplicate for timed reports are enabled only while a row is selected.
    ''' </summary>
    Public Sub TabelleZeitgesteuerteReports_SelectionChanged()
        If Not Me.tabelleZeitgesteuerteReports.SelectedItem Is Nothing Then
            Me.btnEditZeitAufgabe.IsEnabled = True
            Me.btnZeitAufgabeLoeschen.IsEnabled = True
            btnDuplizierenZeit.IsEnabled = True
        Else
            Me.btnEditZeitAufgabe.IsEnabled = False
            Me.btnZeitAufgabeLoeschen.IsEnabled = False
            btnDuplizierenZeit.IsEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Fills the timed report table when it loads.
    ''' </summary>
    Public Sub TabelleZeitgesteuerteReports_Loaded()
        UpdateZeitFensterTabelle()
    End Sub

    ''' <summary>
    ''' Opens the timed task behind the double-clicked cell for editing. A click outside a cell
    ''' throws, and the empty Catch ignores it.
    ''' </summary>
    Public Sub TabelleZeitgesteuerteReports_DoubleClick(sender As Object, e As Input.MouseButtonEventArgs)
        Try
            Dim element As FrameworkElement = e.OriginalSource
            If Not element Is Nothing Then
                Dim _gridcell As Telerik.Windows.Controls.GridView.GridViewCell = element.ParentOfType(Of Telerik.Windows.Controls.GridView.GridViewCell)()
                Dim aufgabe As ZeitAufgabe = _gridcell.DataContext
                Dim _editAufgabe As New ZeitAufgabeFenster(aufgabe)
                _editAufgabe.ShowDialog()

                UpdateZeitFensterTabelle()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Creates a new timed task through a modal dialog, then reloads the table.
    ''' </summary>
    Public Sub BtnNeuZeitReport_Click()
        Dim _neueAufgabe As New ZeitAufgabeFenster
        _neueAufgabe.ShowDialog()
        Me.UpdateZeitFensterTabelle()
    End Sub
    ''' <summary>
    ''' Calls InsertAufgabe on the selected task, then reloads the table.
    ''' </summary>
    Public Sub BtnDuplizierenZeit_Click()
        If Not Me.tabelleZeitgesteuerteReports.SelectedItem Is Nothing Then
            Dim aufgabe As ZeitAufgabe = Me.tabelleZeitgesteuerteReports.SelectedItem
            aufgabe.InsertAufgabe()
            Me.UpdateZeitFensterTabelle()
        Else
            MsgBox2("Bitte markieren Sie eine Zeile in der Tabelle!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If
    End Sub
    ''' <summary>
    ''' No null check here; the selection handler keeps this button disabled while nothing is
    ''' selected.
    ''' </summary>
    Public Sub BtnEditZeitReport_Click()
        Dim aufgabe As ZeitAufgabe = Me.tabelleZeitgesteuerteReports.SelectedItem
        Dim _editAufgabe As New ZeitAufgabeFenster(aufgabe)
        _editAufgabe.ShowDialog()
        Me.UpdateZeitFensterTabelle()
    End Sub
    ''' <summary>
    ''' Confirmation comes first, then the selection check, as in btnDBSicherungLoeschen_Click.
    ''' </summary>
    Public Sub BtnZeitReportLoeschen_Click()
        If MsgBox2("Möchten Sie diesen Report löschen?", MessageBoxButton.YesNo, "Information!", MessageBoxImage.Information, MessageBoxOptions.None) = MessageBoxResult.Yes Then
            If Not Me.tabelleZeitgesteuerteReports.SelectedItem Is Nothing Then
                Dim aufgabe As ZeitAufgabe = Me.tabelleZeitgesteuerteReports.SelectedItem
                aufgabe.DeleteAufgabe()
                Me.UpdateZeitFensterTabelle()
            Else
                MsgBox2("Bitte markieren Sie eine Zeile in der Tabelle!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If
        End If
    End Sub
    ''' <summary>
    ''' A fresh ZeitAufgabe works only as a loader; its Einstellungen supply the table rows.
    ''' </summary>
    Private Sub UpdateZeitFensterTabelle()
        Dim aufgabeModel As New ZeitAufgabe

        Me.tabelleZeitgesteuerteReports.ItemsSource = aufgabeModel.Einstellungen
    End Sub
#End Region
End Class
