' Shows log entries (Meldung objects) in a grid and hosts the settings for the theme, the database
' connection and the user login. The constructor fills the theme list and the connection fields
' from the registry. ContentRendered then creates the Meldung instance used as DataContext and
' loads the entries on a background thread, handing the list back to the grid through the
' Dispatcher. Reload repeats that load for F5, the refresh button and Delete, but only after the
' first render. The shared FehlerLadenJN flag is set by the password dialog and is passed to every
' load.
Imports System.Windows
Imports System.Windows.Threading
Imports Telerik.Windows.Controls
Imports System.Threading
Imports brinoFen
Imports brinoFen.altatecClass
Imports brinoFen.AltatecFarben

Public Class MainWindow
	''' <summary>
	''' Created in ContentRendered and used both as the DataContext and as the object whose
	''' LadeMeldungen produces the grid's list.
	''' </summary>
	Public Property Meldungen As Meldung
	''' <summary>
	''' Becomes True at the end of ContentRendered, so Reload ignores requests that arrive before
	''' the window has rendered.
	''' </summary>
	Private Property IsRendered As Boolean

	'Get / Set Property for wether or not to load ERROR logs
	Public Shared Property FehlerLadenJN As Boolean = False

	''' <summary>
	''' Initializes a new instance of the <see cref="MainWindow"/> class.
	''' </summary>
	Public Sub New()
		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()

		' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
		Call initTemplate()
	End Sub
	''' <summary>
	''' Handles the <see cref="E:System.Windows.Window.ContentRendered" /> event.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
	Private Sub MainWindow_ContentRendered(sender As Object, e As EventArgs)
		' When rbiConnection is the default item, the user is asked to check the login data before
		' loading starts.
		If rbiConnection.IsDefault = True Then
			altatecClass.MsgBox2("Überprüfen Sie Ihre Login-Daten", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
		End If
		Meldungen = New Meldung
		Me.DataContext = Meldungen
		'Do an Async Load of Logs
		Dim meldung2 As List(Of Meldung)
		' LadeMeldungen runs off the UI thread so the window stays responsive, while the grid is
		' only touched inside Dispatcher.Invoke, on the UI thread.
		Dim load As New Thread(Sub()
											meldung2 = Me.Meldungen.LadeMeldungen(FehlerLadenJN)
											Dispatcher.Invoke(Sub()
																  gridviewMeldungen.ItemsSource = Nothing
																  gridviewMeldungen.ItemsSource = meldung2
															  End Sub, DispatcherPriority.Background)
										 End Sub)
		' A background thread does not keep the process alive if the window closes while a load is
		' still running.
		load.IsBackground = True
		load.Start()
		' Set right after starting the thread, not when loading finishes, so a Reload can overlap
		' the first load.
		IsRendered = True
	End Sub

	''' <summary>
	''' Initializes the content of the window.
	''' </summary>
	Private Sub initTemplate()
		Call fillThemes()
		Call fillConnectionSettings()
	End Sub

	''' <summary>
	''' Fills the Combobox with the available Themes.
	''' </summary>
	Private Sub fillThemes()
		Dim themeTypes = [Enum].GetValues(GetType(brinoFen.GardeBex.Enums.Theme))

		For Each ThemeType As brinoFen.GardeBex.Enums.Theme In themeTypes
			' The System value is left out, so only concrete themes are offered.
			If Not ThemeType = brinoFen.GardeBex.Enums.Theme.System Then
				cbxThemes.Items.Add(ThemeType)
			End If
		Next

		cbxThemes.SelectedItem = brinoFen.GardeBex.LantelixThemeManager.Theme
	End Sub

	''' <summary>
	''' Fills the couple textboxes and so on with the currently saved Connection Settings.
	''' </summary>
	Private Sub fillConnectionSettings()
		' Missing registry values fall back to an empty string, and both passwords are decrypted
		' with the same key argument that the save handler uses to encrypt them.
		tbxServer.Text = getREG("ODBCSERVER", "")
		tbxDatabase.Text = getREG("ODBCDBName", "")
		tbxUser.Text = getREG("ODBCUser", "")
		pwbPasswordDatabase.PasswortFeld.Password = Entschlüsseln(getREG("ODBCKennwort", ""), 1)
		tbxPort.Text = getREG("ODBCPORT", "")
		tbxVPN.Text = getREG("VPNConnect", "")
		pwbPasswordUser.PasswortFeld.Password = Entschlüsseln(getREG("StartPWD", ""), 1)
		' Username is the altatecClass member that btnSaveConnection_Click uses to look up the
		' stored user password.
		Username = getREG("USERNAME_momentan", "")
	End Sub

	Dim userChangedTheme As Boolean = False
	Private Sub cbxThemes_SelectionChanged(sender As Object, e As Windows.Controls.SelectionChangedEventArgs)
		brinoFen.GardeBex.LantelixThemeManager.Theme = cbxThemes.SelectedItem
		' The window control is re-initialised and every open window's background is reset, so the
		' new colours show without reopening the windows.
		brinoFen.GardeBex.LantelixWindow.LantelixWindowControl.Init(True, False, True)
		For Each item In Windows.Application.Current.Windows
			DirectCast(item, Window).Background = AltatecFarben.AltatecHintergrund
		Next
		Me.InvalidateVisual()
		Me.UpdateLayout()
		' The first call only sets the flag without prompting; every later selection change asks
		' for a restart.
		If Me.userChangedTheme Then
			altatecClass.MsgBox2("Bitte starten Sie das Programm neu.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
		Else
			Me.userChangedTheme = True
		End If
	End Sub

	Private Function checkUserBConnection() As Boolean
		' Built from the fields as they are now, not from the registry, so a test reflects unsaved
		' edits; pooling=false makes each test open a fresh connection.
		Dim conString As String = String.Format("server={0};user id={1}; password={2}; database={3}; port={4}; pooling=false; Connect Timeout=1000;", tbxServer.Text, tbxUser.Text, pwbPasswordDatabase.PasswortFeld.Password, tbxDatabase.Text, tbxPort.Text)
		Dim errorstring As String = String.Empty
		' A Nothing result counts as failure, and the text in errorstring is not shown.
		If getDataTable("SELECT 1;", errorstring, conString) IsNot Nothing Then
			Return True
		Else
			Return False
		End If

	End Function

	Private Sub btnTestConnection_Click(sender As Object, e As RoutedEventArgs)
		Me.Cursor = System.Windows.Input.Cursors.Wait
		If checkUserBConnection() Then
			altatecClass.MsgBox2("Datenbankverbindung OK", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
		Else
			altatecClass.MsgBox2("Keine Datenbankverbindung", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
		End If
		Me.Cursor = System.Windows.Input.Cursors.Arrow
	End Sub

	Private Sub btnSaveConnection_Click(sender As Object, e As RoutedEventArgs)
		WriteReg("ComCenterUserSave", "")
		WriteReg("ComCenterTreeSave", "")
		WriteReg("ODBCSERVER", tbxServer.Text)
		WriteReg("ODBCDBName", tbxDatabase.Text)
		WriteReg("ODBCUser", tbxUser.Text)
		WriteReg("ODBCKennwort", Verschlüsseln(pwbPasswordDatabase.PasswortFeld.Password, 1))
		WriteReg("ODBCPORT", tbxPort.Text)
		WriteReg("VPNConnect", tbxVPN.Text)
		' The entered user password is compared in plain text with the stored one for the current
		' Username. On a mismatch, the saved user and password are cleared along with the field;
		' on a match, both are stored (the password encrypted) and getDBConn is called.
		Dim readpw As String = getUserPWD(altatecClass.Username)
		If Not pwbPasswordUser.PasswortFeld.Password = readpw Then
			'Wrong Password
			WriteReg("USERNAME_momentan", "")
			WriteReg("StartPWD", "")
			pwbPasswordUser.PasswortFeld.Password = ""
			MsgBox2("Anwenderpasswort ist falsch!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Hand, MessageBoxOptions.None)
		Else
			WriteReg("USERNAME_momentan", cbxUsernameUser.Name)
			WriteReg("StartPWD", Verschlüsseln(pwbPasswordUser.PasswortFeld.Password, 1))
			Username = cbxUsernameUser.Name
			Call getDBConn()
			MsgBox2("Ihre Einstellungen wurden erfolgreich gespeichert." & vbNewLine & "Diese werden beim Neustart aktiv!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
		End If
	End Sub

	Private Sub btnVersion_Click(sender As Object, e As RoutedEventArgs)
		System.Reflection.Assembly.GetExecutingAssembly()
		' The version is read from the entry assembly's file on disk.
		Dim Version As Version = System.Reflection.AssemblyName.GetAssemblyName(System.Reflection.Assembly.GetEntryAssembly.Location).Version
		altatecClass.MsgBox2(String.Format("Version: {0}", Version), MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
	End Sub

	Private Sub rbiClose_Click(sender As Object, e As RoutedEventArgs)
		Me.Close()
	End Sub

	Private Sub btnTestUserLogin_Click(sender As Object, e As RoutedEventArgs)
		' The login check runs only when the database is reachable; otherwise no message appears.
		' The password is encrypted with the same key first, so it is compared in its stored form.
		If checkUserBConnection() Then
			If CheckUserLogin(cbxUsernameUser.Name, Verschlüsseln(pwbPasswordUser.PasswortFeld.Password, 1)) Then
				altatecClass.MsgBox2("Benutzerzugangsdaten sind korrekt!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
			Else
				altatecClass.MsgBox2("Benutzerzugangsdaten sind nicht korrekt!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
			End If
		End If
	End Sub

	Private Sub btnClose_Click(sender As Object, e As RoutedEventArgs)
		Me.Close()
	End Sub

	Private Sub cbBetreff_Loaded(sender As Object, e As RoutedEventArgs) Handles cbBetreff.Loaded
		' "-Alle-" at index 0 is the default choice.
		cbBetreff.ItemsSource = New String() {"-Alle-", "Nachricht"}
		cbBetreff.SelectedIndex = 0
	End Sub

	Private Sub cbComputer_Loaded(sender As Object, e As RoutedEventArgs) Handles cbComputer.Loaded
		' Each filter list comes from GibFeldInhalte for one field; only the computer list
		' preselects its first entry.
		cbComputer.ItemsSource = Meldung.GibFeldInhalte("Computer")
		cbComputer.SelectedIndex = 0
	End Sub

	Private Sub cbAnwender_Loaded(sender As Object, e As RoutedEventArgs) Handles cbAnwender.Loaded
		cbAnwender.ItemsSource = Meldung.GibFeldInhalte("User")
	End Sub

	Private Sub cbModul_Loaded(sender As Object, e As RoutedEventArgs) Handles cbModul.Loaded
		cbModul.ItemsSource = Meldung.GibFeldInhalte("Modul")
	End Sub

	Private Sub cbAnwendung_Loaded(sender As Object, e As RoutedEventArgs) Handles cbAnwendung.Loaded
		cbAnwendung.ItemsSource = Meldung.GibFeldInhalte("App")
	End Sub

	Private Sub textblockErweiterteBetreffe_MouseRightButtonDown(sender As Object, e As Input.MouseButtonEventArgs) Handles textblockErweiterteBetreffe.MouseRightButtonDown
		Dim passwortEingabe As PasswortEingabeFenster = New PasswortEingabeFenster("Geben Sie das Passwort ein", "Passwort")
		passwortEingabe.ShowDialog()

		' A passed dialog adds the Fehler and Achtung subjects and sets FehlerLadenJN, which takes
		' effect on the next Reload, not on the grid already shown.
		If passwortEingabe.Passed Then
			'FehlerLadenJN in der ladeMeldungen-Function auf True setzen => nach Fehlermeldungen wird gesucht!
			'cbBetreff ItemSource ergänzen...
			cbBetreff.ItemsSource = New String() {"-Alle-", "Nachricht", "Fehler", "Achtung"}
			FehlerLadenJN = True
		End If
	End Sub

	Private Sub Reload()
		' Both checks keep a refresh from running before ContentRendered has created Meldungen.
		If IsRendered AndAlso Meldungen IsNot Nothing Then
			Dim meldung2 As List(Of Meldung)
			Dim load As New Thread(Sub()
									  meldung2 = Me.Meldungen.LadeMeldungen(FehlerLadenJN)
									  Dispatcher.Invoke(Sub()
															gridviewMeldungen.ItemsSource = Nothing
															gridviewMeldungen.ItemsSource = meldung2
														End Sub, DispatcherPriority.Background)
								   End Sub)
			load.IsBackground = True
			load.Start()
		End If
	End Sub

	Private Sub MainWindow_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
		Select Case e.Key
			' F5 reloads the grid and F12 closes the window.
			Case Input.Key.F5
				Reload()
			Case Input.Key.F12
				Me.Close()
		End Select
	End Sub

	Private Sub btnAktualisieren_Click(sender As Object, e As RoutedEventArgs) Handles btnAktualisieren.Click
		Reload()
	End Sub

	Private Sub btnHilfe_Click(sender As Object, e As RoutedEventArgs) Handles btnHilfe.Click
		HilfeOeffnenWIKI("Altatec.Logbuch-Viewer", "", False)
	End Sub

	''' <summary>
	''' PreviewKeyDown sees Delete before the grid does; each selected entry is deleted, then the
	''' list is reloaded once.
	''' </summary>
	Private Sub gridviewMeldungen_PreviewKeyDown(sender As Object, e As Input.KeyEventArgs) Handles gridviewMeldungen.PreviewKeyDown
		Select Case e.Key
			Case Input.Key.Delete
				For Each meld As Meldung In gridviewMeldungen.SelectedItems
					meld.DeleteLog()
				Next
				Reload()
		End Select
	End Sub
End Class
