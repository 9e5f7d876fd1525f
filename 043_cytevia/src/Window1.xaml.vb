' Main window of a WPF front end for TeamViewer remote support. It loads the account's groups and
' devices through Funktionen, adds address data for each device from the local teamviewer table
' via ADODB, and lists open QuickSupport sessions, refreshed every five seconds. Window1_Loaded
' must run first: it gets the token (asking once and storing it), fills the group box and restores
' the last group, whose SelectionChanged handler then fills the device list. A connection starts
' TeamViewer and arms a timer that polls TeamViewer window titles; when the window is gone, a row
' goes into teamviewer_log. Shared fields such as TVFensterName, clients_tvID and the LOG time
' strings carry one session's state from connect to watcher to log writer, so each new connection
' overwrites the previous one's values.
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Collections.ObjectModel
Imports System.Windows.Threading
Imports System.ComponentModel
Imports brinoFen

Imports cytevia.eInputDialogs
Imports cytevia.DataType

Imports Microsoft.Win32
Imports ADODB
''' <summary>
''' Code-behind of the main window. Device lists are rebuilt by three near-identical loops
''' (Altatec_PCsladen, RefreshPCs, CbGruppen_SelectionChanged), so a change to how a device row is
''' built must be made in all three.
''' </summary>
Public Class Window1


#Region "DB Strukturinfos"
    ' RemoteControl
    '       deviceid()    --> Gerätecode(ID), muss oft beim Verbinden angegeben werden
    '       remotecontrolid   --> Partnercode --> r123456789
    '       alias()      --> Data.MachineName - Gerätename
#End Region



    'Aktuelle TV Prozesse auslesen
    Dim tvProzess As Process() = Process.GetProcessesByName("TeamViewer")
    Private tvpid As Integer

    'TeamViewer ALTATEC Groups
    Public Shared eigenschaften As DirectoryListing

    ''' <summary>
    ''' Token kept in the settings variable "teamviewer_data"; it is filled from there, or from
    ''' TvTokenDialog on first start, in Window1_Loaded.
    ''' </summary>
    Friend Shared myToken As String = ""

    ''' <summary>
    ''' Shared backing collection of the device list. Every loader clears and refills it, then
    ''' assigns it to lbPCs.ItemsSource again, because the search box may have replaced ItemsSource
    ''' with a filtered query.
    ''' </summary>
    Public Shared lstComps As New ObservableCollection(Of DirectoryListing)()

    'Master X_GID ********************************************************************************************
    Public Shared x_gID As String = ""
    'Master TVFensterName for logging method
    Public Shared TVFensterName As String = ""
    'Master 'groupid' of 'alle' das group data versorgt
    Public Shared tvGruppeHerkunft As String = ""
    'Master Start TV ID
    Dim clients_tvID As String = ""
    'Dispatchertimer für TeamViewer Dienste

    Dim dispatcherTimer As New System.Windows.Threading.DispatcherTimer()
    ''' <summary>
    ''' Polls for the end of a normal remote-control session; its Tick handler is added in
    ''' TeamViewerStart and removed by TeamViewerStartWatcher once the session window is gone.
    ''' </summary>
    Dim logdispatcherTimer As New System.Windows.Threading.DispatcherTimer()
    ''' <summary>
    ''' Same role for QuickSupport sessions, wired up by QSWatcher and torn down by
    ''' TeamViewerStartWatcherQS.
    ''' </summary>
    Dim logdispatcherTimerQS As New System.Windows.Threading.DispatcherTimer()

    'TV Logging Eigenschaften
    Dim LOGUhrzeitvon As String = ""
    ''' <summary>
    ''' End time of the watched session, in the same "yyyy-MM-dd HH:mm:ss" text form as
    ''' LOGUhrzeitvon, written straight into the log insert.
    ''' </summary>
    Dim LOGUhrzeitbis As String = ""
    ''' <summary>
    ''' Filled by CallPC through GetAdrInfos for the chosen device. Of these five, the log insert
    ''' reads only stvlog_Bemerkung; it looks up number, company and contact again by itself.
    ''' </summary>
    Dim stvlog_ALTATECNummer As String = ""
    Dim stvlog_Firma As String = ""
    Dim stvlog_ASP As String = ""
    Dim stvlog_ASPNr As String = ""
    Dim stvlog_Bemerkung As String = ""

    'Holen der Gruppen Infos aus TeamViewer

    Dim tvGruppen As DataType.Group() = Nothing

    'Holen der PC/QS Device Infos
    Dim Computers As DataType.Device() = Nothing
    ''' <summary>
    ''' Written on a worker thread by DoWorkAsync and read on the UI thread only after
    ''' Altatec_QSsladen has waited for that task.
    ''' </summary>
    Dim QSData As DataType.InstantSupportInfo() = Nothing
    ''' <summary>
    ''' Devices of the selected group, kept from the last CbGruppen_SelectionChanged call.
    ''' </summary>
    Dim groupDevices As DataType.Device() = Nothing

    'Starteigenschaften von TeamViwer limitieren auf 1
    Const arguments As String = " -i {0} -P {1}"
    ''' <summary>
    ''' Format template for the TeamViewer command line: {0} gets the TeamViewer ID and {1} the
    ''' password. For ID 123456789 and password "pw" the result is " -i 123456789 -P pw". The
    ''' executable is always started from this fixed path.
    ''' </summary>
    Const pathx86 As String = "C:\Program Files (x86)\TeamViewer\TeamViewer.exe"

    'OnOffline Pictures
    Private online As String = "pack://application:,,,/cytevia;component/Assets/online.png"
    ''' <summary>
    ''' Pack URIs of the status images. Loaders pass one of them to each listing, depending on
    ''' whether the device reports "Online".
    ''' </summary>
    Private offline As String = "pack://application:,,,/cytevia;component/Assets/offline.png"

    'TeamViewer QS Sessions List
    Dim lstQS As New ObservableCollection(Of SessionListing)()

    'TeamViewer Sitzungsvideos
    Dim sVideoPfadComputer As String = ""
    Dim sVideoDateiName As String = ""
    Dim sVideoDateiNameQS As String = ""
    ''' <summary>
    ''' Start time as a Date, converted from the LOGUhrzeitvon text. TeamViewerLogEintragerstellen
    ''' adds one minute to it for the fallback video file name.
    ''' </summary>
    Dim dVideoZeit As Date
    ''' <summary>
    ''' Binds Alt+N, Alt+D, Alt+C and Alt+S to the new, delete, connect and properties handlers. The
    ''' routed commands exist only through these window-level bindings, so the keys work wherever
    ''' focus is inside this window.
    ''' </summary>
    Private Sub Hotkeydefinitionen()

        Dim cmdNewDevice As New RoutedCommand
        Dim cmdDelDevice As New RoutedCommand
        Dim cmdConnect As New RoutedCommand
        Dim cmdEigenschaften As New RoutedCommand

        cmdNewDevice.InputGestures.Add(New KeyGesture(Key.N, ModifierKeys.Alt)) 'New Device
        cmdDelDevice.InputGestures.Add(New KeyGesture(Key.D, ModifierKeys.Alt)) 'Delete Device
        cmdConnect.InputGestures.Add(New KeyGesture(Key.C, ModifierKeys.Alt)) 'Connect Device
        cmdEigenschaften.InputGestures.Add(New KeyGesture(Key.S, ModifierKeys.Alt)) 'Settings/Eigenschaften Device

        Me.CommandBindings.Add(New CommandBinding(cmdNewDevice, AddressOf NewDevice_Click))
        Me.CommandBindings.Add(New CommandBinding(cmdDelDevice, AddressOf DelDevice_Click))
        Me.CommandBindings.Add(New CommandBinding(cmdConnect, AddressOf Connect_Click))
        Me.CommandBindings.Add(New CommandBinding(cmdEigenschaften, AddressOf OpenEigenschaften_Click))

    End Sub

    ''' <summary>
    ''' Startup sequence. The token must be in place before groups and sessions load. Then the video
    ''' path is checked, and the group selection is set last, which raises SelectionChanged and so
    ''' fills the device list.
    ''' </summary>
    Private Sub Window1_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        'Hotkeys definieren
        Hotkeydefinitionen()

        'Token vergleichen, wenn nicht dann Token abfragen/updaten.
        'TeamViewer Start

        Try
            ' In VB a String compared with "= Nothing" is also true for "", so an empty stored
            ' token triggers the dialog too.
            If brinoFen.altatecClass.getSVariable("teamviewer_data") = Nothing Then
                tokenJNlabel.Visibility = Windows.Visibility.Visible
                Dim sDlgToken As New TvTokenDialog(myToken, 0)

                ' On cancel the method leaves at once: no groups load, no refresh timer starts, no
                ' group is selected, and the video path check is skipped.
                If sDlgToken.ShowDialog = True Then
                    myToken = sDlgToken.Antwort
                    'In die DB schreiben.
                    brinoFen.altatecClass.SetSVariable("teamviewer_data", myToken)

                    Altatec_Gruppenladen()
                    Altatec_QSsladen()

                    AddHandler dispatcherTimer.Tick, AddressOf DispatcherTimer_Tick
                    ' Every five seconds DispatcherTimer_Tick clears and reloads the QuickSupport
                    ' list on the UI thread.
                    dispatcherTimer.Interval = New TimeSpan(0, 0, 5)
                    dispatcherTimer.Start()
                    tokenJNlabel.Visibility = Windows.Visibility.Hidden
                Else
                    Exit Sub
                End If
            Else
                myToken = (brinoFen.altatecClass.getSVariable("teamviewer_data"))
                Altatec_Gruppenladen()
                Altatec_QSsladen()

                AddHandler dispatcherTimer.Tick, AddressOf DispatcherTimer_Tick
                dispatcherTimer.Interval = New TimeSpan(0, 0, 5)
                dispatcherTimer.Start()

            End If

        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "cytevia", "Window1_loaded")
        End Try

        Try

            sVideoPfadComputer = brinoFen.altatecClass.getREG("teamviewer_sitzungsvideospfad", "").Trim()


            ' The video folder check and its hint run only for one specific customization number
            ' of the host library.
            If brinoFen.altatecClass.gAnpassungsnummer = "LANTELIX" Then
                If brinoFen.altatecClass.DirExists(sVideoPfadComputer, False) = False Then
                    brinoFen.altatecClass.MsgBox2("Bitte stellen Sie den Video Pfad für TeamViewer-Sitzungsvideos ein.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information)
                End If
            End If

        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "cytevia", "Pfadcheck TVSitzungsvideos Try")
        End Try

        ' Without a start parameter, the group index saved by BtnGrpSave is restored from the
        ' registry; default "0" is the "Alle" entry. With a parameter, "Alle" is chosen and the
        ' number plus a space is put into the search box, which raises TbSuche_TextChanged and
        ' filters the list.
        If Application.sParam_ALTATECNummer.Trim() = "" Then
            cbGruppen.SelectedIndex = brinoFen.altatecClass.getREG("cytevia_gruppeID", "0") 'lastgroup
            tbSuche.Text = "" 'Suche Neustart

        Else

            cbGruppen.SelectedIndex = 0
            tbSuche.Text = Application.sParam_ALTATECNummer & " "

        End If

    End Sub

    ''' <summary>
    ''' Fills the group box. The first entry is always "Alle" with ID "0", which
    ''' CbGruppen_SelectionChanged treats as "all devices of the account". Groups whose name
    ''' contains "Meine Computer" or "QuickSupport" are left out. The Contains check compares the
    ''' group name string against the box's existing items.
    ''' </summary>
    Sub Altatec_Gruppenladen()
        cbGruppen.Items.Add(New GruppenData("Alle", "0"))
        tvGruppen = Funktionen.GetGroupsOfAccount

        If Not tvGruppen Is Nothing AndAlso tvGruppen.Length > 0 Then
            ' take the current order of items               
            For Each varItem In tvGruppen
                If cbGruppen.Items.Contains(varItem.GroupName) = False Then
                    If varItem.GroupName.Contains("Meine Computer") Or varItem.GroupName.Contains("QuickSupport") Then Continue For
                    cbGruppen.Items.Add(New GruppenData(varItem.GroupName, varItem.GroupId))

                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Lists every device of the account. For each device the leading "r" is taken out of
    ''' remotecontrolID (say "r123456789" becomes "123456789") and used as the key into the local
    ''' teamviewer table. Devices with an empty alias are skipped.
    ''' </summary>
    Public Sub Altatec_PCsladen()
        Dim varXAdressNummer As String = ""
        Dim varXPasswort As String = ""
        Dim varXFirma As String = ""
        Dim varXAnsprechpartner As String = ""
        Dim varXError As String = ""

        Computers = Funktionen.GetAllDevices

        If Not Computers Is Nothing AndAlso Computers.Length > 0 Then
            ' take the current order of items               
            For Each varItem In Computers

                If lbPCs.Items.Contains(varItem.AliasD) = False Then 'Vorhanden?


                    'Tabella holen
                    GetAdrInfos(Replace(varItem.remotecontrolID, "r", ""), varXAdressNummer, varXPasswort, varXFirma, varXAnsprechpartner, varXError)

                    If varItem.AliasD = "" Then
                    ElseIf varItem.OnlineJN = "Online" Then 'Accountausgabe
                        lstComps.Add(New DirectoryListing(online, varItem.AliasD, Replace(varItem.remotecontrolID, "r", ""), varItem.deviceID, varXAdressNummer, varXPasswort, varXFirma, varXAnsprechpartner, varXError))
                    Else
                        lstComps.Add(New DirectoryListing(offline, varItem.AliasD, Replace(varItem.remotecontrolID, "r", ""), varItem.deviceID, varXAdressNummer, varXPasswort, varXFirma, varXAnsprechpartner, varXError))

                    End If
                End If

            Next
        End If

        lbPCs.ItemsSource = lstComps

    End Sub

    ''' <summary>
    ''' Rebuilds the QuickSupport list. It does not clear lstQS itself; the timer tick and the
    ''' refresh button clear it first. Wait() blocks the UI thread until the fetch is done, and any
    ''' failure is swallowed, leaving QSData as it was. Only sessions whose state is "Open" and
    ''' whose online flag is the text "true" are shown.
    ''' </summary>
    Public Sub Altatec_QSsladen()
        'Instant Support in TVRest Implentation->Sample `
        Try
            DoWorkAsync().Wait()
        Catch
        End Try
        If Not QSData Is Nothing Then
            For Each varItem In QSData
                If varItem.SessionState = "Open" And varItem.OnlineJN = "true" Then
                    lstQS.Add(New SessionListing(online, varItem.EndCustomer.Name, varItem.SessionCode, varItem.SessionState, varItem.OnlineJN, varItem.SupporterLink))
                ElseIf varItem.OnlineJN = "false" Then
                Else
                End If
            Next
        End If

        lbQS.ItemsSource = lstQS

    End Sub

    ' this operation does not support progress
    Public Function DoWorkAsync() As Task(Of Integer)
        ' Runs the session fetch on a thread-pool thread and stores the result in the shared
        ' QSData field. The returned 1 is a constant and carries no status.
        Return Task.Factory.StartNew(Function()
                                         QSData = Funktionen.GetSessionsDataQS
                                         Return 1
                                     End Function)
    End Function

    Private Sub DispatcherTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        lstQS.Clear() 'Lösch die Liste
        Altatec_QSsladen() 'Neu Laden
    End Sub

    ''' <summary>
    ''' Manual connection: the dialog's ID and password go into the fixed argument template, and
    ''' TeamViewer is started directly. No session watcher or log entry is set up on this path.
    ''' </summary>
    Private Sub Connect_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim w As New eInputDialogs.TvConnectDialog()
        If w.ShowDialog() = True Then
            Dim StrTVID As String = w.cTVID
            Dim StrTVPW As String = w.cTVPW
            Dim p As Process

            p = System.Diagnostics.Process.Start(Window1.pathx86, String.Format(Window1.arguments, StrTVID, StrTVPW)) 'Remotecontrol with psw
        Else

        End If
    End Sub

    Private Sub NewDevice_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim d As New TvNeuDialog
        d.Show()
        d.Focus()
    End Sub

    ''' <summary>
    ''' Deletes the selected device in two steps: first from the TeamViewer account by DevID, then
    ''' the local teamviewer row by TvRID, and then the current group is reloaded. If the account
    ''' delete throws, the local row stays and the error is only logged.
    ''' </summary>
    Private Sub DelDevice_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        'eigenschaften
        Dim x_liData As DirectoryListing

        Try
            ''CurrentDevice
            x_liData = lbPCs.SelectedItem

            If x_liData Is Nothing Then
                brinoFen.altatecClass.MsgBox2("Wählen Sie erst einen Computer aus der Liste aus.", MessageBoxButton.OK, "Anwenderfehler", MessageBoxImage.Error)
                Return
            End If

            ' Bestätigen
            Dim iResult = brinoFen.altatecClass.MsgBox2("Möchten Sie das ausgewählte Gerät löschen?", MessageBoxButton.YesNo, "Gerät löschen?", MessageBoxImage.Exclamation)
            If iResult = MessageBoxResult.No Then
                Return
            End If

            Funktionen.DeleteDevice(x_liData.DevID)
            DelDeviceFromemisDB(x_liData.TvRID)
            RefreshPCs()
        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "cytevia", "DelDevice_Click")
        End Try

    End Sub

    ''' <summary>
    ''' The ID is escaped through getSQLConvert before it goes into the statement. Any failure is
    ''' ignored without a message.
    ''' </summary>
    Private Sub DelDeviceFromemisDB(ByRef id As String)
        Try
            brinoFen.altatecClass.SQLExecute(String.Format("DELETE FROM teamviewer WHERE tv_id='{0}'", brinoFen.altatecClass.getSQLConvert(id)))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The default password is kept encrypted in the registry; the dialog gets the decrypted
    ''' current value and the answer is encrypted again with the same key argument before it is
    ''' saved.
    ''' </summary>
    Private Sub TVPWändern_Click(sender As Object, e As RoutedEventArgs)
        Dim pwAendern As TvPasswordDialog = New TvPasswordDialog(brinoFen.altatecClass.Entschlüsseln(brinoFen.altatecClass.getREG("teamviewer_default_pwd", ""), 1), 0)

        If pwAendern.ShowDialog() = True Then
            brinoFen.altatecClass.WriteReg("teamviewer_default_pwd", brinoFen.altatecClass.Verschlüsseln(pwAendern.Antwort, 1))
        Else

        End If

    End Sub

    ''' <summary>
    ''' Asks for the session-video folder, prefilled with the current value when one exists. A
    ''' trailing backslash is added when missing, because TeamViewerLogEintragerstellen joins folder
    ''' and file name directly. An empty answer, which is also what InputBox returns on cancel,
    ''' leaves the setting unchanged.
    ''' </summary>
    Private Sub TVSVSettings_Click(sender As Object, e As RoutedEventArgs)

        sVideoPfadComputer = brinoFen.altatecClass.getREG("teamviewer_sitzungsvideospfad", "").Trim()

        If sVideoPfadComputer = "" Then

            Dim sVideoPfad As String = InputBox("Bitte geben Sie den TeamViewer-Sitzungsvideospfad an", "TeamViewer-Sitzungsvideos Einstellungen")

            If sVideoPfad <> "" Then

                If (sVideoPfad.Substring(sVideoPfad.Length - 1) = "\") Then
                Else
                    sVideoPfad = sVideoPfad & "\"
                End If

                brinoFen.altatecClass.WriteReg("teamviewer_sitzungsvideospfad", sVideoPfad) 'In die Registry den Pfad eintragen
                sVideoPfadComputer = sVideoPfad

            Else
                'Keine Eingabe und kein Pfad?

            End If

        Else

            Dim sVideoPfad As String = InputBox("Bitte geben Sie den TeamViewer-Sitzungsvideospfad an", "TeamViewer-Sitzungsvideos Einstellungen", sVideoPfadComputer)

            If sVideoPfad <> "" Then

                If (sVideoPfad.Substring(sVideoPfad.Length - 1) = "\") Then
                Else
                    sVideoPfad = sVideoPfad & "\"
                End If

                brinoFen.altatecClass.WriteReg("teamviewer_sitzungsvideospfad", sVideoPfad) 'In die Registry den Pfad eintragen
                sVideoPfadComputer = sVideoPfad



            Else
                'Keine Eingabe! Kein Pfad.

            End If

        End If

    End Sub


    ''' <summary>
    ''' Environment.Exit ends the process at once, without the normal window closing sequence.
    ''' </summary>
    Private Sub Exit1_Clicked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles exit1.Click
        Environment.[Exit](0)

    End Sub

    Private Sub Verbinden_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        CallPC()

    End Sub

    ''' <summary>
    ''' The selected device and the group box text are put into the shared fields eigenschaften and
    ''' tvGruppeHerkunft before the modal dialog opens. Only a True dialog result reloads the list.
    ''' </summary>
    Private Sub OpenEigenschaften_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        'eigenschaften

        If lbPCs.SelectedItem IsNot Nothing Then

            Try
                ''CurrentDevice
                Dim dlgEigenschaften As New eInputDialogs.EigenschaftenDialog()
                dlgEigenschaften.Focus()

                eigenschaften = lbPCs.SelectedItem
                tvGruppeHerkunft = cbGruppen.Text 'Refresh autoauswahl
                If dlgEigenschaften.ShowDialog() = True Then
                    'Liste neuladen.
                    RefreshPCs()
                Else

                End If
                Return
            Catch ex As Exception
                brinoFen.altatecClass.MsgBox2("Fehlerhafter Aufruf", MessageBoxButton.OK, "Fehler!", MessageBoxImage.Error)
                brinoFen.altatecClass.WriteErrLog(ex, "cytevia", "OpenEigenschaften1")
            End Try

        Else
            brinoFen.altatecClass.MsgBox2("Wählen Sie erst einen Computer aus der Liste aus.", MessageBoxButton.OK, "Anwenderfehler", MessageBoxImage.Error)
        End If

    End Sub

    Private Sub Verbinden2_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)

        CallPC(1)
    End Sub

    Private Sub BtnAktualisieren_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnAktualisieren.Click
        lstQS.Clear() 'Lösch die Liste
        Altatec_QSsladen() 'Neu Laden

    End Sub

    ''' <summary>
    ''' Starts a session from the device list (sWo = 0) or the QuickSupport list (sWo = 1), and sets
    ''' up the window-title watcher that writes the log row when the session ends. With no
    ''' selection, the cast item is Nothing, the first member access throws, and the catch shows the
    ''' "select first" message.
    ''' </summary>
    Public Sub CallPC(Optional sWo As Integer = 0)
        stvlog_Bemerkung = ""

        If sWo = 1 Then
            Dim x_liData As SessionListing
            Dim sLink As String = ""
            Dim sTeamViewerLink As String = ""
            ''CurrentDevice
            Try

                x_liData = lbQS.SelectedItem
                sLink = x_liData.TvSupporterLink
                clients_tvID = x_liData.TvSessionCode2.Trim()

                sTeamViewerLink = sLink.Replace("https://get.teamviewer.com/", "teamviewer8://instantsupport/").Replace("-", "&t=").Replace("/s", "/?sid=s").Replace("13.0.3711 Beta QSC/", "")

                Helper.Tools.Shell("IExplore.exe", sTeamViewerLink, True, ProcessWindowStyle.Hidden)
                ' After 10 seconds, on the UI thread, QSWatcher starts watching for a TeamViewer
                ' window whose title contains the session code. clients_tvID, used in the log,
                ' comes from TvSessionCode2 instead.
                Task.Delay(10000).ContinueWith(Sub(t) QSWatcher(x_liData.TvSessionCode.Trim()), TaskScheduler.FromCurrentSynchronizationContext())


            Catch ex As Exception
                brinoFen.altatecClass.MsgBox2("Wählen Sie erst einen Computer aus der QuickSupport-Liste aus.", MessageBoxButton.OK, "Anwenderfehler", MessageBoxImage.Error)
            End Try

        Else
            Dim x_liData As DirectoryListing = Nothing
            Dim sXName As String = ""
            Dim sXPasswort As String = ""
            ''CurrentDevice
            Try

                x_liData = lbPCs.SelectedItem
                clients_tvID = x_liData.TvRID
                ' Characters from index 9 onward are the window name looked for later. A name
                ' shorter than 9 characters throws, and the error is shown and logged; exactly 9
                ' gives "".
                sXName = x_liData.XName.Substring(9).Trim() 'Ab zwei 'kommt' der Mitarbeitername
                ' Positionally this fills number, contact number, company and contact name; the
                ' literal Nothing in the password slot makes VB discard that ByRef result.
                GetAdrInfos(clients_tvID, stvlog_ALTATECNummer, stvlog_ASPNr, Nothing, stvlog_Firma, stvlog_ASP)

                ' A per-device password wins; otherwise the encrypted default from the registry is
                ' decrypted and used.
                If x_liData.XPasswort <> String.Empty Then
                    sXPasswort = brinoFen.altatecClass.Entschlüsseln(x_liData.XPasswort, 1)
                Else 'Default PW
                    sXPasswort = brinoFen.altatecClass.Entschlüsseln(brinoFen.altatecClass.getREG("teamviewer_default_pwd", ""), 1)
                End If

                ' sXName becomes the window title fragment that CheckRunning looks for to tell
                ' whether the session is still open.
                TeamViewerStart(pathx86, String.Format(arguments, clients_tvID, sXPasswort), sXName)

            Catch ex As Exception
                If x_liData Is Nothing Then
                    brinoFen.altatecClass.MsgBox2("Wählen Sie erst einen Computer aus der Liste aus.", MessageBoxButton.OK, "Anwenderfehler", MessageBoxImage.Error)
                Else
                    brinoFen.altatecClass.MsgBox2(ex.Message, MessageBoxButton.OK, "Fehler!", MessageBoxImage.Error)
                    brinoFen.altatecClass.WriteErrLog(ex, "cytevia", "CallPC")
                End If
            End Try


        End If


    End Sub

    ''' <summary>
    ''' Reloads the device list for the current group box choice. It tests the visible text "Alle"
    ''' instead of the ID "0" used by CbGruppen_SelectionChanged, then fetches all devices or only
    ''' the group's devices, and ends by binding lstComps again, which also drops any search filter.
    ''' </summary>
    Sub RefreshPCs()

        Dim varXAdressNummer As String = ""
        Dim varXPasswort As String = ""
        Dim varXFirma As String = ""
        Dim varXAnsprechpartner As String = ""
        Dim varXError As String = ""

        lstComps.Clear()

        If cbGruppen.Text = "Alle" Then
            lstComps.Clear()
            Computers = Funktionen.GetAllDevices

            If Not Computers Is Nothing AndAlso Computers.Length > 0 Then
                ' take the current order of items               
                For Each varItem In Computers
                    If lbPCs.Items.Contains(varItem.AliasD) = False Then 'Vorhanden?
                        'Tabella holen
                        GetAdrInfos(Replace(varItem.remotecontrolID, "r", ""), varXAdressNummer, varXPasswort, varXFirma, varXAnsprechpartner, varXError)

                        If varItem.AliasD = "" Then
                            'Nothing
                        ElseIf varItem.OnlineJN = "Online" Then 'Accountausgabe
                            lstComps.Add(New DirectoryListing(online, varItem.AliasD, Replace(varItem.remotecontrolID, "r", ""), varItem.deviceID, varXAdressNummer, varXPasswort, varXFirma, varXAnsprechpartner, varXError))
                        Else
                            lstComps.Add(New DirectoryListing(offline, varItem.AliasD, Replace(varItem.remotecontrolID, "r", ""), varItem.deviceID, varXAdressNummer, varXPasswort, varXFirma, varXAnsprechpartner, varXError))

                        End If
                    End If
                Next
            End If

            lbPCs.ItemsSource = lstComps

            Exit Sub
        End If

        ' The code from here on runs only for a real group; the "Alle" branch above has already
        ' left the method.
        Dim myGDat As GruppenData = cbGruppen.SelectedItem
        x_gID = myGDat.GruppenID
        lstComps.Clear()
        Dim devicesOfGroup As DataType.Device() = Funktionen.GetGroupDevices(x_gID)
        If Not devicesOfGroup Is Nothing AndAlso devicesOfGroup.Length > 0 Then
            ' take the current order of items               
            For Each varItem In devicesOfGroup

                If lbPCs.Items.Contains(varItem.AliasD) = False Then 'Vorhanden?
                    'Tabella holen
                    GetAdrInfos(Replace(varItem.remotecontrolID, "r", ""), varXAdressNummer, varXPasswort, varXFirma, varXAnsprechpartner, varXError)

                    If varItem.AliasD = "" Then
                        'Nothing
                    ElseIf varItem.OnlineJN = "Online" Then 'Accountausgabe
                        lstComps.Add(New DirectoryListing(online, varItem.AliasD, Replace(varItem.remotecontrolID, "r", ""), varItem.deviceID, varXAdressNummer, varXPasswort, varXFirma, varXAnsprechpartner, varXError))
                    Else
                        lstComps.Add(New DirectoryListing(offline, varItem.AliasD, Replace(varItem.remotecontrolID, "r", ""), varItem.deviceID, varXAdressNummer, varXPasswort, varXFirma, varXAnsprechpartner, varXError))
                    End If
                End If
            Next
        End If
        lbPCs.ItemsSource = lstComps

    End Sub


    ''' <summary>
    ''' Reads one teamviewer row by TeamViewer ID and returns its five columns through the ByRef
    ''' parameters. With no row, or on any error (which is logged with the ID), all five are set to
    ''' "", so callers always get defined strings.
    ''' </summary>
    Public Sub GetAdrInfos(lTV_ID As String, ByRef sALTATECNummer As String, ByRef sASPNummer As String, ByRef sPasswort As String, ByRef sFirma As String, ByRef sASPName As String)

        Dim var_tempInfoConn As New ADODB.Connection
        Try

            Dim var_tempInfo As New ADODB.Recordset

            Dim var_sSQL As String

            var_sSQL = "SELECT tv_id, emisnummer, aspnummer, passwort, Firma, Ansprechpartner FROM teamviewer WHERE tv_id='" & brinoFen.altatecClass.getSQLConvert(lTV_ID) & "';"


            var_tempInfoConn.Open(brinoFen.altatecClass.mySQL_ConnString)
            ' A client-side cursor is used so RecordCount gives a real count; the check below
            ' relies on it.
            var_tempInfo.CursorLocation = CursorLocationEnum.adUseClient
            var_tempInfo.Open(var_sSQL, var_tempInfoConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)


            If var_tempInfo.RecordCount <> 0 Then

                sALTATECNummer = var_tempInfo.Fields("emisnummer").Value.ToString()
                sASPNummer = var_tempInfo.Fields("aspnummer").Value.ToString()
                sPasswort = var_tempInfo.Fields("passwort").Value.ToString()
                sFirma = var_tempInfo.Fields("Firma").Value.ToString()
                sASPName = var_tempInfo.Fields("Ansprechpartner").Value.ToString()

            Else
                sALTATECNummer = ""
                sASPNummer = ""
                sPasswort = ""
                sFirma = ""
                sASPName = ""
            End If


            var_tempInfo.Close()
            var_tempInfoConn.Close()


        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "getAdrInfos", lTV_ID)
            If var_tempInfoConn.State <> 0 Then var_tempInfoConn.Close()

            sALTATECNummer = ""
            sASPNummer = ""
            sPasswort = ""
            sFirma = ""
            sASPName = ""
        End Try
    End Sub

    ''' <summary>
    ''' Starts TeamViewer and arms the end-of-session watcher. Start time and window name go into
    ''' shared fields first, because TeamViewerStartWatcher and TeamViewerLogEintragerstellen read
    ''' them later. WaitForInputIdle blocks the UI thread until the new process is idle.
    ''' </summary>
    Public Sub TeamViewerStart(ByRef pfad As String, parameter As String, FensterNameX As String)

        Dim cmdline As Process = New Process With {.EnableRaisingEvents = True}

        TVFensterName = ""
        LOGUhrzeitvon = ""

        Dim startInfo As New ProcessStartInfo With {.FileName = pfad, .Arguments = parameter, .UseShellExecute = False}
        LOGUhrzeitvon = DateTime.Now().ToString("yyyy-MM-dd HH:mm:ss")
        dVideoZeit = LOGUhrzeitvon
        TVFensterName = FensterNameX 'Logdispatcher

        cmdline = Process.Start(startInfo)
        cmdline.WaitForInputIdle()

        AddHandler logdispatcherTimer.Tick, AddressOf TeamViewerStartWatcher
        logdispatcherTimer.Interval = New TimeSpan(0, 0, 15)
        ' The 15-second polling starts only after a 10-second delay, giving the session window
        ' time to appear before the first check could end the session.
        Task.Delay(10000).ContinueWith(Sub(t) logdispatcherTimer.Start(), TaskScheduler.FromCurrentSynchronizationContext())


    End Sub

    ''' <summary>
    ''' Ends the session only after two misses in a row: the plain title check, then, one second
    ''' later, a second check that also accepts the tray notification window. Only then are the
    ''' timer and handler removed and the log row written. The Sleep calls block the UI thread.
    ''' </summary>
    Public Sub TeamViewerStartWatcher(ByVal sender As Object, ByVal e As EventArgs)
        Dim bRunning As Boolean = CheckRunning

        If bRunning = False Then
            Threading.Thread.Sleep(1000) 'Laufen manchmal nicht zeitgleich gerade beim Start
            Dim bStillRunning As Boolean = CheckRunning(True) 'Check 2nd Option
            If bStillRunning = False Then
                logdispatcherTimer.Stop()
                LOGUhrzeitbis = DateTime.Now().ToString("yyyy-MM-dd HH:mm:ss")
                RemoveHandler logdispatcherTimer.Tick, AddressOf TeamViewerStartWatcher
                Threading.Thread.Sleep(100)
                TeamViewerLogEintragerstellen(False)
            End If

        End If

    End Sub

    ''' <summary>
    ''' QuickSupport counterpart of TeamViewerStart. It records the start time, watches for the
    ''' session code in TeamViewer window titles, and sets the log remark from clients_tvID and that
    ''' code. Polling every 10 seconds starts after a 10-second delay.
    ''' </summary>
    Public Sub QSWatcher(ByRef QSFName As String)
        TVFensterName = ""
        LOGUhrzeitvon = ""
        stvlog_Bemerkung = ""
        LOGUhrzeitvon = DateTime.Now().ToString("yyyy-MM-dd HH:mm:ss")
        dVideoZeit = LOGUhrzeitvon
        TVFensterName = QSFName 'Logdispatcher
        stvlog_Bemerkung = "TeamViewer QuickSupport ID: " & clients_tvID & " | PC Name: " & QSFName

        AddHandler logdispatcherTimerQS.Tick, AddressOf TeamViewerStartWatcherQS
        logdispatcherTimerQS.Interval = New TimeSpan(0, 0, 10)
        Task.Delay(10000).ContinueWith(Sub(t) logdispatcherTimerQS.Start(), TaskScheduler.FromCurrentSynchronizationContext())

    End Sub

    ''' <summary>
    ''' Same two-step end detection as TeamViewerStartWatcher, with much shorter pauses, and the log
    ''' row is written with QS naming.
    ''' </summary>
    Public Sub TeamViewerStartWatcherQS(ByVal sender As Object, ByVal e As EventArgs)
        Dim bRunning As Boolean = CheckRunning

        Threading.Thread.Sleep(15)

        If bRunning = False Then
            Threading.Thread.Sleep(15)
            Dim bStillRunning As Boolean = CheckRunning(True) 'Check 2nd Option
            If bStillRunning = False Then
                logdispatcherTimerQS.Stop()
                LOGUhrzeitbis = DateTime.Now().ToString("yyyy-MM-dd HH:mm:ss")
                RemoveHandler logdispatcherTimerQS.Tick, AddressOf TeamViewerStartWatcherQS
                Threading.Thread.Sleep(10)
                TeamViewerLogEintragerstellen(True)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Scans every running TeamViewer process for a main window title containing TVFensterName.
    ''' Refresh on a non-matching process drops its cached data, so the next poll reads a fresh
    ''' title. Errors are swallowed and leave the status found so far.
    ''' </summary>
    Private Function CheckRunning(Optional Option2 As Boolean = False) As Boolean
        Dim bStatus As Boolean = False

        Try
            Dim tvProzess As Process() = Process.GetProcessesByName("TeamViewer")

            For Each varItem In tvProzess
                If varItem.MainWindowTitle.Contains(TVFensterName) Then
                    bStatus = True
                    Exit For
                Else
                    bStatus = False
                    varItem.Refresh()
                End If
            Next

        Catch
        End Try

        'Einmal noch prüfen

        If Option2 = True Then

            ' When Option2 is set, this second scan decides the result whenever at least one
            ' TeamViewer process exists; it also counts a "TV tray notification" window as still
            ' running.
            Try
                Dim tvProzess As Process() = Process.GetProcessesByName("TeamViewer")

                For Each varItem In tvProzess
                    If varItem.MainWindowTitle.Contains(TVFensterName) Or varItem.MainWindowTitle.Contains("TV tray notification") Then
                        bStatus = True
                        Exit For
                    Else
                        bStatus = False
                        varItem.Refresh()
                    End If
                Next

            Catch
            End Try


        End If

        Return bStatus

    End Function

    ''' <summary>
    ''' Writes one teamviewer_log row for the session that just ended. It derives the expected video
    ''' file name, resolves customer and contact numbers, and inserts the row; all errors are logged
    ''' and nothing is thrown to the timer handler.
    ''' </summary>
    Public Sub TeamViewerLogEintragerstellen(Optional QS As Boolean = False)
        Try

            Dim varVideoDateiName As String = ""
            Dim varVideoDateiName2nd As String = ""


            If QS Then
                ' Replacing ":" with "." and keeping 16 characters turns "yyyy-MM-dd HH:mm:ss"
                ' into "yyyy-MM-dd HH.mm", so the name looks like "<session>_yyyy-MM-dd
                ' HH.mm.tvs". The second name uses the start minute plus one.
                varVideoDateiName = TVFensterName & "_" & LOGUhrzeitvon.Replace(":", ".").Substring(0, 16) & ".tvs"
                varVideoDateiName2nd = TVFensterName & "_" & dVideoZeit.AddMinutes(1).ToString("yyyy-MM-dd HH.mm") & ".tvs" 'Aufzeichnung kann später das Video überspeichern.

            Else
                ' Groups the ID for the file name, e.g. "123456789" becomes "123 456789" and then
                ' "123 456 789". An ID too short for these positions throws and ends in the catch,
                ' so no row is written.
                Dim clients_tvIDShort As String = clients_tvID.Trim().Insert(3, " ").Insert(7, " ")

                varVideoDateiName = TVFensterName.Trim() & " (" & clients_tvIDShort & ")_" & LOGUhrzeitvon.Replace(":", ".").Substring(0, 16) & ".tvs"
                varVideoDateiName2nd = TVFensterName.Trim() & " (" & clients_tvIDShort & ")_" & dVideoZeit.AddMinutes(1).ToString("yyyy-MM-dd HH.mm") & ".tvs" 'Aufzeichnung kann später das Video überspeichern.
            End If

            ' The start-minute name is kept when that file exists, or when neither file exists;
            ' the plus-one-minute name is used only when only it is found in the folder.
            If Not sVideoPfadComputer = "" Then

                Try 'File exists 
                    If My.Computer.FileSystem.FileExists(sVideoPfadComputer & varVideoDateiName) Then
                        'Passt schon
                    Else

                        If My.Computer.FileSystem.FileExists(sVideoPfadComputer & varVideoDateiName2nd) Then
                            varVideoDateiName = varVideoDateiName2nd
                        Else
                        End If

                    End If

                Catch
                End Try

            End If


            Dim aspXNummer As String = ""
            Dim altatecXNummer As String = ""

            'ASPNummer auslesen und in log eintragen
            If IsNumeric(Application.sParam_TicketNummer.Trim()) Then
                altatecXNummer = brinoFen.altatecClass.getALTATECNummerFromTicket(Application.sParam_TicketNummer.Trim, aspXNummer)
            Else
                altatecXNummer = brinoFen.altatecClass.getALTATECNummerFromTeamViewer(clients_tvID.Trim(), aspXNummer)
                If altatecXNummer = "999999999" Then
                    aspXNummer = "0"
                    altatecXNummer = Application.sParam_ALTATECNummer

                    If altatecXNummer = "" Then
                        altatecXNummer = "999999999"
                    End If

                End If


            End If

            Dim sSQL As String

            ' User and lookup values go through getSQLConvert before they are joined in; the two
            ' time strings are built by this class in a fixed format.
            sSQL = "INSERT INTO teamviewer_log (`Datum_Uhrzeit_Von`, `Datum_Uhrzeit_Bis`, `Computer`, `Anwender`, `TeamViewerID`, `Ticketnummer`, `ALTATECNummer`, `ASPNummer`, `Firma`, `Ansprechpartner`, `VideoPfad`, `Bemerkung`) "
            sSQL &= "VALUES ('" & LOGUhrzeitvon.Trim & "', '" & LOGUhrzeitbis.Trim & "', '"
            sSQL &= brinoFen.altatecClass.getSQLConvert(brinoFen.altatecClass.Computer.Trim) & "', '"
            sSQL &= brinoFen.altatecClass.getSQLConvert(brinoFen.altatecClass.Username.Trim) & "', '"
            sSQL &= brinoFen.altatecClass.getSQLConvert(clients_tvID.Trim) & "', '"
            sSQL &= brinoFen.altatecClass.getSQLConvert(Application.sParam_TicketNummer.Trim) & "', '"
            sSQL &= brinoFen.altatecClass.getSQLConvert(altatecXNummer) & " ', '"
            sSQL &= brinoFen.altatecClass.getSQLConvert(aspXNummer) & " ', '"
            sSQL &= brinoFen.altatecClass.getSQLConvert(brinoFen.altatecClass.getFirma(altatecXNummer)) & "', '"
            sSQL &= brinoFen.altatecClass.getSQLConvert(brinoFen.altatecClass.getASPName(CLng(aspXNummer))) & "', '"
            sSQL &= brinoFen.altatecClass.getSQLConvert(varVideoDateiName) & "', '"
            sSQL &= brinoFen.altatecClass.getSQLConvert(stvlog_Bemerkung) & "');"

            ' SQLExecute returns an error text instead of throwing; a non-empty result is written
            ' to the program log.
            Dim sError As String = brinoFen.altatecClass.SQLExecute(sSQL)
            If sError.Trim() <> "" Then brinoFen.altatecClass.WriteLog("Fehler", sError, "cytevia", True)

        Catch ex As Exception
            brinoFen.altatecClass.WriteErrLog(ex, "cytevia", "")
        End Try

    End Sub

    ''' <summary>
    ''' Stores the selected index, not the group ID, so the restore in Window1_Loaded picks the same
    ''' group only while the group list keeps its order.
    ''' </summary>
    Private Sub BtnGrpSave_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnGrpSave.Click
        'Save LastGroupID in the Registry
        brinoFen.altatecClass.WriteReg("cytevia_gruppeID", cbGruppen.SelectedIndex.ToString)

    End Sub

    ''' <summary>
    ''' Rebuilds the device list for the chosen group: ID "0" delegates to Altatec_PCsladen, any
    ''' other ID fetches that group's devices and builds rows the same way. Any error, such as no
    ''' selected item, is swallowed and leaves the list cleared.
    ''' </summary>
    Private Sub CbGruppen_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cbGruppen.SelectionChanged
        'TeamViewer Groups
        Try

            Dim varXAdressNummer As String = ""
            Dim varXPasswort As String = ""
            Dim varXFirma As String = ""
            Dim varXAnsprechpartner As String = ""
            Dim varXError As String = ""

            Dim myGDat As GruppenData = cbGruppen.SelectedItem
            x_gID = myGDat.GruppenID

            lstComps.Clear()
            If x_gID = "0" Then
                Altatec_PCsladen()

            Else

                groupDevices = Funktionen.GetGroupDevices(x_gID)
                If Not groupDevices Is Nothing AndAlso groupDevices.Length > 0 Then
                    ' take the current order of items               
                    For Each varItem In groupDevices
                        If lbPCs.Items.Contains(varItem.AliasD) = False Then
                            'tabella holen
                            GetAdrInfos(Replace(varItem.remotecontrolID, "r", ""), varXAdressNummer, varXPasswort, varXFirma, varXAnsprechpartner, varXError)

                            If varItem.AliasD = "" Then
                                'Nothing
                            ElseIf varItem.OnlineJN = "Online" Then 'Accountausgabe
                                lstComps.Add(New DirectoryListing(online, varItem.AliasD, Replace(varItem.remotecontrolID, "r", ""), varItem.deviceID, varXAdressNummer, varXPasswort, varXFirma, varXAnsprechpartner, varXError))
                            Else
                                lstComps.Add(New DirectoryListing(offline, varItem.AliasD, Replace(varItem.remotecontrolID, "r", ""), varItem.deviceID, varXAdressNummer, varXPasswort, varXFirma, varXAnsprechpartner, varXError))

                            End If
                        End If
                    Next
                End If
                lbPCs.ItemsSource = lstComps
            End If

        Catch
        End Try


    End Sub

    ''' <summary>
    ''' Filters the current lstComps by XName or XName2 containing the search text, ignoring case.
    ''' The query is lazy: it is evaluated when the list box enumerates it, and it replaces lstComps
    ''' as ItemsSource until a loader binds lstComps again.
    ''' </summary>
    Private Sub TbSuche_TextChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.TextChangedEventArgs)
        Dim suchXText As String = tbSuche.Text
        Dim suchXStrU As String = UCase(suchXText)
        Dim suchXStrL As String = LCase(suchXText)


        ' First, get all employees that matches the partial text
        Dim employees = From Emp In lstComps
                        Let ename = Emp.XName
                        Let ename2 = Emp.XName2
                        Where ename.Contains(suchXStrU, StringComparison.OrdinalIgnoreCase) OrElse ename.Contains(suchXStrL, StringComparison.OrdinalIgnoreCase) OrElse ename.Contains(suchXText, StringComparison.OrdinalIgnoreCase) OrElse
                              ename.Equals(suchXStrU) OrElse ename.Equals(suchXStrL) OrElse ename.Equals(suchXText) OrElse
                              ename2.Contains(suchXStrU, StringComparison.OrdinalIgnoreCase) OrElse ename2.Contains(suchXStrL, StringComparison.OrdinalIgnoreCase) OrElse ename2.Contains(suchXText, StringComparison.OrdinalIgnoreCase) OrElse
                              ename2.Equals(suchXStrU) OrElse ename2.Equals(suchXStrL) OrElse ename2.Equals(suchXText)
                        Select Emp


        lbPCs.ItemsSource = employees

    End Sub

    Private Sub LbPCs_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles lbPCs.MouseDoubleClick
        CallPC()
    End Sub

    Private Sub LbQS_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles lbQS.MouseDoubleClick
        CallPC(1)
    End Sub

    ''' <summary>
    ''' The Down key moves focus from the search box to the first row of the device list. The
    ''' container is Nothing when that row has not been generated yet, for example when the list is
    ''' empty.
    ''' </summary>
    Private Sub TbSuche_KeyUp(sender As Object, e As KeyEventArgs)
        Dim myElementIndex As Integer = 0

        If e.Key = Key.Down Then
            Dim myItem As System.Windows.Controls.ListBoxItem = TryCast(lbPCs.ItemContainerGenerator.ContainerFromIndex(myElementIndex), System.Windows.Controls.ListBoxItem)
            If Not myItem Is Nothing Then
                myItem.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter on a selected device row starts the same connection as a double click; with nothing
    ''' selected the key is ignored.
    ''' </summary>
    Private Sub LbPCs_KeyUp(sender As Object, e As KeyEventArgs)
        Try
            Dim x_liData As DirectoryListing

            ''CurrentDevice
            x_liData = lbPCs.SelectedItem

            If x_liData Is Nothing Then
                Exit Sub
            End If

            If e.Key = Key.Enter Then
                CallPC()
            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Closing this window shuts down the whole application.
    ''' </summary>
    Private Sub Window1_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing

        Application.Current.Shutdown()

    End Sub


End Class
