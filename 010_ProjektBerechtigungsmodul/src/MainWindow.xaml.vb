Imports brinoFen
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports MessageBox = System.Windows.Forms.MessageBox


Partial Public Class MainWindow


    ''' <summary>
    ''' Holds the text of the last SELECT sent by the Loaded handler or by Lesen. Each of them
    ''' overwrites it before opening its recordset.
    ''' </summary>
    Dim query As String = ""
    ''' <summary>
    ''' Shared, so every instance of this window works on the same group list.
    ''' </summary>
    Public Shared lstGruppen As New ObservableCollection(Of GruppenEintrag)

    ''' <summary>
    ''' Name of the group shown in the form, taken from the selected item's ToString. Lesen reads
    ''' and Speichern writes the row whose Gruppenname matches it; it is passed through SqlText
    ''' first.
    ''' </summary>
    Public Shared gewaehlteGruppe As String = ""
    ''' <summary>
    ''' Public and shared, so it can be reached without a reference to this window.
    ''' cmdSpeichern_Click reads it right after the DialogBox closes, and inside that handler's
    ''' first branch a local of the same name hides it.
    ''' </summary>
    Public Shared Result As String = ""
    ''' <summary>
    ''' Follows cb1. It becomes "2" whenever a handler has just checked cb1 and "1" whenever one has
    ''' just unchecked it. It stays "" while none of those handlers has run. It is shared and never
    ''' reset here, so it carries over between groups.
    ''' </summary>
    Public Shared check As String = ""
    Public Shared abfragen As String = ""


    Dim zuordnen As New UserGruppenZuordnenFenster


    ''' <summary>
    ''' Reads the group names once per Loaded and hands them to the list box. Picking a name there
    ''' runs lbGruppenname_SelectionChanged, which loads that group's permissions through Lesen.
    ''' </summary>
    Private Sub Berechtigungsmodul_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Berechtigungsmodul.Loaded

        ' The list is shared by all instances of this window, so it is emptied first. Otherwise a
        ' second Loaded would add every group again.
        lstGruppen.Clear()

        ' A fresh recordset and connection are made on each call. Both are closed on success below
        ' and checked again in Finally, so a failure part way leaves neither open.
        Dim rsread As New ADODB.Recordset
        Dim conread As New ADODB.Connection

        ' Any error, whether from opening the connection or from a row, is only logged. The groups
        ' added before the failure stay in the list.
        Try
            ' There is no WHERE and no ORDER BY. Every row is listed in whatever order the server
            ' returns, and duplicate names give duplicate entries.
            query = "SELECT Gruppenname FROM s_gruppen_berechtigungen;"

            ' The connection string comes from the shared helper class; nothing about it is set
            ' here.
            conread.Open(altatecClass.mySQL_ConnString)
            ' With a client-side cursor ADO hands back a static cursor whatever cursor type is
            ' requested. The rows are read once, front to back.
            rsread.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rsread.Open(query, conread, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' On an empty table EOF is already true, so the loop never runs and the list box ends
            ' up empty.
            While rsread.EOF = False

                ' A NULL Gruppenname turns into an empty string through DBNull's ToString, so such
                ' a row still gives an entry.
                lstGruppen.Add(New GruppenEintrag(rsread.Fields("Gruppenname").Value.ToString))
                ' Without this step EOF would never become true and the loop would not end.
                rsread.MoveNext()
            End While
            ' Closed here on the normal path. The Finally block then finds both objects closed and
            ' skips them, so Close is not called twice on the same object.
            rsread.Close()
            conread.Close()


        Catch ex As Exception
            ' The exception does not reach the caller and the user sees no message. The list box
            ' is still bound below with whatever was loaded.
            altatecClass.WriteErrLog(ex, "altatec.Berechtigungsmodul", "Berechtigungsmodul_Loaded")
        Finally
            ' State is a bit mask, so the open bit is tested with And. An object that is also
            ' fetching or executing still counts as open and is closed.
            If (rsread.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then rsread.Close()
            If (conread.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then conread.Close()
        End Try
        ' Bound outside the Try, so the list box gets the collection even when loading failed part
        ' way. Since it is an ObservableCollection, later Adds show without rebinding.
        lbGruppenname.ItemsSource = lstGruppen


    End Sub

    ''' <summary>
    ''' Items are added in ascending order, so item index n holds the level n + 1.
    ''' </summary>
    Private Sub cbBerStufe_Loaded(sender As Object, e As RoutedEventArgs) Handles cbBerStufe.Loaded
        ' Levels are the strings "1" to "9". Speichern writes the selected text as is, and
        ' cbBerStufe_SelectionChanged relies on them being single digits.
        cbBerStufe.Items.Add("1")
        cbBerStufe.Items.Add("2")
        cbBerStufe.Items.Add("3")
        cbBerStufe.Items.Add("4")
        cbBerStufe.Items.Add("5")
        cbBerStufe.Items.Add("6")
        cbBerStufe.Items.Add("7")
        cbBerStufe.Items.Add("8")
        cbBerStufe.Items.Add("9")
    End Sub

    ''' <summary>
    ''' The full list 1 to 9 only serves until a level is chosen in cbBerStufe. From then on
    ''' cbBerStufe_SelectionChanged rebuilds this list to run from 1 up to that level.
    ''' </summary>
    Private Sub cbBStufeS_Loaded(sender As Object, e As RoutedEventArgs) Handles cbBStufeS.Loaded
        cbBStufeS.Items.Add("1")
        cbBStufeS.Items.Add("2")
        cbBStufeS.Items.Add("3")
        cbBStufeS.Items.Add("4")
        cbBStufeS.Items.Add("5")
        cbBStufeS.Items.Add("6")
        cbBStufeS.Items.Add("7")
        cbBStufeS.Items.Add("8")
        cbBStufeS.Items.Add("9")
    End Sub


    ''' <summary>
    ''' Keeps cbBStufeS limited to the levels from 1 up to the level chosen here. It also runs when
    ''' Lesen sets cbBerStufe.Text and that selects a different item, so it takes part in loading a
    ''' group as well.
    ''' </summary>
    Private Sub cbBerStufe_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cbBerStufe.SelectionChanged
        ' Read before Clear, because clearing the items drops the current selection. The items are
        ' plain strings with no SelectedValuePath, so SelectedValue is the selected string itself,
        ' or Nothing when nothing is selected.
        Dim ValueSS As String = cbBStufeS.SelectedValue
        ' The items were added directly, with no ItemsSource, so Clear and Add can be used on them
        ' here.
        cbBStufeS.Items.Clear()

        ' With no item selected in cbBerStufe, no branch matches and cbBStufeS is left without
        ' items.
        If (cbBerStufe.SelectedValue = "1") Then
            ' Each branch adds the strings from "1" up to the selected level, so the number of
            ' items equals the level. Example: level "4" leaves the items 1, 2, 3 and 4.
            cbBStufeS.Items.Add("1")

        ElseIf (cbBerStufe.SelectedValue = "2") Then
            cbBStufeS.Items.Add("1")
            cbBStufeS.Items.Add("2")

        ElseIf (cbBerStufe.SelectedValue = "3") Then
            cbBStufeS.Items.Add("1")
            cbBStufeS.Items.Add("2")
            cbBStufeS.Items.Add("3")

        ElseIf (cbBerStufe.SelectedValue = "4") Then
            cbBStufeS.Items.Add("1")
            cbBStufeS.Items.Add("2")
            cbBStufeS.Items.Add("3")
            cbBStufeS.Items.Add("4")

        ElseIf (cbBerStufe.SelectedValue = "5") Then
            cbBStufeS.Items.Add("1")
            cbBStufeS.Items.Add("2")
            cbBStufeS.Items.Add("3")
            cbBStufeS.Items.Add("4")
            cbBStufeS.Items.Add("5")

        ElseIf (cbBerStufe.SelectedValue = "6") Then
            cbBStufeS.Items.Add("1")
            cbBStufeS.Items.Add("2")
            cbBStufeS.Items.Add("3")
            cbBStufeS.Items.Add("4")
            cbBStufeS.Items.Add("5")
            cbBStufeS.Items.Add("6")

        ElseIf (cbBerStufe.SelectedValue = "7") Then
            cbBStufeS.Items.Add("1")
            cbBStufeS.Items.Add("2")
            cbBStufeS.Items.Add("3")
            cbBStufeS.Items.Add("4")
            cbBStufeS.Items.Add("5")
            cbBStufeS.Items.Add("6")
            cbBStufeS.Items.Add("7")

        ElseIf (cbBerStufe.SelectedValue = "8") Then
            cbBStufeS.Items.Add("1")
            cbBStufeS.Items.Add("2")
            cbBStufeS.Items.Add("3")
            cbBStufeS.Items.Add("4")
            cbBStufeS.Items.Add("5")
            cbBStufeS.Items.Add("6")
            cbBStufeS.Items.Add("7")
            cbBStufeS.Items.Add("8")

        ElseIf (cbBerStufe.SelectedValue = "9") Then
            cbBStufeS.Items.Add("1")
            cbBStufeS.Items.Add("2")
            cbBStufeS.Items.Add("3")
            cbBStufeS.Items.Add("4")
            cbBStufeS.Items.Add("5")
            cbBStufeS.Items.Add("6")
            cbBStufeS.Items.Add("7")
            cbBStufeS.Items.Add("8")
            cbBStufeS.Items.Add("9")
        End If

        ' Setting Text selects the item with the same text when there is one. Example: S was 2 and
        ' the main level becomes 5; the items become 1 to 5 and "2" is selected again. When S was
        ' empty, ValueSS is Nothing, the text stays empty and no item is selected.
        cbBStufeS.Text = ValueSS
        ' Both sides are compared as strings. That matches numeric order only for single digits,
        ' which the 1 to 9 lists keep. Example: main level 3 while S showed 5: the items become 1
        ' to 3, "3" < "5", so S is set to 3. S is never left above the main level.
        If (cbBerStufe.SelectedValue < cbBStufeS.Text) Then
            ' The main level's own value is always among the rebuilt items, because the list runs
            ' up to it. So this assignment always finds an item to select.
            cbBStufeS.SelectedItem = cbBerStufe.SelectedValue
        End If

    End Sub

    Private Sub cmdneu_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdneu.Click
        ' A new edit window is created on every click, and this window keeps no reference to it.
        Dim window1 As New Projekt_Berechtigungsmodul.GruppenBearbeitenFenster
        ' Show returns at once because the new window is not modal, so this handler goes on and
        ' hides this window straight away.
        window1.Show()
        ' Hide keeps this window and its form state alive. Closing is not raised, so Beenden does
        ' not run.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Warns before leaving for the user assignment when any box is checked or a level is chosen,
    ''' then goes on through Weiter. Each IsChecked is a nullable Boolean: a box in the
    ''' indeterminate state adds Nothing to the Or chain, and If treats a result of Nothing as
    ''' False. An unselected combo box gives SelectedItem Nothing, which VB compares as equal to "",
    ''' so it does not count.
    ''' </summary>
    Private Sub cmdUserGruppenzuordnen_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdUserGruppenzuordnen.Click


        ' And binds tighter than Or. So cbAnw_d counts only together with a cbBerStufe selection
        ' other than "", while any cbBStufeS selection alone triggers the prompt. cb43 is not part
        ' of the test. Nothing is compared with the stored values; any set box counts.
        If (cb1.IsChecked Or cb2.IsChecked Or cb3.IsChecked Or cb4.IsChecked Or cb5.IsChecked Or cb6.IsChecked Or cb7.IsChecked Or cb8.IsChecked Or cb9.IsChecked Or
            cb10.IsChecked Or cb11.IsChecked Or cb12.IsChecked Or cb13.IsChecked Or cb14.IsChecked Or cb15.IsChecked Or cb16.IsChecked Or cb17.IsChecked Or
            cb18.IsChecked Or cb19.IsChecked Or cb20.IsChecked Or cb21.IsChecked Or cb22.IsChecked Or cb23.IsChecked Or cb24.IsChecked Or cb25.IsChecked Or
            cb26.IsChecked Or cb27.IsChecked Or cb28.IsChecked Or cb29.IsChecked Or cb30.IsChecked Or cb31.IsChecked Or cb32.IsChecked Or cb33.IsChecked Or
            cb34.IsChecked Or cb35.IsChecked Or cb36.IsChecked Or cb37.IsChecked Or cb38.IsChecked Or cb39.IsChecked Or cb40.IsChecked Or cb41.IsChecked Or
            cb42.IsChecked Or cb44.IsChecked Or cb46.IsChecked Or cb47.IsChecked Or cb48.IsChecked Or cb49.IsChecked Or cb50.IsChecked Or cb51.IsChecked Or
            cb52.IsChecked Or cb53.IsChecked Or cb57.IsChecked Or cb58.IsChecked Or cbvoll.IsChecked Or cbConfig.IsChecked Or cbAnw_d.IsChecked And
            cbBerStufe.SelectedItem <> "" Or cbBStufeS.SelectedItem <> "") Then
            ' A Windows Forms DialogResult is stored as a WPF MessageBoxResult. The comparison
            ' holds because Yes is 6 in both enums.
            Dim result As MessageBoxResult = System.Windows.Forms.MessageBox.Show("Die geänderten Berechtigungen werden nicht gespeichert!" + vbCrLf + "Möchten Sie dennoch fortfahren?", "Achtung!", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Information)
            ' Only Yes moves on. No closes the message box and leaves this window open with the
            ' form unchanged; nothing is saved either way.
            If result = MessageBoxResult.Yes Then
                ' Weiter opens a new assignment window and hides this one. The unsaved edits stay
                ' in the hidden form.
                Weiter()
            Else
            End If
        Else : Weiter()
        End If

    End Sub

    ''' <summary>
    ''' Asks for a group, then lets the DialogBox decide between saving and continuing, only saving,
    ''' or doing nothing. Errors from the dialog or from Speichern end up in the log, not in a
    ''' message.
    ''' </summary>
    Private Sub cmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdSpeichern.Click


        ' A new dialog is built on each click, so it starts without state from earlier clicks.
        Dim Liste As New DialogBox
        ' This local hides the shared check only inside this handler. Speichern is a separate
        ' method and still reads the shared field.
        Dim check As String = ""

        Try
            ' This checks the list box, not gewaehlteGruppe. After a search that dropped the
            ' selection, saving is refused although the form still shows the last loaded group.
            If lbGruppenname.SelectedItem Is Nothing Then

                ' This Result is a local that hides the shared field only within this branch. The
                ' Windows Forms box returns a DialogResult, which is stored as a MessageBoxResult.
                Dim Result As MessageBoxResult = System.Windows.Forms.MessageBox.Show("Sie müssen einen Gruppennamen auswählen!", "Achtung!", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)


                ' DialogResult.OK and MessageBoxResult.OK are both 1, and the box has only an OK
                ' button, so the handler returns here after the warning. The If ends the handler
                ' in any case.
                If Result = MessageBoxResult.OK Then
                    Return
                End If

            Else

                ' Blocks until the dialog is closed.
                Liste.ShowDialog()

                ' Result here is the shared field; the Result declared in the If branch is out of
                ' scope. Whatever it holds when ShowDialog returns picks the action. 1 saves and
                ' then opens user assignment, 2 only saves, 3 or any other value does nothing.
                Select Case Result

                    ' Result is a string and the cases are numbers, so it is converted to a number
                    ' before comparing: "1" and "01" both choose this case. Text that is not a
                    ' number makes the conversion throw, and the Catch below logs it.
                    Case 1
                        ' Saving comes first, so the assignment window opens only after every
                        ' UPDATE has run.
                        Speichern()
                        Weiter()

                    Case 2
                        Speichern()

                    ' Returning here has the same effect as leaving the Select without a match.
                    Case 3
                        Return

                End Select


            End If

        Catch ex As Exception
            ' The failure is only logged; the user gets no message from this handler.
            brinoFen.altatecClass.WriteErrLog(ex, "altatec.Berechtigungsmodul", "cmdSpeichern_Click")
        End Try

    End Sub

    ''' <summary>
    ''' Ends the whole process at once; see Beenden.
    ''' </summary>
    Private Sub cmdBeenden_Click(sender As Object, e As RoutedEventArgs) Handles cmdBeenden.Click
        Beenden()
    End Sub

    ''' <summary>
    ''' The second parameter of Process.Start is the argument string, so the numeric literal is
    ''' converted to its decimal text before the program is started.
    ''' </summary>
    Private Sub cmdMandant_Click(sender As Object, e As RoutedEventArgs) Handles cmdMandant.Click
        ' Runs a separate program from a fixed path and returns without waiting.
        Process.Start("C:\Program Files (x86)\altatec\Mandantenverwaltung.exe", 47110815)
    End Sub

    ''' <summary>
    ''' Watermaker is a second text box that only shows the hint. Focusing it swaps in the real
    ''' search box.
    ''' </summary>
    Private Sub Watermaker_GotFocus(sender As Object, e As RoutedEventArgs)
        ' The hint box is collapsed first, so it leaves the layout before the real search box
        ' shows in its place.
        Watermaker.Visibility = Windows.Visibility.Collapsed
        txtsuche.Visibility = Windows.Visibility.Visible
        ' Moving focus makes Watermaker lose it. txtsuche_LostFocus swaps the two back when the
        ' search is left empty.
        txtsuche.Focus()
    End Sub

    Private Sub txtsuche_LostFocus(sender As Object, e As RoutedEventArgs) Handles txtsuche.LostFocus
        ' Watermaker comes back only for an empty search. Otherwise the typed filter stays
        ' visible.
        If String.IsNullOrEmpty(txtsuche.Text) Then
            ' These two steps undo what Watermaker_GotFocus did, putting the hint box back in
            ' place of the search box.
            txtsuche.Visibility = Windows.Visibility.Collapsed
            Watermaker.Visibility = Windows.Visibility.Visible
        End If
    End Sub

    ''' <summary>
    ''' Clears the form only; nothing is written until Speichern runs.
    ''' </summary>
    Private Sub Cmdzürucksetzen_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdzürucksetzen.Click
        Zurücksetzen()
    End Sub

    Private Sub cb1_Checked(sender As Object, e As RoutedEventArgs) Handles cb1.Checked
        ' Checking any of cb1, cbConfig or cbvoll checks the other two; unchecking cb1 or cbConfig
        ' clears all three. WPF raises Checked and Unchecked only on a real change, so the
        ' handlers setting each other stop after one round.
        check = "2"
        ' Trace when the user checks cb1: check becomes "2". This line checks cbConfig and runs
        ' cbConfig_Checked, which sets cb1 (already checked, so no event) and checks cbvoll. That
        ' runs cbvoll_Checked, which finds cb1 and cbConfig already checked. Back here, the next
        ' line changes nothing.
        cbConfig.IsChecked = True
        cbvoll.IsChecked = True
    End Sub

    Private Sub cb1_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb1.Unchecked
        ' Trace when the user unchecks cb1: check becomes "1". cbConfig_Unchecked then runs, sets
        ' check to "1" again and clears cbvoll. cbvoll has no Unchecked handler, so the chain ends
        ' there.
        check = "1"
        cbConfig.IsChecked = False
        cbvoll.IsChecked = False
    End Sub

    Private Sub cbConfig_Checked(sender As Object, e As RoutedEventArgs) Handles cbConfig.Checked
        ' Speichern writes Recht7 from check, so checking cbConfig alone also saves Recht7 as -1.
        check = "2"
        cb1.IsChecked = True
        cbvoll.IsChecked = True
    End Sub

    Private Sub cbConfig_Unchecked(sender As Object, e As RoutedEventArgs) Handles cbConfig.Unchecked
        ' Unchecking cbConfig sets check to "1" as well, so a save then writes Recht7=0 even
        ' though cbConfig itself has no column.
        check = "1"
        cb1.IsChecked = False
        cbvoll.IsChecked = False
    End Sub

    ''' <summary>
    ''' There is no Unchecked handler for cbvoll. Unchecking it alone leaves cb1, cbConfig and check
    ''' as they are.
    ''' </summary>
    Private Sub cbvoll_Checked(sender As Object, e As RoutedEventArgs) Handles cbvoll.Checked
        ' Checking cbvoll sets check to "2" as well. Speichern then writes both Recht2 (from
        ' cbvoll) and Recht7 (from check) as -1.
        check = "2"
        cb1.IsChecked = True
        cbConfig.IsChecked = True
    End Sub

    ''' <summary>
    ''' Called by cmdUserGruppenzuordnen_Click and by the save dialog's first choice in
    ''' cmdSpeichern_Click.
    ''' </summary>
    Public Sub Weiter()
        Dim win2 As New Projekt_Berechtigungsmodul.UserGruppenZuordnenFenster
        ' Show does not wait for the new window to close.
        win2.Show()
        ' A new UserGruppenZuordnenFenster is created on each call, and this window is only hidden.
        Me.Hide()
    End Sub


    Public Sub Beenden()
        ' Ends the process at once, including windows hidden by cmdneu_Click or Weiter. Closing
        ' this window, F12 and cmdBeenden all end here.
        Environment.Exit(0)
    End Sub


    ''' <summary>
    ''' Every change of selection in the list box reloads the form from the database. Edits not yet
    ''' saved are replaced by the stored values of the newly chosen group.
    ''' </summary>
    Private Sub lbGruppenname_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles lbGruppenname.SelectionChanged
        ' Guards against Nothing, which the list box reports when the selection is cleared, for
        ' example after the search filter drops the selected group.
        If lbGruppenname.SelectedItem IsNot Nothing Then
            ' The selected item's ToString is the group name used in Lesen's WHERE and in
            ' Speichern's UPDATEs.
            gewaehlteGruppe = lbGruppenname.SelectedItem.ToString
        End If
        ' Runs even when nothing is selected. It then reloads whatever group gewaehlteGruppe still
        ' holds, or fails in Lesen if none was ever chosen.
        Lesen()
    End Sub

    ''' <summary>
    ''' PreviewMouseDown tunnels down and fires before the text box handles the press, so the text
    ''' is gone before the caret is placed.
    ''' </summary>
    Private Sub textbox_OnPreviewMouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles txtsuche.PreviewMouseDown
        ' Clears the search on every mouse press in the box, not only the first one. Through
        ' txtsuche_TextChanged this also re-runs the filter with empty text.
        txtsuche.Clear()
    End Sub

    ''' <summary>
    ''' Filters the groups by the typed text, ignoring case. Every Contains uses OrdinalIgnoreCase,
    ''' so the upper- and lower-case copies match the same groups as the typed text. An entry equal
    ''' to the text also contains it. The result is the same as one case-insensitive Contains, and
    ''' empty text is contained in every name, so all groups are shown.
    ''' </summary>
    Private Sub txtsuche_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtsuche.TextChanged

        Dim tmpGross As String = txtsuche.Text
        Dim tmpKlein As String = UCase(tmpGross)
        Dim tmpDoppelt As String = LCase(tmpGross)

        ' The query is deferred: it runs against lstGruppen when the list box enumerates it, not
        ' on this line. Emp.Gruppen is the text that is searched.
        Dim gefilterteGruppen = From Emp In lstGruppen _
             Let ename = Emp.Gruppen _
             Where (ename.Contains(tmpKlein, StringComparison.OrdinalIgnoreCase) OrElse
                    ename.Contains(tmpDoppelt, StringComparison.OrdinalIgnoreCase) OrElse
                    ename.Contains(tmpGross, StringComparison.OrdinalIgnoreCase)) OrElse
            (ename.Equals(tmpKlein) OrElse ename.Equals(tmpDoppelt)) OrElse ename.Equals(tmpGross) _
             Select Emp

        ' Replacing ItemsSource detaches the list box from lstGruppen, so later Adds to lstGruppen
        ' don't appear until the filter runs again. If the selection is lost,
        ' lbGruppenname_SelectionChanged keeps the previous gewaehlteGruppe and reloads that group
        ' through Lesen.
        lbGruppenname.ItemsSource = gefilterteGruppen
    End Sub


    ''' <summary>
    ''' KeyDown bubbles up to the window from the focused control. So F12 ends the program from
    ''' anywhere inside it, unless a control marks the key handled first.
    ''' </summary>
    Private Sub MainWindow_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.F12 Then
            Beenden()
        End If
    End Sub

    REM Lesen

    Public Sub Lesen()


        ' Fills the whole form from the row of the group in gewaehlteGruppe. Setting the checkboxes
        ' runs their Checked and Unchecked handlers as well.
        Dim rsread As New ADODB.Recordset
        ' As in the Loaded handler, a new recordset and connection are made per call. Both are
        ' closed on success and checked again in Finally.
        Dim conread As New ADODB.Connection

        Try


            REM Funktion um aus der Datenbankmaske "s_gruppen_berechtigungen" die Werte der jeweiligen Gruppe auszulesen.


            query = "SELECT s_gruppen_berechtigungen.Mandanten, s_gruppen_berechtigungen.BestellungenFreigebenJN, s_gruppen_berechtigungen.AuftragEditJN, s_gruppen_berechtigungen.AuftragViewJN,  "
            ' Every field read below must appear in this column list. Reading one that is missing
            ' throws and ends the filling at that point.
            query += "s_gruppen_berechtigungen.UrlaubAdmin, s_gruppen_berechtigungen.Recht1, s_gruppen_berechtigungen.Recht2, s_gruppen_berechtigungen.Recht3, s_gruppen_berechtigungen.Recht4, "
            query += "s_gruppen_berechtigungen.Recht5, s_gruppen_berechtigungen.Recht6, s_gruppen_berechtigungen.Recht7, s_gruppen_berechtigungen.Recht8, s_gruppen_berechtigungen.Recht9, s_gruppen_berechtigungen.Recht10, "
            query += "s_gruppen_berechtigungen.Recht11, s_gruppen_berechtigungen.Recht12, s_gruppen_berechtigungen.Recht13, s_gruppen_berechtigungen.Recht15, s_gruppen_berechtigungen.Recht16, "
            query += "s_gruppen_berechtigungen.Recht17, s_gruppen_berechtigungen.Recht18,  s_gruppen_berechtigungen.Recht20, s_gruppen_berechtigungen.Recht21, s_gruppen_berechtigungen.Recht22, "
            query += "s_gruppen_berechtigungen.Recht23, s_gruppen_berechtigungen.Recht24, s_gruppen_berechtigungen.Recht25, s_gruppen_berechtigungen.Recht26, s_gruppen_berechtigungen.Recht27, "
            query += " s_gruppen_berechtigungen.Recht30, s_gruppen_berechtigungen.Recht31, s_gruppen_berechtigungen.Recht32, s_gruppen_berechtigungen.Recht34, "
            query += "s_gruppen_berechtigungen.Recht35, s_gruppen_berechtigungen.Recht36, s_gruppen_berechtigungen.Recht37, s_gruppen_berechtigungen.Recht38, s_gruppen_berechtigungen.Recht39, s_gruppen_berechtigungen.Recht40, "
            query += "s_gruppen_berechtigungen.Recht41, s_gruppen_berechtigungen.SicherheitsStufe, s_gruppen_berechtigungen.SSicherheitsstufe, s_gruppen_berechtigungen.NurVtrAdressenJN, s_gruppen_berechtigungen.NurVtrAuftragJN, "
            query += "s_gruppen_berechtigungen.LoeschenMoeglichASP, s_gruppen_berechtigungen.LoeschenMoeglichAdr, s_gruppen_berechtigungen.ArtikelstammReadOnly, s_gruppen_berechtigungen.NurVtrAngebotJN, "
            query += "s_gruppen_berechtigungen.KreditwJN, s_gruppen_berechtigungen.ASPBildJN,s_gruppen_berechtigungen.ArtNoAendernJN, s_gruppen_berechtigungen.VerkaufmitarbeiterJN,  s_gruppen_berechtigungen.SeriennummernEditJN, "
            query += "s_gruppen_berechtigungen.CrystalExportJN, s_gruppen_berechtigungen.ZVJN, s_gruppen_berechtigungen.AussendienstJN, s_gruppen_berechtigungen.KernzeitIgnorierenJN, s_gruppen_berechtigungen.PersZeitErfAdmin,"
            query += "s_gruppen_berechtigungen.AnwenderInaktiv, s_gruppen_berechtigungen.LoeschenMoeglich, s_gruppen_berechtigungen.AdressenEditieren, s_gruppen_berechtigungen.NewsJN, s_gruppen_berechtigungen.FaxAusgangJN, "
            ' The group name goes through SqlText before it is put between the quotes, so a name
            ' containing an apostrophe or a backslash still matches its row.
            query += "s_gruppen_berechtigungen.FaxEingangJN FROM s_gruppen_berechtigungen WHERE Gruppenname='" & SqlText(gewaehlteGruppe) & "' "


            ' A connection is opened and closed for each call of Lesen, that is, for each change
            ' of group.
            conread.Open(altatecClass.mySQL_ConnString)
            ' This is the same client-side cursor as in the Loaded handler; only the first row is
            ' read here.
            rsread.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            ' With no row for the group, the first Fields access below throws and the catch only
            ' logs. The form then keeps the values of the previously shown group. With several
            ' rows of that name, only the first one is shown, while Speichern updates all of them.
            rsread.Open(query, conread, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


            ' Every flag below uses the same rule: only the text "0" shows as unchecked. -1 (as
            ' written by Speichern), any other number and a NULL column (DBNull.ToString gives "")
            ' all show as checked.
            Dim AEJN As String = rsread.Fields("AuftragEditJN").Value.ToString
            ' Each box takes its value from one column, and Speichern writes the same box back to
            ' the same column. The box numbers do not follow the column names (AuftragEditJN here
            ' goes to cb27), so a change to one pairing has to be made in both methods.
            If (AEJN = "0") Then
                cb27.IsChecked = False
            Else : cb27.IsChecked = True
            End If

            Dim AVJN As String = rsread.Fields("AuftragViewJN").Value.ToString
            If (AVJN = "0") Then
                cb28.IsChecked = False
            Else : cb28.IsChecked = True
            End If

            Dim UA As String = rsread.Fields("UrlaubAdmin").Value.ToString
            If (UA = "0") Then
                cb2.IsChecked = False
            Else : cb2.IsChecked = True
            End If

            ' The main level is applied before the S level. Setting the editable cbBerStufe's text
            ' can select the matching item and run cbBerStufe_SelectionChanged, which rebuilds
            ' cbBStufeS. Setting cbBStufeS first would let that rebuild overwrite it.
            Dim SSt As String = rsread.Fields("SicherheitsStufe").Value.ToString
            ' If the stored level is not one of 1 to 9, no item matches and the selection is
            ' cleared. cbBerStufe_SelectionChanged then leaves cbBStufeS empty, and Speichern
            ' skips SicherheitsStufe because SelectedItem is Nothing. If the level equals that of
            ' the group shown before, the selection does not change, SelectionChanged does not run
            ' and cbBStufeS keeps its list.
            cbBerStufe.Text = SSt

            Dim SSS As String = rsread.Fields("SSicherheitsstufe").Value.ToString
            ' At this point cbBStufeS holds only 1 up to the main level, so a stored S above the
            ' main level finds no item. Example: main level 4 and S 6 leave no item selected, and
            ' Speichern skips SSicherheitsstufe on the next save.
            cbBStufeS.Text = SSS


            Dim NVAJN As String = rsread.Fields("NurVtrAdressenJN").Value.ToString
            If (NVAJN = "0") Then
                cb14.IsChecked = False
            Else : cb14.IsChecked = True
            End If

            Dim NVAudJN As String = rsread.Fields("NurVtrAuftragJN").Value.ToString
            If (NVAudJN = "0") Then
                cb16.IsChecked = False
            Else : cb16.IsChecked = True
            End If

            Dim RL2 As String = rsread.Fields("LoeschenMoeglichASP").Value.ToString
            If (RL2 = "0") Then
                cb26.IsChecked = False
            Else : cb26.IsChecked = True
            End If

            Dim LMA As String = rsread.Fields("LoeschenMoeglichAdr").Value.ToString
            If (LMA = "0") Then
                cb25.IsChecked = False
            Else : cb25.IsChecked = True
            End If

            Dim ASRO As String = rsread.Fields("ArtikelstammReadOnly").Value.ToString
            If (ASRO = "0") Then
                cb17.IsChecked = False
            Else : cb17.IsChecked = True
            End If

            Dim NVAngeJN As String = rsread.Fields("NurVtrAngebotJN").Value.ToString
            If (NVAngeJN = "0") Then
                cb39.IsChecked = False
            Else : cb39.IsChecked = True
            End If

            Dim KW As String = rsread.Fields("KreditwJN").Value.ToString
            If (KW = "0") Then
                cb41.IsChecked = False
            Else : cb41.IsChecked = True
            End If

            Dim ANAdm As String = rsread.Fields("ArtNoAendernJN").Value.ToString
            If (ANAdm = "0") Then
                cb19.IsChecked = False
            Else : cb19.IsChecked = True
            End If

            Dim CEJN As String = rsread.Fields("CrystalExportJN").Value.ToString
            If (CEJN = "0") Then
                cb21.IsChecked = False
            Else : cb21.IsChecked = True
            End If

            Dim ZVJN As String = rsread.Fields("ZVJN").Value.ToString
            If (ZVJN = "0") Then
                cb42.IsChecked = False
            Else : cb42.IsChecked = True
            End If

            Dim SNEJN As String = rsread.Fields("SeriennummernEditJN").Value.ToString
            If (SNEJN = "0") Then
                cb50.IsChecked = False
            Else : cb50.IsChecked = True
            End If

            Dim PZE As String = rsread.Fields("PersZeitErfAdmin").Value.ToString
            If (PZE = "0") Then
                cb44.IsChecked = False
            Else : cb44.IsChecked = True
            End If

            ' Recht1 goes to cb9 and Recht2 goes to cbvoll below. The Recht numbers and the box
            ' numbers follow no common order.
            Dim R1 As String = rsread.Fields("Recht1").Value.ToString
            If (R1 = "0") Then
                cb9.IsChecked = False
            Else : cb9.IsChecked = True
            End If

            Dim R2 As String = rsread.Fields("Recht2").Value.ToString
            If (R2 = "0") Then
                ' Checking cbvoll here runs cbvoll_Checked, which also checks cb1 and cbConfig and
                ' sets check to "2". Unchecking it runs no handler, so cb1 and cbConfig keep their
                ' state until Recht7 is applied.
                cbvoll.IsChecked = False
            Else : cbvoll.IsChecked = True
            End If

            Dim R3 As String = rsread.Fields("Recht3").Value.ToString
            If (R3 = "0") Then
                cb33.IsChecked = False
            Else : cb33.IsChecked = True
            End If

            Dim R4 As String = rsread.Fields("Recht4").Value.ToString
            If (R4 = "0") Then
                cb34.IsChecked = False
            Else : cb34.IsChecked = True
            End If

            Dim R5 As String = rsread.Fields("Recht5").Value.ToString
            If (R5 = "0") Then
                cb11.IsChecked = False
            Else : cb11.IsChecked = True
            End If

            Dim R6 As String = rsread.Fields("Recht6").Value.ToString
            If (R6 = "0") Then
                cb29.IsChecked = False
            Else : cb29.IsChecked = True
            End If

            ' cb1's Checked and Unchecked handlers also set cbConfig, cbvoll and check, but they
            ' run only when cb1's state actually changes. Because of that, this line can overrule
            ' the Recht2 value applied to cbvoll further up. Example: Recht2=-1, Recht7=0, all
            ' three boxes unchecked before loading. cbvoll_Checked first checks cb1; this line
            ' then unchecks it, and cb1_Unchecked clears cbvoll again. Moving this step before
            ' Recht2 changes what cbvoll shows.
            Dim R7 As String = rsread.Fields("Recht7").Value.ToString
            If (R7 = "0") Then
                ' Unchecking cb1 when it was checked runs cb1_Unchecked: check becomes "1", and
                ' cbConfig and cbvoll are cleared. When cb1 keeps its state, no handler runs here.
                ' check then keeps whatever value it had, from cbvoll_Checked above or from
                ' earlier, and Speichern writes that value to Recht7.
                cb1.IsChecked = False
            Else : cb1.IsChecked = True
            End If

            Dim R8 As String = rsread.Fields("Recht8").Value.ToString
            If (R8 = "0") Then
                cb30.IsChecked = False
            Else : cb30.IsChecked = True

            End If

            Dim R9 As String = rsread.Fields("Recht9").Value.ToString
            If (R9 = "0") Then
                cb3.IsChecked = False
            Else : cb3.IsChecked = True
            End If

            Dim R10 As String = rsread.Fields("Recht10").Value.ToString
            If (R10 = "0") Then
                cb32.IsChecked = False
            Else : cb32.IsChecked = True
            End If

            Dim R11 As String = rsread.Fields("Recht11").Value.ToString
            If (R11 = "0") Then
                ' cbAnw_d also takes part in the warning test of cmdUserGruppenzuordnen_Click,
                ' together with a chosen level.
                cbAnw_d.IsChecked = False
            Else : cbAnw_d.IsChecked = True
            End If

            Dim R12 As String = rsread.Fields("Recht12").Value.ToString
            If (R12 = "0") Then
                cb31.IsChecked = False
            Else : cb31.IsChecked = True
            End If

            Dim R13 As String = rsread.Fields("Recht13").Value.ToString
            If (R13 = "0") Then
                cb35.IsChecked = False
            Else : cb35.IsChecked = True
            End If

            Dim R16 As String = rsread.Fields("Recht16").Value.ToString
            If (R16 = "0") Then
                cb5.IsChecked = False
            Else : cb5.IsChecked = True
            End If

            Dim R17 As String = rsread.Fields("Recht17").Value.ToString
            If (R17 = "0") Then
                cb46.IsChecked = False
            Else : cb46.IsChecked = True
            End If

            Dim R18 As String = rsread.Fields("Recht18").Value.ToString
            If (R18 = "0") Then
                cb15.IsChecked = False
            Else : cb15.IsChecked = True
            End If

            Dim R20 As String = rsread.Fields("Recht20").Value.ToString
            If (R20 = "0") Then
                cb6.IsChecked = False
            Else : cb6.IsChecked = True
            End If

            Dim R21 As String = rsread.Fields("Recht21").Value.ToString
            If (R21 = "0") Then
                cb18.IsChecked = False
            Else : cb18.IsChecked = True
            End If

            Dim R22 As String = rsread.Fields("Recht22").Value.ToString
            If (R22 = "0") Then
                cb12.IsChecked = False
            Else : cb12.IsChecked = True
            End If

            Dim R23 As String = rsread.Fields("Recht23").Value.ToString
            If (R23 = "0") Then
                cb37.IsChecked = False
            Else : cb37.IsChecked = True
            End If

            Dim R24 As String = rsread.Fields("Recht24").Value.ToString
            If (R24 = "0") Then
                cb8.IsChecked = False
            Else : cb8.IsChecked = True
            End If

            Dim R25 As String = rsread.Fields("Recht25").Value.ToString
            If (R25 = "0") Then
                cb7.IsChecked = False
            Else : cb7.IsChecked = True
            End If

            Dim R26 As String = rsread.Fields("Recht26").Value.ToString
            If (R26 = "0") Then
                cb36.IsChecked = False
            Else : cb36.IsChecked = True
            End If

            Dim R30 As String = rsread.Fields("Recht30").Value.ToString
            If (R30 = "0") Then
                cb4.IsChecked = False
            Else : cb4.IsChecked = True
            End If

            Dim R31 As String = rsread.Fields("Recht31").Value.ToString
            If (R31 = "0") Then
                cb13.IsChecked = False
            Else : cb13.IsChecked = True
            End If

            Dim R32 As String = rsread.Fields("Recht32").Value.ToString
            If (R32 = "0") Then
                cb22.IsChecked = False
            Else : cb22.IsChecked = True
            End If

            Dim R34 As String = rsread.Fields("Recht34").Value.ToString
            If (R34 = "0") Then
                cb51.IsChecked = False
            Else : cb51.IsChecked = True
            End If

            Dim R35 As String = rsread.Fields("Recht35").Value.ToString
            If (R35 = "0") Then
                cb38.IsChecked = False
            Else : cb38.IsChecked = True
            End If

            Dim R36 As String = rsread.Fields("Recht36").Value.ToString
            If (R36 = "0") Then
                cb53.IsChecked = False
            Else : cb53.IsChecked = True
            End If

            Dim R37 As String = rsread.Fields("Recht37").Value.ToString
            If (R37 = "0") Then
                cb57.IsChecked = False
            Else : cb57.IsChecked = True
            End If

            Dim R38 As String = rsread.Fields("Recht38").Value.ToString
            If (R38 = "0") Then
                cb58.IsChecked = False
            Else : cb58.IsChecked = True
            End If

            Dim R39 As String = rsread.Fields("Recht39").Value.ToString
            If (R39 = "0") Then
                cb40.IsChecked = False
            Else : cb40.IsChecked = True
            End If

            Dim R41 As String = rsread.Fields("Recht41").Value.ToString
            If (R41 = "0") Then
                cb52.IsChecked = False
            Else : cb52.IsChecked = True
            End If


            Dim Mandanten As String = rsread.Fields("Mandanten").Value.ToString
            ' The text is shown as stored, and a NULL column shows as empty. Speichern writes the
            ' box back through SqlText.
            txtMandant.Text = Mandanten


            Dim BFI As String = rsread.Fields("BestellungenFreigebenJN").Value.ToString
            If (BFI = "0") Then
                cb47.IsChecked = False
            Else
                cb47.IsChecked = True
            End If


            Dim FEJN As String = rsread.Fields("FaxEingangJN").Value.ToString
            If (FEJN = "0") Then
                cb48.IsChecked = False
            Else
                cb48.IsChecked = True
            End If


            Dim FAJN As String = rsread.Fields("FaxAusgangJN").Value.ToString
            If (FAJN = "0") Then
                cb49.IsChecked = False
            Else
                cb49.IsChecked = True
            End If


            Dim NewJN As String = rsread.Fields("NewsJN").Value.ToString
            If (NewJN = "0") Then
                cb20.IsChecked = False
            Else
                cb20.IsChecked = True
            End If


            Dim AE As String = rsread.Fields("AdressenEditieren").Value.ToString
            If (AE = "0") Then
                cb10.IsChecked = False
            Else
                cb10.IsChecked = True
            End If


            Dim LM As String = rsread.Fields("LoeschenMoeglich").Value.ToString
            If (LM = "0") Then
                cb24.IsChecked = False
            Else
                cb24.IsChecked = True
            End If


            Dim AI As String = rsread.Fields("AnwenderInaktiv").Value.ToString
            If (AI = "0") Then
                cb23.IsChecked = False
            Else
                cb23.IsChecked = True
            End If


            ' Closed on the normal path; the Finally tests then find both objects closed and skip
            ' them.
            rsread.Close()
            conread.Close()

        Catch ex As Exception
            ' The form is filled one field at a time. After an error, the controls set before it
            ' show the new group and the rest still show the previous one.
            brinoFen.altatecClass.WriteErrLog(ex, "altatec.Berechtigungsmodul", "Lesen")
        Finally
            If (rsread.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then rsread.Close()
            If (conread.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then conread.Close()
        End Try

    End Sub

    REM Speichern

    Public Sub Speichern()


        REM Funktion speichert eventuell veränderte Werte in die Datenbank


        Dim rsread As New ADODB.Recordset
        Dim conread As New ADODB.Connection


        ' Writes every field of the form to the row of gewaehlteGruppe, one UPDATE per column.
        ' Reused for every statement below.
        Dim meinquery As String = ""

        REM Gruppenname für die SQL-Anweisungen maskieren
        Dim gewaehlteGruppe As String = SqlText(MainWindow.gewaehlteGruppe)


        ' Inside this method gewaehlteGruppe is the escaped local copy, not the shared field, so
        ' every WHERE below uses the escaped name. An exception ends the remaining updates and is
        ' only logged. An error text returned by SQLExecute is shown, and the next update still
        ' runs.
        Try


            ' A level is written only when an item of the list is selected. Text typed into the
            ' editable box without matching an item is not saved, and the column keeps its value.
            If cbBStufeS.SelectedItem IsNot Nothing Then
                ' The level is written as a quoted literal and is one of "1" to "9", since those
                ' strings are the only items. Lesen reads it back with ToString and sets it as
                ' Text.
                meinquery = "UPDATE s_gruppen_berechtigungen SET SSicherheitsstufe='" & cbBStufeS.SelectedItem.ToString & "' WHERE Gruppenname='" & gewaehlteGruppe & "' "
                ' A non-blank return of SQLExecute is treated as an error text and shown. A blank
                ' one counts as success.
                Dim SQLSS As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLSS.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLSS)
                End If
            End If


            ' Written after the S level. Each UPDATE runs on its own, so one level can be stored
            ' while the other fails.
            If cbBerStufe.SelectedItem IsNot Nothing Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET SicherheitsStufe='" & cbBerStufe.SelectedItem.ToString & "' WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLSt As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLSt.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLSt)
                End If
            End If


            ' A WPF TextBox gives an empty string, not Nothing, when blank. So this update runs on
            ' every save and writes an empty Mandanten for an empty box.
            If txtMandant.Text IsNot Nothing Then
                ' Unlike the levels, the free text of txtMandant goes through SqlText before it is
                ' put between the quotes.
                meinquery = "UPDATE s_gruppen_berechtigungen SET Mandanten='" & SqlText(txtMandant.Text) & "' WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLMAN As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLMAN.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLMAN)
                End If
            End If


            ' Every flag column below gets -1 when its box is checked and 0 otherwise; Lesen maps
            ' both back. Each UPDATE runs on its own. A failing one shows its message and the
            ' following ones still run, so a row can end up partly written.
            If cb2.IsChecked = True Then
                ' IsChecked is nullable. For an indeterminate box the comparison gives Nothing,
                ' the If takes the Else branch, and the column is written as 0.
                meinquery = "UPDATE s_gruppen_berechtigungen SET UrlaubAdmin=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLua As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLua.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLua)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET UrlaubAdmin=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLuba As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLuba.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLuba)
                End If
            End If


            ' Only columns tied to a control are written. Recht15, Recht27, Recht40, ASPBildJN,
            ' VerkaufmitarbeiterJN, AussendienstJN and KernzeitIgnorierenJN, which Lesen selects,
            ' appear in no UPDATE here and keep their stored values.
            If cb3.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht9=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr9 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr9.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr9)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht9=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr9ba As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr9ba.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr9ba)
                End If
            End If


            If cb4.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht30=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr30 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr30.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr30)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht30=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr30ba As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr30ba.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr30ba)
                End If
            End If


            If cb5.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht16=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr16 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr16.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr16)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht16=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr16ba As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr16ba.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr16ba)
                End If
            End If


            If cb6.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht20=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr20 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr20.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr20)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht20=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr20ba As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr20ba.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr20ba)
                End If
            End If


            If cb7.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht25=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr25 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr25.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr25)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht25=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr25ba As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr25ba.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr25ba)
                End If
            End If


            If cb8.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht24=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr24 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr24.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr24)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht24=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr24ba As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr24ba.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr24ba)
                End If
            End If


            ' cb9 is written to Recht1, the same pairing Lesen uses. The numbered Recht columns
            ' are not written in their own order.
            If cb9.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht1=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr1 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr1.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr1)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht1=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr1ba As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr1ba.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr1ba)
                End If
            End If


            If cb10.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET AdressenEditieren=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLAE As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLAE.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLAE)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET AdressenEditieren=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLAEb As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLAEb.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLAEb)
                End If
            End If


            If cb11.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht5=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr5 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr5.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr5)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht5=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr5b As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr5b.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr5b)
                End If
            End If


            If cb12.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht22=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr22 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr22.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr22)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht22=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr22ba As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr22ba.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr22ba)
                End If
            End If


            If cb13.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht31=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr31 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr31.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr31)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht31=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr31ba As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr31ba.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr31ba)
                End If
            End If


            If cb14.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET NurVtrAdressenJN=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLRNVAJN As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLRNVAJN.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLRNVAJN)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET NurVtrAdressenJN=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLRNVAJNa As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLRNVAJNa.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLRNVAJNa)
                End If
            End If


            If cb15.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht18=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr18 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr18.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr18)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht18=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr18a As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr18a.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr18a)
                End If
            End If


            If cb16.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET NurVtrAuftragJN=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLRNVAudJN As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLRNVAudJN.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLRNVAudJN).ToString
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET NurVtrAuftragJN=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLRNVAudJNa As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLRNVAudJNa.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLRNVAudJNa)
                End If
            End If


            If cb17.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET ArtikelstammReadOnly=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLASRO As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLASRO.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLASRO)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET ArtikelstammReadOnly=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLASROa As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLASROa.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLASROa)
                End If
            End If


            If cb18.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht21=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr21 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr21.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr21)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht21=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr21ba As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr21ba.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr21ba)
                End If
            End If


            If cb19.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET ArtNoAendernJN=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLARAJN As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLARAJN.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLARAJN)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET ArtNoAendernJN=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLARAJNa As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLARAJNa.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLARAJNa)
                End If
            End If


            If cb20.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET NewsJN=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLNjN As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLNjN.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLNjN)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET NewsJN=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLNjNa As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLNjNa.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLNjNa)
                End If
            End If


            If cb21.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET CrystalExportJN=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLCEJN As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLCEJN.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLCEJN)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET CrystalExportJN=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLCEJNa As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLCEJNa.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLCEJNa)
                End If
            End If


            If cb22.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht32=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr32 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr32.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr32)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht32=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr32ba As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr32ba.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr32ba)
                End If
            End If


            If cb23.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET AnwenderInaktiv=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLAI As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLAI.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLAI)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET AnwenderInaktiv=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLAIa As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLAIa.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLAIa)
                End If
            End If


            If cb24.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET LoeschenMoeglich=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLlm As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLlm.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLlm)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET LoeschenMoeglich=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLlma As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLlma.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLlma)
                End If
            End If


            If cb25.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET LoeschenMoeglichAdr=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLlma As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLlma.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLlma)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET LoeschenMoeglichAdr=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLlmaa As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLlmaa.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLlmaa)
                End If
            End If


            If cb26.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET LoeschenMoeglichASP=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLrlma As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLrlma.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLrlma)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET LoeschenMoeglichASP=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLrlmaa As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLrlmaa.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLrlmaa)
                End If
            End If


            If cb27.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET AuftragEditJN=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLafER As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLafER.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLafER)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET AuftragEditJN=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLafERa As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLafERa.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLafERa)
                End If
            End If


            If cb28.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET AuftragViewJN=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLav As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLav.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLav)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET AuftragViewJN=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLava As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLava.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLava)
                End If
            End If


            If cb29.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht6=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr6 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr6.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr6)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht6=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr6a As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr6a.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr6a)
                End If
            End If


            If cb30.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht8=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr8 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr8.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr8)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht8=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr8a As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr8a.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr8a)
                End If
            End If


            If cb31.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht12=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr12 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr12.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr12)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht12=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr12a As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr12a.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr12a)
                End If
            End If


            If cb32.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht10=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr10 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr10.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr10)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht10=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr10a As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr10a.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr10a)
                End If
            End If


            If cb33.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht3=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr3 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr3.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr3)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht3=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr3a As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr3a.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr3a)
                End If
            End If


            If cb34.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht4=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr4 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr4.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr4)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht4=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr4a As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr4a.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr4a)
                End If
            End If


            If cb35.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht13=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr13 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr13.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr13)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht13=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr13a As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr13a.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr13a)
                End If
            End If


            If cb36.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht26=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr26 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr26.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr26)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht26=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr26a As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr26a.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr26a)
                End If
            End If


            If cb37.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht23=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr23 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr23.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr23)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht23=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr23ba As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr23ba.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr23ba)
                End If
            End If


            If cb38.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht35=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr35 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr35.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr35)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht35=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr35ba As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr35ba.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr35ba)
                End If
            End If


            If cb39.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET NurVtrAngebotJN=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLNVAngeJN As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLNVAngeJN.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLNVAngeJN)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET NurVtrAngebotJN=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLNVAngeJNa As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLNVAngeJNa.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLNVAngeJNa)
                End If
            End If


            If cb40.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht39=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr39 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr39.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr39)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht39=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr39a As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr39a.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr39a)
                End If
            End If


            If cb41.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET KreditwJN=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLkwJN As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLkwJN.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLkwJN)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET KreditwJN=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLkwJNa As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLkwJNa.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLkwJNa)
                End If
            End If


            If cb42.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET ZVJN=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLZvJN As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLZvJN.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLZvJN)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET ZVJN=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLZvJNa As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLZvJNa.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLZvJNa)
                End If
            End If


            If cb44.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET PersZeitErfAdmin=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLpzea As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLpzea.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLpzea)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET PersZeitErfAdmin=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLpzeaa As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLpzeaa.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLpzeaa)
                End If
            End If


            If cb46.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht17=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLR17 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLR17.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLR17)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht17=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLR17a As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLR17a.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLR17a)
                End If
            End If


            If cb47.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET BestellungenFreigebenJN=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLbfJN As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLbfJN.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLbfJN)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET BestellungenFreigebenJN=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLbfJNa As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLbfJNa.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLbfJNa)
                End If
            End If


            If cb48.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET FaxEingangJN=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLfeJN As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLfeJN.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLfeJN)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET FaxEingangJN=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLfeJNa As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLfeJNa.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLfeJNa)
                End If
            End If


            If cb49.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET FaxAusgangJN=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLfaJN As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLfaJN.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLfaJN)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET FaxAusgangJN=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLfaJNa As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLfaJNa.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLfaJNa)
                End If
            End If


            If cb50.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET SeriennummernEditJN=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLSNEJN As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLSNEJN.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLSNEJN)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET SeriennummernEditJN=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLSNEJNa As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLSNEJNa.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLSNEJNa)
                End If
            End If


            If cb51.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht34=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr34 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr34.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr34)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht34=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr34a As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr34a.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr34a)
                End If
            End If


            If cb52.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht41=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLR41 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLR41.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLR41)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht41 =0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLR41a As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLR41a.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLR41a)
                End If
            End If


            If cb53.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht36=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr36 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr36.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr36)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht36=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr36a As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr36a.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr36a)
                End If
            End If


            If cb57.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht37=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr37 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr37.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr37)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht37=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr37a As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr37a.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr37a)
                End If
            End If


            If cb58.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht38=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr38 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr38.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr38)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht38=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr38a As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr38a.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr38a)
                End If
            End If


            ' cbAnw_d is written to Recht11 like any other box. It is also counted in the warning
            ' of cmdUserGruppenzuordnen_Click.
            If cbAnw_d.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht11=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr11 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr11.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr11)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht11=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr11a As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr11a.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr11a)
                End If
            End If


            ' cbvoll is stored as Recht2. cbConfig has no column of its own: it is kept only
            ' through Recht7 (via check) and shows again on load because cb1's handlers check it.
            If cbvoll.IsChecked = True Then
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht2=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr2 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr2.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr2)
                End If
            Else
                meinquery = "UPDATE s_gruppen_berechtigungen SET Recht2=0 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                Dim SQLr2l As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                If SQLr2l.Trim <> "" Then
                    MessageBox.Show("Fehler:" & SQLr2l)
                End If
            End If


            ' Recht7 is saved from check, not from cb1 directly. "1" writes 0, "2" writes -1, and
            ' any other value (no handler of cb1, cbConfig or cbvoll has run yet) leaves the
            ' column as stored.
            Select Case check

                ' Reached when the last of these handlers to run unchecked cb1 or cbConfig,
                ' whether the user, Lesen or Zurücksetzen caused it.
                Case "1"
                    meinquery = "UPDATE s_gruppen_berechtigungen SET Recht7=0 WHERE Gruppenname='" & gewaehlteGruppe & "';"
                    Dim SQLr7 As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                    If SQLr7.Trim <> "" Then
                        MessageBox.Show("Fehler:" & SQLr7)
                    End If

                ' Reached when cb1, cbConfig or cbvoll was last checked, by the user or by Lesen.
                ' Example: starting from unchecked boxes, Lesen with Recht2=-1 and Recht7=-1
                ' leaves check at "2". Saving without touching the boxes then writes Recht7=-1
                ' again.
                Case "2"
                    meinquery = "UPDATE s_gruppen_berechtigungen SET Recht7=-1 WHERE Gruppenname='" & gewaehlteGruppe & "' "
                    Dim SQLr7a As String = brinoFen.altatecClass.SQLExecute(meinquery, "", False)
                    If SQLr7a.Trim <> "" Then
                        MessageBox.Show("Fehler:" & SQLr7a)
                    End If
            End Select


        Catch ex As Exception
            ' The log names this method. Updates that ran before the error stay in the database.
            brinoFen.altatecClass.WriteErrLog(ex, "altatec.Berechtigungsmodul", "Speichern")
        End Try

    End Sub

    REM Zurücksetzen

    Public Sub Zurücksetzen()


        REM CheckBoxen zurücksetzen

        cb1.IsChecked = False
        ' Clearing cb1 above already runs cb1_Unchecked if it was checked. That sets check to "1",
        ' so a save right after a reset writes Recht7=0. It also clears cbConfig and cbvoll before
        ' their own lines below.
        cb2.IsChecked = False
        ' Of the boxes cleared here, only cb1, cbConfig and cbvoll have Checked or Unchecked
        ' handlers in this class; the others just change state.
        cb3.IsChecked = False
        cb4.IsChecked = False
        cb5.IsChecked = False
        cb6.IsChecked = False
        cb7.IsChecked = False
        cb8.IsChecked = False
        cb9.IsChecked = False
        cb10.IsChecked = False
        cb11.IsChecked = False
        cb12.IsChecked = False
        cb13.IsChecked = False
        cb14.IsChecked = False
        cb15.IsChecked = False
        cb16.IsChecked = False
        cb17.IsChecked = False
        cb18.IsChecked = False
        cb19.IsChecked = False
        cb20.IsChecked = False
        cb21.IsChecked = False
        cb22.IsChecked = False
        cb23.IsChecked = False
        cb24.IsChecked = False
        cb25.IsChecked = False
        cb26.IsChecked = False
        cb27.IsChecked = False
        cb28.IsChecked = False
        cb29.IsChecked = False
        cb30.IsChecked = False
        cb31.IsChecked = False
        cb32.IsChecked = False
        cb33.IsChecked = False
        cb34.IsChecked = False
        cb35.IsChecked = False
        cb36.IsChecked = False
        cb37.IsChecked = False
        cb38.IsChecked = False
        cb39.IsChecked = False
        cb40.IsChecked = False
        cb41.IsChecked = False
        cb42.IsChecked = False
        cb44.IsChecked = False
        cb46.IsChecked = False
        cb47.IsChecked = False
        cb48.IsChecked = False
        cb49.IsChecked = False
        cb50.IsChecked = False
        cb51.IsChecked = False
        cb52.IsChecked = False
        cb53.IsChecked = False
        cb57.IsChecked = False
        cb58.IsChecked = False
        ' Already cleared through cb1_Unchecked if cb1 was checked. If it still changes here, no
        ' handler runs, since cbvoll has none for unchecking.
        cbvoll.IsChecked = False
        ' If cbConfig is still checked at this point, cbConfig_Unchecked runs and sets check to
        ' "1" as well.
        cbConfig.IsChecked = False
        cbAnw_d.IsChecked = False

        REM Zurücksetzen ComboBoxen

        cbBerStufe.Text = ""
        ' The group selection and txtMandant are not reset.
        cbBStufeS.Text = ""


    End Sub

    REM Text für eine SQL-Zeichenkette maskieren

    Private Shared Function SqlText(ByVal wert As String) As String
        ' Nothing becomes an empty string, so callers always get text to put into the literal.
        If wert Is Nothing Then
            Return ""
        End If
        ' MySQL treats a backslash as an escape character inside quoted strings by default, so
        ' backslashes are doubled. Single quotes are doubled so they stay inside the literal.
        ' Example: a'b\c becomes a''b\\c.
        Return wert.Replace("\", "\\").Replace("'", "''")
    End Function


End Class
