' Lets an operator pick a permission group and one or more users, then copies every permission
' value stored for that group onto each chosen user's records. Loading the user list fills the
' shared lstUser from s_user, and the group list is bound to MainWindow.lstGruppen; the group name
' shown in txtGruppenAnz drives both enabling of the user list and the lookup during saving. Two
' search boxes replace each list's ItemsSource with a filtered query, and each box swaps
' visibility with a watermark control. Saving reads the group row once per selected user and
' writes the values back column by column.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Windows.Controls.Primitives
Imports brinoFen.altatecClass


Partial Public Class UserGruppenZuordnenFenster
	''' <summary>
	''' Shared by all UserGruppenZuordnenFenster instances. It is bound to lbUser and searched by txtsuche_TextChanged.
	''' </summary>
	Public Shared lstUser As New ObservableCollection(Of UserEintrag)
	''' <summary>
	''' Holds the most recent SQL text; the load handler and the save handler both overwrite it
	''' before each use, so it carries no state between calls.
	''' </summary>
	Dim query As String = ""
	Public Sub New()
		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()
	End Sub
	''' <summary>
	''' Prepares text for splicing between single quotes in SQL: backslashes are doubled first, then
	''' single quotes, e.g. O'Neil\x becomes O''Neil\\x. Doubling the backslash keeps it literal
	''' where string literals treat a backslash as an escape, as MySQL does. The order matters
	''' because the second Replace adds no backslashes, so nothing gets escaped twice.
	''' </summary>
	Private Shared Function SqlText(ByVal value As String) As String
		Return Replace(Replace(value, "\", "\\"), "'", "''")
	End Function
	''' <summary>
	''' Runs when the user list loads: it rebinds the group list, reloads every Username from s_user
	''' into the shared lstUser and rebinds lbUser to it. On a database error the list stays empty
	''' (it was cleared first) and the error is only written to the log.
	''' </summary>
	Private Sub lbUser_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles lbUser.Loaded
		lbGruppen.ItemsSource = MainWindow.lstGruppen
		' Items.Clear is called before ItemsSource is assigned below, because WPF refuses to
		' change Items directly once an ItemsSource is set.
		lbUser.Items.Clear()
		' lstUser is shared, so clearing it here also empties the list for any other open instance
		' of this window before the reload.
		lstUser.Clear()

		Dim rs As ADODB.Recordset = New ADODB.RecordsetClass
		Dim cn As ADODB.Connection = New ADODB.ConnectionClass
		Try
			query = "SELECT Username FROM s_user;"
			cn.Open(mySQL_ConnString)
			' A client-side cursor loads the whole result into the recordset, so the loop below
			' walks local rows.
			rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
			rs.Open(query, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
			While Not rs.EOF
				lstUser.Add(New UserEintrag(rs("Username").Value.ToString()))
				rs.MoveNext()
			End While
			' Closed here on success; the Finally block repeats the check, so a failure partway
			' through still releases both objects.
			rs.Close()
			cn.Close()
		Catch ex As Exception
			WriteErrLog(ex, "altatec.Berechtigungsmodul", "lbUser_Loaded(")
		Finally
			' State is tested as a bit mask because adStateOpen can be combined with other flags
			' such as executing or fetching.
			If (rs.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then rs.Close()
			If (cn.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then cn.Close()
		End Try
		lbUser.ItemsSource = lstUser
		' In Visual Basic, comparing a string with Nothing by = is also true for the empty string,
		' so the list stays disabled until some group name is shown.
		If txtGruppenAnz.Text = Nothing Then
			lbUser.IsEnabled = False
		Else
			lbUser.IsEnabled = True
		End If

	End Sub
	''' <summary>
	''' Shows the group already chosen in the main window; assigning Text raises
	''' txtGruppenAnz_TextChanged, which enables the user list when the name is not empty.
	''' </summary>
	Private Sub lbGruppen_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles lbGruppen.Loaded
		txtGruppenAnz.Text = MainWindow.gewaehlteGruppe
	End Sub
	''' <summary>
	''' Binds the same shared group collection as lbUser_Loaded, so whichever control loads first
	''' the group list has its source.
	''' </summary>
	Private Sub txtGruppenAnz_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles txtGruppenAnz.Loaded
		lbGruppen.ItemsSource = MainWindow.lstGruppen
	End Sub
	''' <summary>
	''' Copies the picked group's ToString text into txtGruppenAnz, which is the name the save step
	''' looks up in s_gruppen_berechtigungen.
	''' </summary>
	Private Sub lbGruppen_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles lbGruppen.SelectionChanged
		Try
			' When a search replaces lbGruppen.ItemsSource the selection is cleared and this event
			' fires with SelectedItem Nothing; ToString then throws, and the Catch logs it instead
			' of stopping the window.
			txtGruppenAnz.Text = lbGruppen.SelectedItem.ToString
			If txtGruppenAnz.Text = "" Then
				lbUser.IsEnabled = True
			End If
		Catch x As Exception
			WriteErrLog(x, "altatec.Berechtigungsmodul", "lbGruppen_SelectionChanged")
		End Try
	End Sub
	''' <summary>
	''' Enables the user list as soon as a group name is present; it never disables it again, so
	''' clearing the text leaves the list enabled.
	''' </summary>
	Private Sub txtGruppenAnz_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtGruppenAnz.TextChanged
		If txtGruppenAnz.Text <> "" Then
			lbUser.IsEnabled = True
		End If
	End Sub
	''' <summary>
	''' Filters the group list by the text in txtsuche1, matching each entry's Gruppen value.
	''' </summary>
	Private Sub txtsuchen_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtsuche1.TextChanged
		Dim sFilter As String = txtsuche1.Text
		Dim sFilterUpper As String = UCase(sFilter)
		Dim sFilterLower As String = LCase(sFilter)
		' With OrdinalIgnoreCase, typing "ad" matches "Admin" and "GRADE" alike, and an empty
		' filter matches every group. The query is deferred, so it is evaluated against
		' MainWindow.lstGruppen whenever the list enumerates it.
		Dim gefilterteList = From Emp In MainWindow.lstGruppen
			Let ename = Emp.Gruppen
			Where (ename.Contains(sFilterUpper, StringComparison.OrdinalIgnoreCase) OrElse
			   ename.Contains(sFilterLower, StringComparison.OrdinalIgnoreCase) OrElse
			   ename.Contains(sFilter, StringComparison.OrdinalIgnoreCase) OrElse
			   ename.Equals(sFilterUpper) OrElse
			   ename.Equals(sFilterLower) OrElse
			   ename.Equals(sFilter))
			Select Emp
		' Replacing ItemsSource detaches the list from the shared collection until
		' lbGruppen_Loaded or txtGruppenAnz_Loaded binds it again.
		lbGruppen.ItemsSource = gefilterteList
	End Sub
	''' <summary>
	''' Same filtering as txtsuchen_TextChanged, but over lstUser by Username and shown in lbUser;
	''' an empty search text shows every user again.
	''' </summary>
	Private Sub txtsuche_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtsuche2.TextChanged
		Dim sFilter As String = txtsuche2.Text
		Dim sFilterUpper As String = UCase(sFilter)
		Dim sFilterLower As String = LCase(sFilter)
		Dim gefilterteList = From Emp In lstUser
			Let ename = Emp.Username
			Where (ename.Contains(sFilterUpper, StringComparison.OrdinalIgnoreCase) OrElse
			   ename.Contains(sFilterLower, StringComparison.OrdinalIgnoreCase) OrElse
			   ename.Contains(sFilter, StringComparison.OrdinalIgnoreCase) OrElse
			   ename.Equals(sFilterUpper) OrElse
			   ename.Equals(sFilterLower) OrElse
			   ename.Equals(sFilter))
			Select Emp
		' Selections in lbUser refer to the filtered view, so saving affects only users that are
		' both visible and selected.
		lbUser.ItemsSource = gefilterteList
	End Sub
	''' <summary>
	''' F12 anywhere in the window ends the whole application through Beenden.
	''' </summary>
	Private Sub Window2_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

		If e.Key = Key.F12 Then
			Beenden()
		End If

	End Sub
	''' <summary>
	''' Copies the group's permissions to each selected user after a Yes/No confirmation. The window
	''' is disabled for the whole run so no new selection or second click can start while updates
	''' are running, and it is enabled again on every exit path.
	''' </summary>
	Private Sub cmdSpeichern_Click(sender As Object, e As RoutedEventArgs) Handles cmdSpeichern.Click
		Me.IsEnabled = False
		Dim result As MessageBoxResult
		result = MessageBox.Show("Wollen Sie diese User der Gruppe: " + txtGruppenAnz.Text + " zuordnen?", "Achtung!", MessageBoxButton.YesNo, MessageBoxImage.Information, MessageBoxResult.Yes)
		' Only an explicit No aborts; Yes, the default button, continues.
		If result = MessageBoxResult.No Then
			Me.IsEnabled = True
			Exit Sub
		End If
		' One recordset and one connection are reused for all users; each pass closes both, either
		' at its end or in the Catch, because opening an already open ADO object raises an error
		' on the next pass.
		Dim rs As ADODB.Recordset = New ADODB.RecordsetClass
		Dim cn As ADODB.Connection = New ADODB.ConnectionClass
		Dim benutzerName As String = ""
		Dim fehler As Boolean = False
		' With no user selected the loop does not run, no error is recorded and the success
		' message is still shown.
		For iX As Integer = 0 To lbUser.SelectedItems.Count - 1
			' The item's ToString text becomes the Username key in every WHERE clause below.
			benutzerName = SqlText(lbUser.SelectedItems(iX).ToString)
			Try
				' Reads all permission columns of the group named in txtGruppenAnz. The same group
				' row is queried again for every user, so a change to that row during the loop
				' would reach later users only.
				query = "SELECT s_gruppen_berechtigungen.Mandanten, s_gruppen_berechtigungen.BestellungenFreigebenJN, s_gruppen_berechtigungen.AuftragEditJN, s_gruppen_berechtigungen.AuftragViewJN, s_gruppen_berechtigungen.cp30JN, "
				query += "s_gruppen_berechtigungen.UrlaubAdmin, s_gruppen_berechtigungen.Recht1, s_gruppen_berechtigungen.Recht2, s_gruppen_berechtigungen.Recht3, s_gruppen_berechtigungen.Recht4, "
				query += "s_gruppen_berechtigungen.Recht5, s_gruppen_berechtigungen.Recht6, s_gruppen_berechtigungen.Recht7, s_gruppen_berechtigungen.Recht8, s_gruppen_berechtigungen.Recht9, s_gruppen_berechtigungen.Recht10, "
				query += "s_gruppen_berechtigungen.Recht11, s_gruppen_berechtigungen.Recht12, s_gruppen_berechtigungen.Recht13, s_gruppen_berechtigungen.Recht14, s_gruppen_berechtigungen.Recht15, s_gruppen_berechtigungen.Recht16, "
				query += "s_gruppen_berechtigungen.Recht17, s_gruppen_berechtigungen.Recht18, s_gruppen_berechtigungen.Recht19, s_gruppen_berechtigungen.Recht20, s_gruppen_berechtigungen.Recht21, s_gruppen_berechtigungen.Recht22, "
				query += "s_gruppen_berechtigungen.Recht23, s_gruppen_berechtigungen.Recht24, s_gruppen_berechtigungen.Recht25, s_gruppen_berechtigungen.Recht26, s_gruppen_berechtigungen.Recht27, s_gruppen_berechtigungen.Recht28, "
				query += "s_gruppen_berechtigungen.Recht29, s_gruppen_berechtigungen.Recht30, s_gruppen_berechtigungen.Recht31, s_gruppen_berechtigungen.Recht32, s_gruppen_berechtigungen.Recht33, s_gruppen_berechtigungen.Recht34, "
				query += "s_gruppen_berechtigungen.Recht35, s_gruppen_berechtigungen.Recht36, s_gruppen_berechtigungen.Recht37, s_gruppen_berechtigungen.Recht38, s_gruppen_berechtigungen.Recht39, s_gruppen_berechtigungen.Recht40, "
				query += "s_gruppen_berechtigungen.Recht41, s_gruppen_berechtigungen.SicherheitsStufe, s_gruppen_berechtigungen.SSicherheitsstufe, s_gruppen_berechtigungen.NurVtrAdressenJN, s_gruppen_berechtigungen.NurVtrAuftragJN, "
				query += "s_gruppen_berechtigungen.LoeschenMoeglichASP, s_gruppen_berechtigungen.LoeschenMoeglichAdr, s_gruppen_berechtigungen.ArtikelstammReadOnly, s_gruppen_berechtigungen.NurVtrAngebotJN, "
				query += "s_gruppen_berechtigungen.KreditwJN, s_gruppen_berechtigungen.ASPBildJN,s_gruppen_berechtigungen.ArtNoAendernJN, s_gruppen_berechtigungen.VerkaufmitarbeiterJN,  s_gruppen_berechtigungen.SeriennummernEditJN, "
				query += "s_gruppen_berechtigungen.CrystalExportJN, s_gruppen_berechtigungen.ZVJN, s_gruppen_berechtigungen.AussendienstJN, s_gruppen_berechtigungen.KernzeitIgnorierenJN, s_gruppen_berechtigungen.PersZeitErfAdmin,"
				query += "s_gruppen_berechtigungen.AnwenderInaktiv, s_gruppen_berechtigungen.LoeschenMoeglich, s_gruppen_berechtigungen.AdressenEditieren, s_gruppen_berechtigungen.NewsJN, s_gruppen_berechtigungen.FaxAusgangJN, "
				query += "s_gruppen_berechtigungen.FaxEingangJN, s_gruppen_berechtigungen.BestellungenFreigebenJN FROM s_gruppen_berechtigungen WHERE Gruppenname='" + SqlText(txtGruppenAnz.Text) + "' "
				cn.Open(mySQL_ConnString)
				rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
				' The field reads below use the first returned row. If no group has that name the
				' recordset is at EOF, reading a field throws, and the Catch marks the run as
				' failed and skips this user without any update.
				rs.Open(query, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
				' Each value is re-escaped because it is written back between single quotes in the
				' UPDATE statements below; a database NULL becomes an empty string through
				' ToString.
				Dim AuftragEditJN As String = SqlText(rs("AuftragEditJN").Value.ToString) ' auftragedit
				Dim AuftragViewJN As String = SqlText(rs("AuftragViewJN").Value.ToString) ' Auftragview
				Dim UrlaubAdmin As String = SqlText(rs("UrlaubAdmin").Value.ToString) 'Urlaub
				Dim Recht1 As String = SqlText(rs("Recht1").Value.ToString)
				Dim Recht2 As String = SqlText(rs("Recht2").Value.ToString)
				Dim Recht3 As String = SqlText(rs("Recht3").Value.ToString)
				Dim Recht4 As String = SqlText(rs("Recht4").Value.ToString)
				Dim Recht5 As String = SqlText(rs("Recht5").Value.ToString)
				Dim Recht6 As String = SqlText(rs("Recht6").Value.ToString)
				Dim Recht7 As String = SqlText(rs("Recht7").Value.ToString)
				Dim Recht8 As String = SqlText(rs("Recht8").Value.ToString)
				Dim Recht9 As String = SqlText(rs("Recht9").Value.ToString)
				Dim Recht10 As String = SqlText(rs("Recht10").Value.ToString)
				Dim Recht11 As String = SqlText(rs("Recht11").Value.ToString)
				Dim Recht12 As String = SqlText(rs("Recht12").Value.ToString)
				Dim Recht13 As String = SqlText(rs("Recht13").Value.ToString)
				Dim Recht14 As String = SqlText(rs("Recht14").Value.ToString)
				Dim Recht15 As String = SqlText(rs("Recht15").Value.ToString)
				Dim Recht16 As String = SqlText(rs("Recht16").Value.ToString)
				Dim Recht17 As String = SqlText(rs("Recht17").Value.ToString)
				Dim Recht18 As String = SqlText(rs("Recht18").Value.ToString)
				Dim Recht19 As String = SqlText(rs("Recht19").Value.ToString)
				Dim Recht20 As String = SqlText(rs("Recht20").Value.ToString)
				Dim Recht21 As String = SqlText(rs("Recht21").Value.ToString)
				Dim Recht22 As String = SqlText(rs("Recht22").Value.ToString)
				Dim Recht23 As String = SqlText(rs("Recht23").Value.ToString)
				Dim Recht24 As String = SqlText(rs("Recht24").Value.ToString)
				Dim Recht25 As String = SqlText(rs("Recht25").Value.ToString)
				Dim Recht26 As String = SqlText(rs("Recht26").Value.ToString)
				Dim Recht27 As String = SqlText(rs("Recht27").Value.ToString)
				Dim Recht28 As String = SqlText(rs("Recht28").Value.ToString)
				Dim Recht29 As String = SqlText(rs("Recht29").Value.ToString)
				Dim Recht30 As String = SqlText(rs("Recht30").Value.ToString)
				Dim Recht31 As String = SqlText(rs("Recht31").Value.ToString)
				Dim Recht32 As String = SqlText(rs("Recht32").Value.ToString)
				Dim Recht33 As String = SqlText(rs("Recht33").Value.ToString)
				Dim Recht34 As String = SqlText(rs("Recht34").Value.ToString)
				Dim Recht35 As String = SqlText(rs("Recht35").Value.ToString)
				Dim Recht36 As String = SqlText(rs("Recht36").Value.ToString)
				Dim Recht37 As String = SqlText(rs("Recht37").Value.ToString)
				Dim Recht38 As String = SqlText(rs("Recht38").Value.ToString)
				Dim Recht39 As String = SqlText(rs("Recht39").Value.ToString)
				Dim Recht40 As String = SqlText(rs("Recht40").Value.ToString)
				Dim Recht41 As String = SqlText(rs("Recht41").Value.ToString)
				Dim SicherheitsStufe As String = SqlText(rs("SicherheitsStufe").Value.ToString)
				Dim SSicherheitsstufe As String = SqlText(rs("SSicherheitsstufe").Value.ToString)
				Dim NurVtrAdressenJN As String = SqlText(rs("NurVtrAdressenJN").Value.ToString)
				Dim NurVtrAuftragJN As String = SqlText(rs("NurVtrAuftragJN").Value.ToString)
				Dim LoeschenMoeglichASP As String = SqlText(rs("LoeschenMoeglichASP").Value.ToString)
				Dim LoeschenMoeglichAdr As String = SqlText(rs("LoeschenMoeglichAdr").Value.ToString)
				Dim ArtikelstammReadOnly As String = SqlText(rs("ArtikelstammReadOnly").Value.ToString)
				Dim NurVtrAngebotJN As String = SqlText(rs("NurVtrAngebotJN").Value.ToString)
				Dim KreditwJN As String = SqlText(rs("KreditwJN").Value.ToString)
				Dim ASPBildJN As String = SqlText(rs("ASPBildJN").Value.ToString)
				Dim ArtNoAendernJN As String = SqlText(rs("ArtNoAendernJN").Value.ToString)
				Dim VerkaufmitarbeiterJN As String = SqlText(rs("VerkaufmitarbeiterJN").Value.ToString)
				Dim CrystalExportJN As String = SqlText(rs("CrystalExportJN").Value.ToString)
				Dim ZVJN As String = SqlText(rs("ZVJN").Value.ToString)
				Dim AussendienstJN As String = SqlText(rs("AussendienstJN").Value.ToString)
				Dim KernzeitIgnorierenJN As String = SqlText(rs("KernzeitIgnorierenJN").Value.ToString)
				Dim SeriennummernEditJN As String = SqlText(rs("SeriennummernEditJN").Value.ToString)
				Dim PersZeitErfAdmin As String = SqlText(rs("PersZeitErfAdmin").Value.ToString)
				Dim LoeschenMoeglich As String = SqlText(rs("LoeschenMoeglich").Value.ToString)
				Dim AnwenderInaktiv As String = SqlText(rs("AnwenderInaktiv").Value.ToString)
				Dim NewsJN As String = SqlText(rs("NewsJN").Value.ToString)
				Dim AdressenEditieren As String = SqlText(rs("AdressenEditieren").Value.ToString)
				Dim FaxEingangJN As String = SqlText(rs("FaxEingangJN").Value.ToString)
				Dim FaxAusgangJN As String = SqlText(rs("FaxAusgangJN").Value.ToString)
				Dim cp30JN As String = SqlText(rs("cp30JN").Value.ToString)
				Dim BestellungenFreigebenJN As String = SqlText(rs("BestellungenFreigebenJN").Value.ToString)
				Dim Mandanten As String = SqlText(rs("Mandanten").Value.ToString)

				' Every column gets its own UPDATE for the same user, and no transaction is opened
				' here. If one statement throws, the columns already written for that user stay
				' changed and the remaining ones keep their old values.
				query = ""
				query += "UPDATE s_user SET AuftragEditJN='" + AuftragEditJN + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET AuftragViewJN='" + AuftragViewJN + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET UrlaubAdmin='" + UrlaubAdmin + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht1='" + Recht1 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht2='" + Recht2 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht3='" + Recht3 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht4='" + Recht4 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht5='" + Recht5 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht6='" + Recht6 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht7='" + Recht7 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht8='" + Recht8 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht9='" + Recht9 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht10='" + Recht10 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht11='" + Recht11 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht12='" + Recht12 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht13='" + Recht13 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht14='" + Recht14 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht15='" + Recht15 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht16='" + Recht16 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht17='" + Recht17 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht18='" + Recht18 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht19='" + Recht19 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht20='" + Recht20 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht21='" + Recht21 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht22='" + Recht22 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht23='" + Recht23 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht24='" + Recht24 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht25='" + Recht25 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht26='" + Recht26 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht27='" + Recht27 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht28='" + Recht28 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht29='" + Recht29 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht30='" + Recht30 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht31='" + Recht31 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht32='" + Recht32 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht33='" + Recht33 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht34='" + Recht34 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht35='" + Recht35 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht36='" + Recht36 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht37='" + Recht37 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht38='" + Recht38 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht39='" + Recht39 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht40='" + Recht40 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET Recht41='" + Recht41 + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET SicherheitsStufe='" + SicherheitsStufe + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET SSicherheitsstufe='" + SSicherheitsstufe + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET NurVtrAdressenJN='" + NurVtrAdressenJN + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET NurVtrAuftragJN='" + NurVtrAuftragJN + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET LoeschenMoeglichASP='" + LoeschenMoeglichASP + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET LoeschenMoeglichAdr='" + LoeschenMoeglichAdr + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET ArtikelstammReadOnly='" + ArtikelstammReadOnly + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET NurVtrAngebotJN='" + NurVtrAngebotJN + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET KreditwJN='" + KreditwJN + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET ASPBildJN='" + ASPBildJN + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET ArtNoAendernJN='" + ArtNoAendernJN + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET VerkaufmitarbeiterJN='" + VerkaufmitarbeiterJN + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET CrystalExportJN='" + CrystalExportJN + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET ZVJN='" + ZVJN + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET AussendienstJN='" + AussendienstJN + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET KernzeitIgnorierenJN='" + KernzeitIgnorierenJN + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET SeriennummernEditJN='" + SeriennummernEditJN + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET PersZeitErfAdmin='" + PersZeitErfAdmin + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET LoeschenMoeglich='" + LoeschenMoeglich + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET AnwenderInaktiv='" + AnwenderInaktiv + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET NewsJN='" + NewsJN + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET AdressenEditieren='" + AdressenEditieren + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET FaxEingangJN='" + FaxEingangJN + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET FaxAusgangJN='" + FaxAusgangJN + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_user SET cp30JN='" + cp30JN + "' WHERE Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				' BestellungenFreigebenJN and Mandanten live in s_userzusatz, so these two updates
				' reach it through s_user by the shared Nummer and select the row by
				' s_user.Username.
				query = ""
				query += "UPDATE s_userzusatz INNER JOIN s_user On s_user.Nummer = s_userzusatz.Nummer SET s_userzusatz.BestellungenFreigebenJN='" + BestellungenFreigebenJN + "' WHERE s_user.Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				query = ""
				query += "UPDATE s_userzusatz INNER JOIN s_user On s_user.Nummer = s_userzusatz.Nummer Set s_userzusatz.Mandanten='" + Mandanten + "' WHERE s_user.Username='" + benutzerName + "' "
				SQLExecute(query, "", False)

				' Closing both objects here lets the next user's pass open them again.
				rs.Close()
				cn.Close()

				' The Fertig button becomes usable once at least one user has been written without
				' an exception.
				cmdFertig.IsEnabled = True
			Catch ex As Exception
				fehler = True
				' Unlike the Finally in lbUser_Loaded, this tests State for equality with
				' adStateOpen, so an object in a combined state is not closed here.
				If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
				If cn.State = ADODB.ObjectStateEnum.adStateOpen Then cn.Close()
				WriteErrLog(ex, "altatec.Berechtigungsmodul", "cmdSpeichern_Click")
			End Try

		Next

		' The message says whether any user failed. Only the error log tells which users were skipped.
		If fehler Then
			result = MessageBox.Show("Beim Speichervorgang sind Fehler aufgetreten! Details stehen im Fehlerprotokoll.", "Ergebnis", MessageBoxButton.OK, MessageBoxImage.Warning, MessageBoxResult.OK)
		Else
			result = MessageBox.Show("Der Speichervorgang ist Beendet!", "Ergebnis", MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.OK)
		End If
		Me.IsEnabled = True
	End Sub
	''' <summary>
	''' Ends the whole process, not just this window.
	''' </summary>
	Private Sub cmdFertig_Click(sender As Object, e As RoutedEventArgs) Handles cmdFertig.Click
		Beenden()
	End Sub
	''' <summary>
	''' Returns to a newly created main window and only hides this one, so this instance and the
	''' shared lstUser stay in memory.
	''' </summary>
	Private Sub cmdZurück_Click(sender As Object, e As RoutedEventArgs) Handles cmdZurück.Click
		Dim MainWindow As New MainWindow
		MainWindow.Show()
		Me.Hide()
	End Sub
	''' <summary>
	''' Watermark swap: when the placeholder control gets focus it is hidden and the real search box
	''' is shown and focused, so typing goes straight into txtsuche1.
	''' </summary>
	Private Sub Watermaker1_GotFocus(sender As Object, e As RoutedEventArgs) Handles Watermaker1.GotFocus
		Watermaker1.Visibility = Windows.Visibility.Collapsed
		txtsuche1.Visibility = Windows.Visibility.Visible
		txtsuche1.Focus()
	End Sub
	''' <summary>
	''' The placeholder comes back only when the box is left empty; a box with text keeps showing
	''' its filter.
	''' </summary>
	Private Sub txtsuche1_LostFocus(sender As Object, e As RoutedEventArgs) Handles txtsuche1.LostFocus
		If String.IsNullOrEmpty(txtsuche1.Text) Then
			txtsuche1.Visibility = Windows.Visibility.Collapsed
			Watermaker1.Visibility = Windows.Visibility.Visible
		End If
	End Sub
	''' <summary>
	''' Same placeholder swap as for Watermaker1, here for the user search box txtsuche2.
	''' </summary>
	Private Sub Watermaker2_GotFocus(sender As Object, e As RoutedEventArgs) Handles Watermaker2.GotFocus
		Watermaker2.Visibility = Windows.Visibility.Collapsed
		txtsuche2.Visibility = Windows.Visibility.Visible
		txtsuche2.Focus()
	End Sub
	''' <summary>
	''' Restores the user-list placeholder only for an empty box, mirroring txtsuche1_LostFocus.
	''' </summary>
	Private Sub txtsuche2_LostFocus(sender As Object, e As RoutedEventArgs) Handles txtsuche2.LostFocus
		If String.IsNullOrEmpty(txtsuche2.Text) Then
			txtsuche2.Visibility = Windows.Visibility.Collapsed
			Watermaker2.Visibility = Windows.Visibility.Visible
		End If
	End Sub
	''' <summary>
	''' Opens a new main window and closes this one instead of hiding it as cmdZurück_Click does.
	''' </summary>
	Public Sub Zurück()
		Dim MainWindow As New MainWindow
		MainWindow.Show()
		Me.Close()
	End Sub
	''' <summary>
	''' Environment.Exit terminates the process at once with exit code 0, without the normal closing
	''' sequence of open windows.
	''' </summary>
	Public Sub Beenden()
		Environment.Exit(0)
	End Sub
End Class
