' Searches calendar appointments in a database through ADO recordsets and shows the matches in a
' grid. The user can filter by user, category, date range, remark, subject and customer number. On
' load, the user and category combos are filled, and the user list is trimmed by group
' permissions. Each search builds one SQL string from the controls, runs it, and copies the
' recordset into a DataTable for the grid. The initial load and every search append an eight-value
' snapshot of query and filter state to a shared list, which the undo button reads to rerun the
' previous search. Database failures inside the handlers are caught and written to the error log
' instead of being shown.
Imports System.Windows
Imports System.Windows.Input
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Schedule
Imports System.Data
Imports System.Data.OleDb
Imports brinoFen
Imports ADODB
Imports System.Text.RegularExpressions


''' <summary>
''' Code-behind for the search window; its fields carry state from one event handler to the next, so
''' most of them only hold meaningful values after the Loaded handler has run.
''' </summary>
Public Class Kalendersuche
    ''' <summary>
    ''' query is rebuilt by every method that reads the database; i is raised by one with each
    ''' recorded snapshot and read by undo; the s-prefixed strings hold the current snapshot values
    ''' in the order they are stored in sList.
    ''' </summary>
    Dim query As String = "", i As Integer = 0, search As String = "", squery As String = "", sname As String = "", sVon As String = "", sBis As String = ""
    Dim skategorie As String = "", sbemerkung As String = "", semisnummer As String = "", sbetreff As String = ""
    ''' <summary>
    ''' Flat history of search snapshots, eight entries per run in the order query, user, from, to,
    ''' category, remark, number, subject; entry k of run n sits at index 8 * n + k, both counted
    ''' from zero.
    ''' </summary>
    Dim sList As List(Of String) = New List(Of String)

    ''' <summary>
    ''' Every username in s_user, filled once by ComboDaten and never trimmed afterwards.
    ''' </summary>
    Dim sAlleAnwender As New List(Of String)
    ''' <summary>
    ''' Users offered in the user combo: active ones with Recht30 = -1, minus those that Anwender
    ''' removes by group permission.
    ''' </summary>
    Dim sAnzeigeAnwender As New List(Of String)
    ''' <summary>
    ''' Users in sAlleAnwender but not in sAnzeigeAnwender, recomputed for each all-users search and
    ''' used there to exclude their appointments.
    ''' </summary>
    Dim sDiffList As New List(Of String)


    ''' <summary>
    ''' Hides the result controls until a search runs, fills the combos, then records the initial
    ''' filter state as the first snapshot, so that undo has a state to return to.
    ''' </summary>
    Private Sub Hauptfenster_Loaded(sender As Object, e As RoutedEventArgs) Handles Hauptfenster.Loaded

        labelinfo.Visibility = Visibility.Hidden
        cmdundo.Visibility = Visibility.Hidden
        picture.Visibility = Visibility.Hidden
        label.Visibility = Visibility.Hidden
        lbCount.Visibility = Visibility.Hidden

        ' Must run before the query below because it fills and preselects both combos; if the user
        ' selection ends up empty, ToString throws, the catch logs it, and no snapshot is
        ' recorded.
        ComboDaten()

        'Variablenbelegung
        Dim rs As New ADODB.Recordset
        Dim cn As New ADODB.Connection

        Try
            Dim dt As New DataTable

            query = "SELECT terminplanergruppen.Kategorie, terminplaner.Betreff, terminplaner.Anwender, "
            query &= "terminplaner.Bemerkung, terminplaner.ALTATECNummer, terminplaner.DatumUhrzeitBis, terminplaner.Bis,  terminplaner.Datumbis, terminplaner.Datumvon, terminplaner.Von, "
            query &= "terminplaner.DatumUhrzeitVon, terminplaner.Privat From terminplaner INNER Join terminplanergruppen On terminplaner.Kategorie = terminplanergruppen.Nummer "
            ' Same condition as the own-user branch in Suchen: the selected user's appointments,
            ' private ones included, newest first.
            query &= "Where terminplaner.Anwender = '" & SqlText(comboAnwender.SelectedItem.ToString) & "' "
            query &= "ORDER BY terminplaner.DatumUhrzeitVon DESC "

            cn.Open(altatecClass.mySQL_ConnString)
            rs.CursorLocation = CursorLocationEnum.adUseClient
            rs.Open(query, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

            squery = query
            sname = comboAnwender.SelectedItem.ToString
            sVon = Von.DateTimeText
            sBis = Bis.DateTimeText
            skategorie = comboKategorien.SelectedItem.ToString
            sbemerkung = txtBemerkung.Text
            semisnummer = txtAltatecNummer.Text
            sbetreff = txtBetreff.Text
            ' The layout must match Suchen and cmdundo_Click: eight values per run, in exactly
            ' this order.
            sList.AddRange({squery, sname, sVon, sBis, skategorie, sbemerkung, semisnummer, sbetreff})
            ' After this, i = 1 signals to undo that only the initial snapshot exists.
            i = i + 1


            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "altatec.Kalendersuche", "Hauptfenster_Loaded")
        End Try
        txtkTe.Visibility = Visibility.Hidden

    End Sub

    Private Sub cmdBeenden_Click(sender As Object, e As RoutedEventArgs) Handles cmdBeenden.Click

        Beenden()
        Exit Sub

    End Sub

    Private Sub cmdSuchen_Click(sender As Object, e As RoutedEventArgs) Handles cmdSuchen.Click
        Suchen()
        cmdundo.IsEnabled = True

    End Sub


    ''' <summary>
    ''' Restores the search before the latest one: it takes the previous snapshot from sList, reruns
    ''' its stored query, and writes its filter values back into the controls. Entries are not
    ''' removed and i is not lowered, so pressing it again restores the same snapshot.
    ''' </summary>
    Private Sub cmdundo_Click(sender As Object, e As RoutedEventArgs) Handles cmdundo.Click

        Dim rs As New ADODB.Recordset
        Dim cn As New ADODB.Connection

        Try
            'Datatable
            Dim dt As New DataTable

            ' backstep is 0 when only one snapshot has been recorded, in which case there is no
            ' earlier state and the method returns.
            Dim backstep As Integer = (i) - 1

            ' sList is indexed before the backstep check, so an empty history throws here and the
            ' exception is logged by the catch.
            query = sList(sList.Count - 2)

            If backstep = 0 Then
                Exit Sub

            Else
                ' backcount is the start index of the latest snapshot, so indices backcount - 8 to
                ' backcount - 1 hold the one before it. Example: after the load plus one search,
                ' sList has 16 entries, backcount = 8, and indices 0 to 7 (the load snapshot) are
                ' restored.
                Dim backcount As Integer = sList.Count - 8
                Dim feldNummer As Integer = 1

                ' The loop runs once per list entry only to advance feldNummer; only the values 1
                ' to 8 select a case, so every later pass does nothing.
                For Each item In sList
                    Select Case feldNummer
                        Case 1
                            squery = sList(backcount - 8)
                        Case 2
                            sname = sList(backcount - 7)
                        Case 3
                            sVon = sList(backcount - 6)
                        Case 4
                            sBis = sList(backcount - 5)
                        Case 5
                            skategorie = sList(backcount - 4)
                        Case 6
                            sbemerkung = sList(backcount - 3)
                        Case 7
                            semisnummer = sList(backcount - 2)
                        Case 8
                            sbetreff = sList(backcount - 1)
                    End Select
                    feldNummer = feldNummer + 1
                Next

            End If


            cn.Open(altatecClass.mySQL_ConnString)
            rs.CursorLocation = CursorLocationEnum.adUseClient
            ' The stored SQL text is run as it was built, so the grid shows current data under the
            ' earlier filters.
            rs.Open(squery, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

            Using adap = New OleDbDataAdapter()
                RecordsetInTabelle(rs, dt)
                ' Writes the snapshot's filter values back into the controls, so a following
                ' search starts from the restored state.
                comboAnwender.SelectedItem = sname
                Von.DateTimeText = sVon
                Bis.DateTimeText = sBis
                comboKategorien.SelectedItem = skategorie
                txtBemerkung.Text = sbemerkung
                txtAltatecNummer.Text = semisnummer
                txtBetreff.Text = sbetreff
                DataGrid.ItemsSource = dt.DefaultView
                lbCount.Content = dt.Rows.Count
            End Using

            ' The grid count is read after binding, so the empty hint matches what is actually
            ' displayed.
            If DataGrid.Items.Count = 0 Then
                txtkTe.Text = "Keine Termine enthalten"
                txtkTe.Visibility = Visibility.Visible
            Else
                txtkTe.Visibility = Visibility.Hidden
            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "altatec.Kalendersuche", "cmdundo")
        End Try
    End Sub

    ''' <summary>
    ''' Hides the result controls again and resets all filters to their defaults through löschen.
    ''' </summary>
    Private Sub cmdclear_Click(sender As Object, e As RoutedEventArgs) Handles cmdclear.Click

        'Variablenbelegung
        cmdundo.Visibility = Visibility.Hidden
        picture.Visibility = Visibility.Hidden
        label.Visibility = Visibility.Hidden
        lbCount.Visibility = Visibility.Hidden
        löschen()

    End Sub

    ''' <summary>
    ''' Clears the form, opens the address search as a modal dialog owned by the main window, and
    ''' copies the chosen customer number into the number filter. A number of 0 or less leaves the
    ''' filter empty, because löschen has already cleared it.
    ''' </summary>
    Private Sub cmdKundensuche_Click(sender As Object, e As RoutedEventArgs) Handles cmdKundensuche.Click

        'Variablenbelegung
        Dim AdrSuche As brinoFen.AdressSuchMaske

        löschen()

        AdrSuche = New brinoFen.AdressSuchMaske(0, "", "", "", "")

        AdrSuche.ShowInTaskbar = False
        AdrSuche.Owner = Application.Current.MainWindow
        AdrSuche.ShowDialog()

        If AdrSuche.ALTATECNummer > 0 Then
            Dim auftragsnummer As String = AdrSuche.ALTATECNummer.ToString
            ' For the matching customization key, AuftragsNotizen is called with the chosen number
            ' before the filter is set; every other key skips this step.
            Select Case altatecClass.gAnpassungsnummer

                Case "DRAVOVIK"
                    altatecClass.AuftragsNotizen(auftragsnummer, "Hinweise")
            End Select
            txtAltatecNummer.Text = AdrSuche.ALTATECNummer
        End If

    End Sub

    'Zahleneingabe
    Private Sub PreviewTextInputX(sender As Object, e As System.Windows.Input.TextCompositionEventArgs)
        ' Any run of non-digits in the typed text marks the event as handled, which blocks the
        ' input; for example "7" passes, while "a" or "7a" is rejected.
        Dim r As New Regex("[^0-9]+")
        e.Handled = r.IsMatch(e.Text)

    End Sub
    ''' <summary>
    ''' Fills both combos in a fixed order: all users, then displayable users, then Anwender removes
    ''' blocked users, then categories. The same connection and recordset objects are reused, so
    ''' each block closes them before the next one opens them; a failing block is logged and the
    ''' method continues.
    ''' </summary>
    Sub ComboDaten()

        'ComboDaten initialisieren
        Dim rs As New ADODB.Recordset
        Dim cn As New ADODB.Connection

        ' The placeholder is added first so it is the top item; Suchen treats this exact text as
        ' "no user filter".
        comboAnwender.Items.Add("Alle Anwender")

        Try
            query = "SELECT DISTINCT Username FROM s_user"

            cn.Open(altatecClass.mySQL_ConnString)
            rs.CursorLocation = CursorLocationEnum.adUseClient
            rs.Open(query, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

            Do While rs.EOF = False
                ' These names are later compared against sAnzeigeAnwender to build sDiffList in
                ' Suchen.
                sAlleAnwender.Add(rs.Fields("Username").Value.ToString)
                rs.MoveNext()
            Loop

            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "altatec.Kalendersuche", "ComboDaten-Anwender")
        End Try

        Try
            ' Only active users (AnwenderInaktiv = 0) with Recht30 = -1 are offered for selection.
            query = "SELECT DISTINCT Username FROM s_user WHERE AnwenderInaktiv=0 And Recht30=-1 "

            cn.Open(altatecClass.mySQL_ConnString)
            rs.CursorLocation = CursorLocationEnum.adUseClient
            rs.Open(query, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

            Do While rs.EOF = False
                sAnzeigeAnwender.Add(rs.Fields("Username").Value.ToString)
                rs.MoveNext()
            Loop

            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "altatec.Kalendersuche", "ComboDaten-Rechte")
        End Try

        sAnzeigeAnwender.ForEach(Sub(a) comboAnwender.Items.Add(a))
        ' Preselects the logged-in user; Anwender filters by this selection, so it must be set
        ' before that call.
        comboAnwender.SelectedItem = altatecClass.Username
        Anwender()

        ' Placeholder meaning "no category filter"; Suchen compares against this exact text.
        comboKategorien.Items.Add("Alle Kategorien")

        Try
            cn.Open(altatecClass.mySQL_ConnString)
            query = "Select Kategorie FROM terminplanergruppen "

            rs.CursorLocation = CursorLocationEnum.adUseClient
            rs.Open(query, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

            Do While rs.EOF = False
                comboKategorien.Items.Add(rs.Fields("Kategorie").Value.ToString)
                rs.MoveNext()
            Loop

            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "altatec.Kalendersuche", "ComboDaten-Kategorie")
        End Try

        comboKategorien.SelectedItem = "Alle Kategorien"

    End Sub

    ''' <summary>
    ''' Builds one SELECT from the current controls, runs it, records a snapshot and binds the
    ''' result. Every user branch opens the WHERE clause, so all later filters can simply append
    ''' "And ...".
    ''' </summary>
    Sub Suchen()
        cmdundo.Visibility = Visibility.Visible
        picture.Visibility = Visibility.Visible
        label.Visibility = Visibility.Visible
        lbCount.Visibility = Visibility.Visible

        cmdundo.IsEnabled = True

        'DataGrid Zurücksetzen
        Me.DataGrid.ItemsSource = Nothing

        Dim vAnwender As String = ""
        Dim vkategorien As String = ""

        'Variablenbelegung
        Dim rs As New ADODB.Recordset
        Dim cn As New ADODB.Connection
        Dim rst As New ADODB.Recordset
        Dim cnt As New ADODB.Connection

        Try
            'Datatable
            Dim dt As New DataTable

            'Sucheingabe
            If comboAnwender.SelectedItem.ToString = "Alle Anwender" Then
                labelinfo.Visibility = Visibility.Visible
            Else
                labelinfo.Visibility = Visibility.Hidden
            End If

            query = "SELECT terminplanergruppen.Kategorie, terminplaner.Betreff, terminplaner.Anwender, "
            query &= "terminplaner.Bemerkung, terminplaner.ALTATECNummer, terminplaner.DatumUhrzeitBis, terminplaner.Bis, terminplaner.Datumbis, terminplaner.Datumvon,  terminplaner.Von, "
            query &= "terminplaner.DatumUhrzeitVon, terminplaner.Privat From terminplaner INNER Join terminplanergruppen On terminplaner.Kategorie = terminplanergruppen.Nummer "
            ' Own user: all of their appointments, private ones included.
            If comboAnwender.SelectedItem.ToString = altatecClass.Username Then
                query &= "WHERE "
                query &= "terminplaner.Anwender = '" & SqlText(comboAnwender.SelectedItem.ToString) & "' "
            ElseIf comboAnwender.SelectedItem.ToString = "Alle Anwender" Then
                ' Users that exist but are not offered (inactive, lacking Recht30, or removed by
                ' Anwender) are excluded, so "all users" means all offered users.
                sDiffList = sAlleAnwender.Except(sAnzeigeAnwender).ToList

                If sDiffList.Count > 0 Then
                    query &= "WHERE "
                    For i = 0 To sDiffList.Count - 1
                        If i <> 0 Then query &= " And "
                        query &= " Not terminplaner.Anwender ='" & SqlText(sDiffList(i).ToString) & "' "
                    Next i
                    ' The private filter is appended with a trailing "AND ", and then those 4
                    ' characters are cut off. Example with excluded users x and y: "WHERE  Not
                    ' terminplaner.Anwender ='x'  And  Not terminplaner.Anwender ='y' AND NOT
                    ' terminplaner.Privat Like '-1' ".
                    query &= "AND NOT terminplaner.Privat Like '-1' AND "
                    query = query.Substring(0, query.Length - 4)
                Else
                    ' With no excluded users, only private appointments are hidden.
                    query &= "WHERE "
                    query &= "NOT terminplaner.Privat Like '-1' "
                End If
            ElseIf comboAnwender.SelectedItem.ToString <> altatecClass.Username And comboAnwender.SelectedItem.ToString <> "Alle Anwender" Then
                ' Another single user: their appointments without the private ones.
                query &= "WHERE "
                query &= "NOT terminplaner.Privat Like '-1' "
                query &= "AND terminplaner.Anwender = '" & SqlText(comboAnwender.SelectedItem.ToString) & "' "
            End If
            ' The placeholder adds no condition; any real category is matched by name through the
            ' join.
            If comboKategorien.SelectedItem.ToString = "Alle Kategorien" Then
            Else
                query &= "And terminplanergruppen.Kategorie = '" & SqlText(comboKategorien.SelectedItem.ToString) & "' "
            End If
            ' The customer number must match exactly, while the remark and subject below are
            ' substring matches.
            If txtAltatecNummer.Text <> "" Then
                query &= " And terminplaner.ALTATECNummer = '" & SqlText(txtAltatecNummer.Text) & "' "
            End If
            ' SqlText does not escape % or _, so those characters in the typed text act as LIKE
            ' wildcards.
            If txtBemerkung.Text <> "" Then
                query &= "And terminplaner.Bemerkung like '%" & SqlText(txtBemerkung.Text) & "%' "
            End If
            If txtBetreff.Text <> "" Then
                query &= "And terminplaner.Betreff like '%" & SqlText(txtBetreff.Text) & "%' "
            End If

            'Variablenbelegung
            Dim DateVon As DateTime = Nothing, strVon = "", DateBis As DateTime = Nothing, strBis = ""
            Dim state As Integer

            'Datum Von und Bis
            If Von.DateTimeText <> "" And Bis.DateTimeText <> "" Then
                state = 1
            End If
            If Von.DateTimeText <> "" And Bis.DateTimeText = "" Then
                state = 2
            End If
            If Bis.DateTimeText <> "" And Von.DateTimeText = "" Then
                state = 3
            End If

            Select Case state
                Case 1
                    If Von.DateTimeText <> "" And Bis.DateTimeText <> "" Then
                        'Datum
                        DateVon = Von.SelectedValue.Value
                        ' The yyyy-MM-dd HH:mm form gives a string literal at minute precision
                        ' whose text order matches chronological order; seconds are dropped.
                        strVon = DateVon.ToString("yyyy-MM-dd HH:mm")
                        DateBis = Bis.SelectedValue.Value
                        strBis = DateBis.ToString("yyyy-MM-dd HH:mm")

                        ' The whole appointment must lie inside the range: it starts at or after
                        ' "from" and ends at or before "to".
                        query &= "AND DatumUhrzeitVon >= '" & strVon & "' AND DatumUhrzeitBis <= '" & strBis & "' "

                        If comboKategorien.SelectedItem.ToString = "Alle Kategorien" Then
                        Else
                            query &= "And terminplanergruppen.Kategorie = '" & SqlText(comboKategorien.SelectedItem.ToString) & "' "
                        End If
                        If txtAltatecNummer.Text <> "" Then
                            query &= " And terminplaner.ALTATECNummer = '" & SqlText(txtAltatecNummer.Text) & "' "
                        End If
                        If txtBemerkung.Text <> "" Then
                            query &= "And terminplaner.Bemerkung like '%" & SqlText(txtBemerkung.Text) & "%' "
                        End If
                        If txtBetreff.Text <> "" Then
                            query &= "And terminplaner.Betreff like '%" & SqlText(txtBetreff.Text) & "%' "
                        End If
                    End If
                Case 2
                    If Von.DateTimeText <> "" Then
                        DateVon = Von.SelectedValue.Value
                        strVon = DateVon.ToString("yyyy-MM-dd HH:mm")

                        ' Only a lower bound on the start time.
                        query &= "And DatumUhrzeitVon >= '" & strVon & "' "
                        If comboKategorien.SelectedItem.ToString = "Alle Kategorien" Then
                        Else
                            query &= "And terminplanergruppen.Kategorie = '" & SqlText(comboKategorien.SelectedItem.ToString) & "' "
                        End If
                        If txtAltatecNummer.Text <> "" Then
                            query &= " And terminplaner.ALTATECNummer = '" & SqlText(txtAltatecNummer.Text) & "' "
                        End If
                        If txtBemerkung.Text <> "" Then
                            query &= "And terminplaner.Bemerkung like '%" & SqlText(txtBemerkung.Text) & "%' "
                        End If
                        If txtBetreff.Text <> "" Then
                            query &= "And terminplaner.Betreff like '%" & SqlText(txtBetreff.Text) & "%' "
                        End If
                    End If
                Case 3
                    If Bis.DateTimeText <> "" Then
                        DateBis = Bis.SelectedValue.Value
                        strBis = DateBis.ToString("yyyy-MM-dd HH:mm")
                        ' Only an upper bound on the end time.
                        query &= "And DatumUhrzeitBis <= '" & strBis & "' "
                        If comboKategorien.SelectedItem.ToString = "Alle Kategorien" Then
                        Else
                            query &= " And terminplanergruppen.Kategorie='" & SqlText(comboKategorien.SelectedItem.ToString) & "' "
                        End If
                        If txtAltatecNummer.Text <> "" Then
                            query &= " And terminplaner.ALTATECNummer = '" & SqlText(txtAltatecNummer.Text) & "' "
                        End If
                        If txtBemerkung.Text <> "" Then
                            query &= "And terminplaner.Bemerkung like '%" & SqlText(txtBemerkung.Text) & "%' "
                        End If
                        If txtBetreff.Text <> "" Then
                            query &= "And terminplaner.Betreff like '%" & SqlText(txtBetreff.Text) & "%' "
                        End If
                    End If
            End Select


            ' Newest appointments first, the same order as the initial load.
            query &= "ORDER BY terminplaner.DatumUhrzeitVon DESC "

            cn.Open(altatecClass.mySQL_ConnString)
            rs.CursorLocation = CursorLocationEnum.adUseClient
            rs.Open(query, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

            ' The snapshot is recorded only after the recordset opened, so a query that throws is
            ' not added to the history; the layout must match Hauptfenster_Loaded and
            ' cmdundo_Click.
            squery = query
            sname = comboAnwender.SelectedItem.ToString
            sVon = Von.DateTimeText
            sBis = Bis.DateTimeText
            skategorie = comboKategorien.SelectedItem.ToString
            sbemerkung = txtBemerkung.Text
            semisnummer = txtAltatecNummer.Text
            sbetreff = txtBetreff.Text
            sList.AddRange({squery, sname, sVon, sBis, skategorie, sbemerkung, semisnummer, sbetreff})
            i = i + 1

            Using adap = New OleDbDataAdapter()
                ' RecordsetInTabelle reads the recordset to its end before rs.Close runs below.
                RecordsetInTabelle(rs, dt)
                DataGrid.ItemsSource = dt.DefaultView
                lbCount.Content = dt.Rows.Count
            End Using

            If DataGrid.Items.Count = 0 Then
                txtkTe.Text = "Keine Termine enthalten"
                txtkTe.Visibility = Visibility.Visible
            Else
                txtkTe.Visibility = Visibility.Hidden
            End If

            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "altatec.Kalendersuche", "Suchen")
        End Try
    End Sub
    ''' <summary>
    ''' Removes from sAnzeigeAnwender and the user combo every user that the selected user's
    ''' tp_berechtigung group rows flag, first those with Gruppennummer2 = -1, then those with
    ''' Gruppennummer3 = -1. It filters on the current selection as Gruppenname, so ComboDaten must
    ''' select first. Removed users stay in sAlleAnwender and therefore end up in sDiffList.
    ''' </summary>
    Sub Anwender()
        'Variablenbelegung
        Dim rs As New ADODB.Recordset
        Dim cn As New ADODB.Connection

        Try

            query = "Select DISTINCT Name1 AS Username, Gruppennummer2, Gruppennummer3, Gruppenname, s_user.AnwenderInAktiv, s_user.Recht30 FROM gruppen INNER JOIN s_user On Username = name1 "
            query &= "WHERE Gruppenname='" & SqlText(comboAnwender.SelectedItem.ToString) & "' And gruppen.gruppe = 'tp_berechtigung' AND s_user.AnwenderInaktiv = 0 AND s_user.Recht30 = -1 "
            query &= "And gruppen.Gruppennummer2 = -1 ORDER BY Name1 DESC "

            cn.Open(altatecClass.mySQL_ConnString)
            rs.CursorLocation = CursorLocationEnum.adUseClient
            rs.Open(query, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

            Do While Not rs.EOF
                Dim tempString As String = ""
                tempString = rs.Fields("Username").Value.ToString

                ' List.Remove ignores a name that is not present, so a user flagged by both
                ' queries is only removed once.
                sAnzeigeAnwender.Remove(tempString)
                comboAnwender.Items.Remove(tempString)

                rs.MoveNext()
            Loop
            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "altatec.Kalendersuche", "Anwender-Sperren")
        End Try


        Try
            query = "Select Coalesce(Name1, '') AS Username, Gruppennummer2, Gruppennummer3, Gruppenname, s_user.AnwenderInAktiv, s_user.Recht30 FROM gruppen INNER JOIN s_user On Username = name1 "
            query &= "WHERE Gruppenname='" & SqlText(comboAnwender.SelectedItem.ToString) & "' And gruppen.gruppe = 'tp_berechtigung' AND s_user.AnwenderInaktiv = 0 AND s_user.Recht30 = -1 "
            query &= " And gruppen.Gruppennummer3 =-1 ORDER BY Name1 DESC "

            cn.Open(altatecClass.mySQL_ConnString)
            rs.CursorLocation = CursorLocationEnum.adUseClient
            rs.Open(query, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

            Do While Not rs.EOF
                Dim tempString As String = ""
                tempString = rs.Fields("Username").Value.ToString

                sAnzeigeAnwender.Remove(tempString)
                comboAnwender.Items.Remove(tempString)

                rs.MoveNext()
            Loop
            rs.Close()
            cn.Close()

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "altatec.Kalendersuche", "Anwender-Blockieren")
        End Try
    End Sub

    ''' <summary>
    ''' Resets every filter to its default, empties the grid and the count, and shows a hint that
    ''' the list was cleared; used by the clear button and before the address search.
    ''' </summary>
    Sub löschen()

        txtkTe.Text = "Die Liste wurde geleert!"
        txtkTe.Visibility = Visibility.Visible
        comboAnwender.SelectedItem = altatecClass.Username
        comboKategorien.SelectedItem = "Alle Kategorien"
        Von.DateTimeText = ""
        Bis.DateTimeText = ""
        Me.DataGrid.ItemsSource = ""
        lbCount.Content = ""
        txtBemerkung.Clear()
        txtBetreff.Clear()
        txtAltatecNummer.Clear()

    End Sub

    ''' <summary>
    ''' Environment.Exit ends the whole process with exit code 0, not just this window.
    ''' </summary>
    Sub Beenden()
        Environment.Exit(0)

    End Sub

    'Funktionstasten
    Private Sub MainWindow_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' F12 quits and F2 searches, doing the same work as the buttons.
        If e.Key = Key.F12 Then
            Beenden()
        End If

        If e.Key = Key.F2 Then
            Suchen()
        End If

    End Sub

    'Text für SQL-Literale maskieren
    Private Function SqlText(value As String) As String
        If value Is Nothing Then Return ""
        ' Doubles each backslash, then each single quote, so the value stays inside its quoted SQL
        ' literal on servers that treat backslash as an escape character. Example: it's becomes
        ' it''s, and a\b becomes a\\b.
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function

    ''' <summary>Copies the recordset's columns and rows into dt: OleDbDataAdapter.Fill takes only a COM ADO recordset.</summary>
    Private Shared Sub RecordsetInTabelle(ByVal rs As ADODB.Recordset, ByVal dt As DataTable)
        ' Every column is typed Object, so DBNull and any field type fit; dt must have no columns
        ' yet, or Add throws on a duplicate name, which is why each caller passes a new table.
        For Each f As ADODB.Field In rs.Fields
            dt.Columns.Add(f.Name, GetType(Object))
        Next
        ' Consumes the recordset, leaving it at EOF.
        Do Until rs.EOF
            ' Values are read in field order, which matches the column order added above.
            dt.Rows.Add(rs.Fields.Cast(Of ADODB.Field).Select(Function(f) f.Value).ToArray())
            rs.MoveNext()
        Loop
    End Sub

End Class
