Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Input
Imports altatec.BIManager.NET.MainWindow
Imports brinoFen
Imports brinoFen.GardeBex
Imports brinoFen.GardeBex.Enums
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.Docking

''' <summary>
''' Interaction logic for MainWindow.xaml
''' </summary>
Partial Public Class MainWindow
	Inherits Window
	Implements INotifyPropertyChanged

	''' <summary>
	''' Adminansicht
	''' </summary>
	''' <returns></returns>
	Public Property AdminWin As AdminAnsicht
		Get
			Return _adminWin
		End Get
		Set(value As AdminAnsicht)
			' The value is only taken while no admin view is stored. _userWin is cleared so
			' that the next UserWin assignment is accepted. A Nothing value changes nothing
			' once _adminWin is set, and raises no event.
			If _adminWin Is Nothing Then
				_adminWin = value

				If value IsNot Nothing Then RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("AdminWin"))
				_userWin = Nothing
				Me.DataContext = AdminWin
			End If
		End Set
	End Property

	''' <summary>
	''' Nutzeransicht
	''' </summary>
	''' <returns></returns>
	Public Property UserWin As NutzerAnsicht
		Get
			Return _userWin
		End Get
		Set(value As NutzerAnsicht)
			' The value is only taken while no user view is stored. _adminWin is cleared so
			' that the next AdminWin assignment is accepted. The two setters take turns, so
			' each switch must assign the new view.
			If _userWin Is Nothing Then
				_userWin = value

				If value IsNot Nothing Then RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("UserWin"))
				_adminWin = Nothing
				Me.DataContext = UserWin
			End If
		End Set
	End Property

#Region "Deklarationen"

	Private _adminWin As AdminAnsicht
	Private _userWin As NutzerAnsicht

	Dim skipBool As Boolean = False
	Dim userChangedTheme As Boolean = False

	Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
	Dim wait As Boolean = True
#End Region

	Public Sub New()
		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()

		' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
		Call initTemplate()

		Try
			Call DatenLaden()

			' A non-empty result from CheckDBVerbindung means no usable connection, so the
			' application shuts down before any view is built.
			If String.IsNullOrEmpty(altatecClass.CheckDBVerbindung) = False Then
				Call MsgBox2(My.Resources.MainWindow.MsgKeineVerbindung, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)

				Application.Current.Shutdown()
				Return
			End If

			' Or evaluates both rights. Missing either one ends the application.
			If Not RechteLeser.ExportRecht Or Not RechteLeser.AuftragsStatistikRecht Then
				Call MsgBox2(My.Resources.MainWindow.MsgKeineRechte, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)

				Application.Current.Shutdown()
				Return
			End If

			' From here on, ContentPanel holds exactly one child, the current view. Most
			' handlers read Children(0) without checking Count and test its type before
			' calling into it.
			ContentPanel.Children.Add(New NutzerAnsicht(Me))

			UserWin = CType(ContentPanel.Children(0), NutzerAnsicht)
		Catch ex As Exception
			' Exceptions are logged and swallowed, so the window stays open with whatever was
			' built before the failure.
			Call WriteErrLog(ex, "Sub New()", "")
		End Try
	End Sub

#Region "Player für Beiträge"

	Private Sub LantelixWindowControl_Loaded(sender As Object, e As RoutedEventArgs)
		CType(sender, brinoFen.GardeBex.LantelixWindow.LantelixWindowControl).TitleBarColor = AltatecFarben.TitelleistenHintergrund
	End Sub

	''' <summary>
	''' Handles the Closing event of the Window control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="CancelEventArgs"/> instance containing the event data.</param>
	Private Sub MainWindow_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing, MyBase.Closing
		' This handler is attached to both Me.Closing and MyBase.Closing, so it runs twice for
		' each close request. skipBool flips on every call, so only every second call gets
		' past this check and does the work.
		If skipBool = False Then
			skipBool = Not skipBool
			Exit Sub
		Else
			skipBool = Not skipBool
		End If

		If ContentPanel.Children.Count > 0 Then
			If ContentPanel.Children(0).[GetType]() Is GetType(AdminAnsicht) Then
				' An unsaved admin view cancels the close. When quitSaved is True, the user
				' view is rebuilt and e.Cancel stays False, so the close goes ahead.
				If CType(ContentPanel.Children(0), AdminAnsicht).quitSaved = False Then
					e.Cancel = True
					Exit Sub
				End If

				Call OpenUserView()
			End If
		End If
	End Sub

#End Region

	''' <summary>
	''' shortcut Adminansicht
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnAdmin_Click(sender As Object, e As RoutedEventArgs) Handles btnAdmin.Click
		If RechteLeser.AdministratorRecht = True Then
			' Index 1 is the admin tab. Setting it raises rrvMain_SelectionChanged, which
			' opens the admin view.
			Me.rrvMain.SelectedIndex = 1
		End If
	End Sub

	''' <summary>
	''' Öffnet die Adminansicht
	''' </summary>
	Private Sub call_OpenAdmin()

		' OpenAdminView is only reached from the user view. When the admin view is already
		' shown, the panel is left unchanged.
		If ContentPanel.Children(0).[GetType]() Is GetType(NutzerAnsicht) Then
			Call CType(ContentPanel.Children(0), NutzerAnsicht).OpenAdminView()
		End If
	End Sub

	''' <summary>
	''' The Previewkeydown event of the Window control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="KeyEventArgs"/> instance containing the event data.</param>
	Private Sub MainWindow_PreviewKeyDown(sender As Object, e As KeyEventArgs) Handles Me.PreviewKeyDown
		Select Case e.Key
			Case Key.F1
				Call HilfeOeffnenWIKI("Altatec.BI-Manager", "", False)

			Case Key.F9
				' The admin view opens only for users with the administrator right. Without
				' it, the key does nothing.
				If RechteLeser.AdministratorRecht = True Then
					Me.rrvMain.SelectedIndex = 1
				End If
			' F4 only closes from the user view. F12 closes from either view, and the Closing
			' handler still guards unsaved admin changes.
			Case Key.F4
				If ContentPanel.Children(0).[GetType]() Is GetType(NutzerAnsicht) Then
					Close()
				End If

				e.Handled = False
			Case Key.F12
				Close()
			' F11 is deliberately left with no action.
			Case Key.F11
			Case Else
				e.Handled = False
		End Select
	End Sub

	''' <summary>
	''' Blendet den Admin-Tab ein
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnAdmin_Loaded(sender As Object, e As RoutedEventArgs) Handles btnAdmin.Loaded
		' AdminTab is Collapsed in XAML and only shown for administrators.
		If RechteLeser.AdministratorRecht = True Then
			AdminTab.Visibility = Visibility.Visible
		End If
	End Sub

	''' <summary>
	''' Öffne die Nutzeransicht
	''' </summary>
	''' <param name="auswertung"></param>
	Public Sub OpenUserView(Optional auswertung As altatec.BIManager.NET.Auswertungen.Auswertung = Nothing)
		rrvMain.SelectedIndex = 0
		' Clearing first keeps the one-view-per-panel rule that the other handlers rely on.
		ContentPanel.Children.Clear()

		If Not auswertung Is Nothing Then
			ContentPanel.Children.Add(New NutzerAnsicht(Me, auswertung.Nummer))
		Else
			ContentPanel.Children.Add(New NutzerAnsicht(Me))
		End If

		Me.LantelixWindow.TitleBarText = "BI Manager"
	End Sub

	''' <summary>
	''' Handles the PreviewMouseLeftButtonDown event of the RadRibbonTab control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="System.Windows.Input.MouseButtonEventArgs"/> instance containing the event data.</param>
	Private Sub RadRibbonTab_PreviewMouseLeftButtonDown_1(sender As Object, e As Input.MouseButtonEventArgs)
		Call OpenUserView()
	End Sub

	''' <summary>
	''' Überprüft ob die Startbedingungen erfüllt sind
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
	Private Sub MainWindow_ContentRendered(sender As Object, e As EventArgs)
		' A still-default connection item means no login is set up, so the user is asked to
		' check the login data.
		If Me.rbiConnection.IsDefault = True Then
			Call MsgBox2(My.Resources.MainWindow.MsgCheckLoginDaten, MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
		End If
	End Sub

#Region "Template"

	''' <summary>
	''' initialisiere das Template
	''' </summary>
	Private Sub initTemplate()
		Call fillThemes()
		Call fillConnectionSettings()
	End Sub

	''' <summary>
	''' Fülle die Themes
	''' </summary>
	Private Sub fillThemes()
		For Each tmpTheme As brinoFen.GardeBex.Enums.Theme In System.Enum.GetValues(GetType(brinoFen.GardeBex.Enums.Theme))
			' The enum member with value 0 is not offered in the list.
			If tmpTheme <> 0 Then
				Me.cbxThemes.Items.Add(tmpTheme)
			End If
		Next

		' Setting SelectedItem raises cbxThemes_SelectionChanged once during construction.
		' That first call applies the theme without the restart message.
		Me.cbxThemes.SelectedItem = LantelixThemeManager.Theme
	End Sub

	''' <summary>
	''' Fülle die Connectionsettings
	''' </summary>
	Private Sub fillConnectionSettings()
		Me.tbxServer.Text = getREG("ODBCSERVER", "")
		Me.tbxDatabase.Text = getREG("ODBCDBName", "")
		Me.tbxUser.Text = getREG("ODBCUser", "")
		' Key 1 must match the key used by Verschlüsseln in btnSaveConnection_Click, or the
		' stored password cannot be read back.
		Me.pwbPasswordDatabase.PasswortFeld.Password = Entschlüsseln(getREG("ODBCKennwort", ""), 1)
		Me.tbxPort.Text = getREG("ODBCPORT", "")
		Me.tbxVPN.Text = getREG("VPNConnect", "")

		Me.pwbPasswordUser.PasswortFeld.Password = Entschlüsseln(getREG("StartPWD", ""), 1)
		' Username comes from the registry. btnSaveConnection_Click checks the typed user
		' password against this value.
		Username = getREG("USERNAME_momentan", "")
	End Sub

	''' <summary>
	''' wechsel das Theme
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="System.Windows.Controls.SelectionChangedEventArgs"/> instance containing the event data.</param>
	Private Sub cbxThemes_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs)
		LantelixThemeManager.Theme = CType(Me.cbxThemes.SelectedItem, brinoFen.GardeBex.Enums.Theme)
		brinoFen.GardeBex.LantelixWindow.LantelixWindowControl.Init(True, False, True)

		' Every open window gets the new background, not only this one.
		For Each tmpFenster As Window In Application.Current.Windows
			tmpFenster.Background = AltatecFarben.AltatecHintergrund
		Next

		Me.InvalidateVisual()
		Me.UpdateLayout()

		' The restart message only appears from the second selection on, which is the first
		' one made by the user.
		If userChangedTheme = True Then
			Call MsgBox2(My.Resources.MainWindow.MsgNeustart, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
		Else
			userChangedTheme = True
		End If
	End Sub

	''' <summary>
	''' teste die Datenbank
	''' </summary>
	''' <returns></returns>
	Private Function checkUserBConnection() As Boolean
		' The string is built from the unsaved text boxes, so the test checks what is typed,
		' not what is stored. pooling=false forces a fresh connection for each test.
		Dim ConnString As String = String.Format("server={0};user id={1}; " & "password={2}; database={3}; port={4}; pooling=false; Connect Timeout=1000;", Me.tbxServer.Text, Me.tbxUser.Text, Me.pwbPasswordDatabase.PasswortFeld.Password, Me.tbxDatabase.Text, Me.tbxPort.Text)
		Dim tmpString As String = String.Empty

		Dim dt As DataTable = getDataTable("SELECT 1;", tmpString, ConnString)

		' getDataTable returning a table for "SELECT 1;" counts as success. Any Nothing result
		' counts as failure. The error text in tmpString is not shown.
		If Not dt Is Nothing Then Return True

		Return False
	End Function

	''' <summary>
	''' Handles the Click event of the btnTestConnection control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnTestConnection_Click(sender As Object, e As RoutedEventArgs)
		Cursor = Cursors.Wait

		If checkUserBConnection() Then
			Call MsgBox2(My.Resources.MainWindow.MsgVerbindungOK, MessageBoxButton.OK, My.Resources.MainWindow.MsgTitelInformation, MessageBoxImage.Information, MessageBoxOptions.None)
		Else
			Call MsgBox2(My.Resources.MainWindow.MsgVerbindungNichtOK, MessageBoxButton.OK, My.Resources.MainWindow.MsgTitelInformation, MessageBoxImage.Information, MessageBoxOptions.None)
		End If

		Cursor = Cursors.Arrow
	End Sub

	''' <summary>
	''' Handles the Click event of the btnSaveConnection control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnSaveConnection_Click(sender As Object, e As RoutedEventArgs)
		' Both ComCenter entries are reset on every save, whether or not the password check
		' below passes.
		Call WriteReg("ComCenterUserSave", "")
		Call WriteReg("ComCenterTreeSave", "")

		' The database settings are written before the user password is checked, so they stay
		' saved even when that check fails.
		Call WriteReg("ODBCSERVER", Me.tbxServer.Text)
		Call WriteReg("ODBCDBName", Me.tbxDatabase.Text)
		Call WriteReg("ODBCUser", Me.tbxUser.Text)
		Call WriteReg("ODBCKennwort", Verschlüsseln(Me.pwbPasswordDatabase.PasswortFeld.Password, 1))
		Call WriteReg("ODBCPORT", Me.tbxPort.Text)
		Call WriteReg("VPNConnect", Me.tbxVPN.Text)

		' The typed password is compared as plain text with the password stored for the
		' Username read at startup.
		Dim userPWD As String = getUserPWD(Username)

		' A mismatch erases the stored login, so the next start has no saved user or password.
		If Me.pwbPasswordUser.PasswortFeld.Password <> userPWD Then
			Call WriteReg("USERNAME_momentan", "")
			Call WriteReg("StartPWD", "")
			Me.pwbPasswordUser.PasswortFeld.Password = ""

			Call MsgBox2(My.Resources.MainWindow.MsgPasswortFalsch, MessageBoxButton.OK, My.Resources.MainWindow.MsgTitelAchtung, MessageBoxImage.Error, MessageBoxOptions.None)

			Exit Sub
		End If

		Call WriteReg("USERNAME_momentan", Me.cbxUsernameUser.Name)
		' The password is stored with key 1, the same key fillConnectionSettings uses to read
		' it.
		Call WriteReg("StartPWD", Verschlüsseln(Me.pwbPasswordUser.PasswortFeld.Password, 1))


		Username = Me.cbxUsernameUser.Name
		' getDBConn runs only after Username and the registry have been updated.
		Call getDBConn()

		Call MsgBox2(My.Resources.MainWindow.MsgEinstellungenGespeichert, MessageBoxButton.OK, My.Resources.MainWindow.MsgTitelInformation, MessageBoxImage.Information, MessageBoxOptions.None)
	End Sub

	''' <summary>
	''' Handles the Click event of the btnVersion control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnVersion_Click(sender As Object, e As RoutedEventArgs)
		Dim executingAssembly As Assembly = System.Reflection.Assembly.GetExecutingAssembly()
		Dim myAssemblyName As AssemblyName = AssemblyName.GetAssemblyName(Assembly.GetEntryAssembly().Location)

		Call MsgBox2(String.Format("Version: {0}", myAssemblyName.Version), MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
	End Sub

	''' <summary>
	''' Handles the PreviewMouseDown event of the rbiClose control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub rbiClose_Click(sender As Object, e As RoutedEventArgs)
		' The close item has IsSelectable False, so it reacts on PreviewMouseDown instead of a
		' selection.
		Close()
	End Sub

	''' <summary>
	''' Handles the Click event of the btnTestUserLogin control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnTestUserLogin_Click(sender As Object, e As RoutedEventArgs)
		If checkUserBConnection() Then
			' The password is passed in its encrypted form. If the connection test fails, no
			' message appears at all.
			If CheckUserLogin(Me.cbxUsernameUser.Name, Verschlüsseln(Me.pwbPasswordUser.PasswortFeld.Password, 1)) Then
				Call MsgBox2(My.Resources.MainWindow.MsgDatenKorrekt, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
			Else
				Call MsgBox2(My.Resources.MainWindow.MsgDatenNICHTKorrekt, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
			End If
		End If
	End Sub

#End Region

	''' <summary>
	''' Handles the Click event of the btnClose control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnClose_Click(sender As Object, e As RoutedEventArgs)
		Close()
	End Sub

	''' <summary>
	''' Handles the Click event of the btnExcel control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnExcel_Click(sender As Object, e As RoutedEventArgs) Handles btnExcel.Click

		If ContentPanel.Children(0).[GetType]() Is GetType(NutzerAnsicht) Then
			Call CType(ContentPanel.Children(0), NutzerAnsicht).callExcel()
		End If
	End Sub

	''' <summary>
	''' Handles the Click event of the btnPDF control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnPDF_Click(sender As Object, e As RoutedEventArgs) Handles btnPDF.Click

		If ContentPanel.Children(0).[GetType]() Is GetType(NutzerAnsicht) Then
			Call CType(ContentPanel.Children(0), NutzerAnsicht).callPDFCreate()
		End If
	End Sub

	''' <summary>
	''' Handles the Click event of the btnDrucken control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnDrucken_Click(sender As Object, e As RoutedEventArgs) Handles btnDrucken.Click

		If ContentPanel.Children(0).[GetType]() Is GetType(NutzerAnsicht) Then
			Call CType(ContentPanel.Children(0), NutzerAnsicht).CallPrint()
		End If
	End Sub

	''' <summary>
	''' Handles the SelectionChanged event of the rrvMain control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="Telerik.Windows.Controls.RadSelectionChangedEventArgs"/> instance containing the event data.</param>
	Private Sub rrvMain_SelectionChanged(sender As Object, e As Telerik.Windows.Controls.RadSelectionChangedEventArgs) Handles rrvMain.SelectionChanged
		' wait starts True, so the first SelectionChanged the ribbon ever raises is ignored.
		' Every later change opens a view.
		If wait = True Then
			wait = False
			Exit Sub
		End If

		Dim tmpCurTab As Telerik.Windows.Controls.RadRibbonTab = CType(rrvMain.SelectedItem, Telerik.Windows.Controls.RadRibbonTab)

		If Not tmpCurTab Is Nothing Then
			' The Home tab is found by comparing its header with the same resource string the
			' XAML binds to. Any other tab, in practice the admin tab at index 1, opens the
			' admin view.
			If My.Resources.MainWindow.HomeTab.Equals(tmpCurTab.Header) Then
				If ContentPanel.Children(0).[GetType]() Is GetType(AdminAnsicht) Then
					Dim tmpFrmAdmin As AdminAnsicht = CType(ContentPanel.Children(0), AdminAnsicht)

					' Unsaved admin changes block the switch. Selecting index 1 again raises
					' SelectionChanged into the admin branch, where the existing admin view is
					' kept.
					If Not tmpFrmAdmin.quitSaved Then
						rrvMain.SelectedIndex = 1
						Return
					End If

					' The report open in the admin view is passed on, so the user view opens
					' on the same report number.
					Call OpenUserView(tmpFrmAdmin.Auswertung)

					' This assignment is only accepted because the AdminWin setter cleared
					' _userWin.
					UserWin = CType(ContentPanel.Children(0), NutzerAnsicht)
				End If
			Else
				Call call_OpenAdmin()

				' If call_OpenAdmin did not leave an AdminAnsicht in Children(0), this CType
				' throws.
				AdminWin = CType(ContentPanel.Children(0), AdminAnsicht)
			End If
		End If
	End Sub

#Region "Buttons"
	''' <summary>
	''' Handles the Click event of the btnNeu control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnNeu_Click(sender As Object, e As RoutedEventArgs) Handles btnNeu.Click
		If ContentPanel.Children(0).[GetType]() Is GetType(AdminAnsicht) Then
			Call CType(ContentPanel.Children(0), AdminAnsicht).NeuAnlegen(True)
		End If
	End Sub

	''' <summary>
	''' Handles the Click event of the btnLoeschen control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnLoeschen_Click(sender As Object, e As RoutedEventArgs) Handles btnLoeschen.Click
		If ContentPanel.Children(0).[GetType]() Is GetType(AdminAnsicht) Then
			Call CType(ContentPanel.Children(0), AdminAnsicht).Delete()
		End If
	End Sub

	''' <summary>
	''' Handles the Click event of the btnSpeichern control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnSpeichern_Click(sender As Object, e As RoutedEventArgs) Handles btnSpeichern.Click
		If ContentPanel.Children(0).[GetType]() Is GetType(AdminAnsicht) Then
			Call CType(ContentPanel.Children(0), AdminAnsicht).Speichern()
		End If
	End Sub

	''' <summary>
	''' Handles the Click event of the btnTest control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnTest_Click(sender As Object, e As RoutedEventArgs) Handles btnTest.Click

		If ContentPanel.Children(0).[GetType]() Is GetType(AdminAnsicht) Then
			Call CType(ContentPanel.Children(0), AdminAnsicht).Test()
		End If
	End Sub

	''' <summary>
	''' Handles the Click event of the btnSQLAnzeigen control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnSQLAnzeigen_Click(sender As Object, e As RoutedEventArgs) Handles btnSQLAnzeigen.Click
		If ContentPanel.Children(0).[GetType]() Is GetType(AdminAnsicht) Then
			Call CType(ContentPanel.Children(0), AdminAnsicht).SQLAnzeigen()
		End If
	End Sub

	''' <summary>
	''' Handles the Click event of the btnExportieren control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnExportieren_Click(sender As Object, e As RoutedEventArgs) Handles btnExportieren.Click
		If ContentPanel.Children(0).[GetType]() Is GetType(AdminAnsicht) Then
			Call CType(ContentPanel.Children(0), AdminAnsicht).Export()
		End If
	End Sub

	''' <summary>
	''' Handles the Click event of the btnImportieren control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnImportieren_Click(sender As Object, e As RoutedEventArgs) Handles btnImportieren.Click
		If ContentPanel.Children(0).[GetType]() Is GetType(AdminAnsicht) Then
			Call CType(ContentPanel.Children(0), AdminAnsicht).Import(False)
		End If
	End Sub

	''' <summary>
	''' Handles the Click event of the btnSQLScript control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnSQLScript_Click(sender As Object, e As RoutedEventArgs) Handles btnSQLScript.Click
		If ContentPanel.Children(0).[GetType]() Is GetType(AdminAnsicht) Then
			Call CType(ContentPanel.Children(0), AdminAnsicht).ShowSQLDialog()
		End If
	End Sub

	''' <summary>
	''' Handles the Click event of the btnKopie control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnKopie_Click(sender As Object, e As RoutedEventArgs) Handles btnKopie.Click
		If ContentPanel.Children(0).[GetType]() Is GetType(AdminAnsicht) Then
			Call CType(ContentPanel.Children(0), AdminAnsicht).NeuAnlegen(False)
		End If
	End Sub

	''' <summary>
	''' Handles the Loaded event of the btnClose2 control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnClose2_Loaded(sender As Object, e As RoutedEventArgs) Handles btnClose2.Loaded
		btnClose2.Text = My.Resources.MainWindow.btnBack
	End Sub

	''' <summary>
	''' Handles the Click event of the btnHilfe control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
	Private Sub btnHilfe_Click(sender As Object, e As RoutedEventArgs) Handles btnHilfe.Click
		Call HilfeOeffnenWIKI("Altatec.BI-Manager", "", False)
	End Sub
#End Region


End Class
