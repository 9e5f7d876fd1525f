Imports System.Data
Imports System.Data.OleDb
Imports System.Text
Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' WPF window for viewing, editing and storing one named SQL selection from the sql_selects table.
''' Loaded fills the two text boxes according to AddressSelectionWindow.Reihenfolge. The save button
''' runs the text through SqlChecksave, replaces the stored row, then calls aktuallisieren to
''' refresh the description list in the open AddressSelectionWindow. F4 writes the text back with an
''' UPDATE and skips that check.
''' </summary>
Public Class Selection

    ''' <summary>
    ''' Shared, so the value outlives this window instance; only the F4 handler assigns it, with the
    ''' query text that was just written back.
    ''' </summary>
    Public Shared sSQLvonSelection As String = ""
    ''' <summary>
    ''' Set to "1" by the save button and never reset in this class.
    ''' </summary>
    Public Shared Save As String = ""
    Dim query As String = ""
    ''' <summary>
    ''' Read once when the instance is created, so Loaded looks up the description that was selected
    ''' at construction time. The save and F4 handlers read UeRow again at the moment of the action.
    ''' </summary>
    Dim Row As String = AddressSelectionWindow.UeRow
    ''' <summary>
    ''' Nummer of the loaded row, filled only in Loaded mode "2"; the save button reinserts it so
    ''' the replaced row keeps its number.
    ''' </summary>
    Dim Number As String = ""
    ''' <summary>
    ''' Holds the last CREATE TEMPORARY TABLE text built by SqlChecksave; A3 and Artikel below work
    ''' the same way, and all three are concatenated into kontrolle.
    ''' </summary>
    Dim A2 As String = ""
    Dim A3 As String = ""
    Dim Speicherstring As String = ""
    Dim Artikel As String = ""
    ''' <summary>
    ''' Column list that Loaded mode "2" builds with a "temporaer." prefix. SqlChecksave rewrites
    ''' the prefix to "adressen." and splices the list into one CREATE statement. Because it is a
    ''' field, that rewrite persists into later calls.
    ''' </summary>
    Dim Zusatz As String = ""
    ''' <summary>
    ''' Receives all generated statements plus the final query joined together; it is only assigned,
    ''' never executed.
    ''' </summary>
    Dim kontrolle As String = ""

    '--- Funktionen ---'
    ' Speichern   
    Function SqlChecksave(Speicherstring As String) As Boolean
        'SQL-String prüfen
        Dim Adrag2 As New ADODB.Recordset
        Dim myConn As New ADODB.Connection
        ' The drops go through the shared SQLExecute helper rather than myConn, and they run
        ' before the empty check, so even an empty input triggers them.
        brinoFen.altatecClass.SQLExecute("DROP TEMPORARY TABLE A2;", "", False)
        brinoFen.altatecClass.SQLExecute("DROP TEMPORARY TABLE A3;", "", False)
        brinoFen.altatecClass.SQLExecute("DROP TEMPORARY TABLE Artikelnummer;", "", False)
        ' Returns before any connection is opened, so the caller shows its failure message without
        ' touching the database.
        If Speicherstring = "" Then
            Return False
        Else
            myConn.Open(brinoFen.altatecClass.mySQL_ConnString)
            Adrag2.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            ' Select Case True runs only the first Case that evaluates to True, so branch order
            ' decides overlaps. The first three branches test the long names, the last four the
            ' short table names. Contains is case-sensitive, so "a2" matches nothing, and text
            ' that matches no branch goes straight to the final open unchanged.
            Select Case True
                ' Branch for Adressgruppe2 without the other two long names. The inner Select
                ' compares the whole text, so only a text exactly equal to "Adressgruppe2" becomes
                ' "KdnGruppenzuordnung.Gruppe". "SELECT Adressgruppe2 FROM x" stays unchanged, and
                ' this branch creates no temporary table.
                Case Speicherstring.Contains("Adressgruppe2") And Speicherstring.Contains("Adressgruppe3") = False And Speicherstring.Contains("ArtikelNR") = False
                    'A2-Gruppe erstellen
                    Select Case Speicherstring
                        Case ""
                        Case "Adressgruppe2"
                            'A2 wählen
                            Speicherstring = RegularExpressions.Regex.Replace(Speicherstring, "\bAdressgruppe2\b", "KdnGruppenzuordnung.Gruppe")
                    End Select

                ' Same pattern for Adressgruppe3, mapped to aspgruppenzuordnung.Gruppe.
                Case Speicherstring.Contains("Adressgruppe3") And Speicherstring.Contains("Adressgruppe2") = False And Speicherstring.Contains("ArtikelNR") = False
                    'A3-Gruppe erstellen
                    Select Case Speicherstring
                        Case ""
                        Case "Adressgruppe3"
                            'A2 wählen
                            Speicherstring = RegularExpressions.Regex.Replace(Speicherstring, "\bAdressgruppe3\b", "aspgruppenzuordnung.Gruppe")
                    End Select

                ' Same pattern for ArtikelNR, mapped to artikel.ArtikelNummerKunde.
                Case Speicherstring.Contains("ArtikelNR") And Speicherstring.Contains("Adressgruppe3") = False And Speicherstring.Contains("Adressgruppe2") = False
                    'Artikelnummer erstellen
                    Select Case Speicherstring
                        Case ""
                        Case "ArtikelNR"
                            'A2 wählen
                            Speicherstring = RegularExpressions.Regex.Replace(Speicherstring, "\bArtikelNR\b", "artikel.ArtikelNummerKunde")
                    End Select

                ' Both A2 and A3 appear but not Artikelnummer; the address columns go into table
                ' A2 and A3 holds only the group.
                Case Speicherstring.Contains("A2") And Speicherstring.Contains("A3") And Speicherstring.Contains("Artikelnummer") = False
                    'A2 wählen
                    Select Case Speicherstring
                        Case ""
                        Case "ArtikelNR"
                        Case "Adressgruppe2"
                            'A2 wählen
                            Speicherstring = RegularExpressions.Regex.Replace(Speicherstring, "\bAdressgruppe2\b", "Adressengruppe2")
                        Case "Adressgruppe3"
                            'A3 wählen
                            Speicherstring = RegularExpressions.Regex.Replace(Speicherstring, "\bAdressgruppe3\b", "Adressengruppe3")
                        Case Else
                            'Wert vor dem Punkt wird ausgeblendet
                            Speicherstring = RegularExpressions.Regex.Replace(Speicherstring, "\b" & RegularExpressions.Regex.Escape(Speicherstring) & "\b", "A2." & Speicherstring)
                    End Select
                    ' Points the spliced columns at the adressen table joined in the CREATE; the
                    ' "temporaer" prefix is not a table in that statement.
                    If Zusatz.Contains("temporaer.") Then Zusatz = Zusatz.Replace("temporaer.", "adressen.")
                    If Speicherstring.Contains("A2.") Then Speicherstring = Speicherstring.Replace("A2.", "")
                    'A2-Gruppe erstellen
                    A2 = "CREATE TEMPORARY TABLE IF Not EXISTS A2 AS (Select KdnGruppenzuordnung.Gruppe As Adressengruppe2, " & Zusatz & "From adressen JOIN KdnGruppenzuordnung On Adressen.ALTATECNummer =kdnGruppenzuordnung.ALTATECNummer); "
                    A2.Trim()
                    ' Opening a recordset with a DDL text executes it on myConn. The temporary
                    ' table then lives in that connection's session, which the final query at the
                    ' end of the function reuses.
                    Adrag2.Open(A2, myConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    'A3-Gruppe erstellen
                    A3 = "CREATE TEMPORARY TABLE IF Not EXISTS A3 AS (Select aspgruppenzuordnung.Gruppe AS Adressengruppe3 From adressen Join ansprechpartner On adressen.ALTATECNummer = ansprechpartner.ALTATECNummer Join aspgruppenzuordnung On ansprechpartner.Zähler = aspgruppenzuordnung.ASPNummer); "
                    A3.Trim()
                    Adrag2.Open(A3, myConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                ' A3 and Artikelnummer without A2: here the address columns go into A3, and the
                ' Artikelnummer table gets only ArtikelNR.
                Case Speicherstring.Contains("A3") And Speicherstring.Contains("Artikelnummer") And Speicherstring.Contains("A2") = False
                    'A3 wählen
                    Select Case Speicherstring
                        Case ""
                        Case "ArtikelNR"
                        Case "Adressgruppe3"
                            'A3 wählen
                            Speicherstring = RegularExpressions.Regex.Replace(Speicherstring, "\bAdressgruppe3\b", "Adressengruppe3")
                        Case Else
                            'Wert vor dem Punkt wird ausgeblendet
                            Speicherstring = RegularExpressions.Regex.Replace(Speicherstring, "\b" & RegularExpressions.Regex.Escape(Speicherstring) & "\b", "A3." & Speicherstring)
                    End Select
                    ' Replaces "temporaer" without the trailing dot; the effect on Zusatz is the
                    ' same, since every occurrence is followed by a dot.
                    If Zusatz.Contains("temporaer") Then Zusatz = Zusatz.Replace("temporaer", "adressen")
                    If Speicherstring.Contains("A3.") Then Speicherstring = Speicherstring.Replace("A3.", "")
                    'A3-Gruppe erstellen
                    A3 = "CREATE TEMPORARY TABLE IF Not EXISTS A3 AS (Select aspgruppenzuordnung.Gruppe AS Adressengruppe3, " & Zusatz & "From adressen Join ansprechpartner On adressen.ALTATECNummer = ansprechpartner.ALTATECNummer Join aspgruppenzuordnung On ansprechpartner.Zähler = aspgruppenzuordnung.ASPNummer); "
                    A3.Trim()
                    Adrag2.Open(A3, myConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    'Artikelnummer-Tabelle erstellen
                    Artikel = "CREATE TEMPORARY TABLE IF Not EXISTS Artikelnummer AS (SELECT DISTINCT artikel.ArtikelNummerKunde AS ArtikelNR FROM adressen Join auftrag0 ON adressen.ALTATECNummer = auftrag0.ALTATECNummer Join auftragpos0 ON auftrag0.Nummer = auftragpos0.Nummer Join artikel ON auftragpos0.Nummer = artikel.Nummer); "
                    Artikel.Trim()
                    Adrag2.Open(Artikel, myConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                ' A2 and Artikelnummer without A3: the address columns go into the Artikelnummer
                ' table, and A2 gets only the group.
                Case Speicherstring.Contains("A2") And Speicherstring.Contains("Artikelnummer") And Speicherstring.Contains("A3") = False
                    Select Case Speicherstring
                        'A2 wählen
                        Case ""
                        Case "ArtikelNR"
                        Case "Adressgruppe2"
                            'A2 wählen
                            Speicherstring = RegularExpressions.Regex.Replace(Speicherstring, "\bAdressgruppe2\b", "Adressengruppe2")
                        Case Else
                            'Wert vor dem Punkt wird ausgeblendet
                            Speicherstring = RegularExpressions.Regex.Replace(Speicherstring, "\b" & RegularExpressions.Regex.Escape(Speicherstring) & "\b", "Artikelnummer." & Speicherstring)
                    End Select
                    If Zusatz.Contains("temporaer") Then Zusatz = Zusatz.Replace("temporaer", "adressen")
                    ' Removes the prefix added by Case Else, along with any "Artikelnummer."
                    ' qualifier the user wrote.
                    If Speicherstring.Contains("Artikelnummer.") Then Speicherstring = Speicherstring.Replace("Artikelnummer.", "")
                    'Artikelnummer-Tabelle erstellen
                    Artikel = "CREATE TEMPORARY TABLE IF Not EXISTS Artikelnummer AS (SELECT DISTINCT artikel.ArtikelNummerKunde AS ArtikelNR, " & Zusatz & "FROM adressen Join auftrag0 ON adressen.ALTATECNummer = auftrag0.ALTATECNummer Join auftragpos0 ON auftrag0.Nummer = auftragpos0.Nummer Join artikel ON auftragpos0.Nummer = artikel.Nummer); "
                    Artikel.Trim()
                    Adrag2.Open(Artikel, myConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    'A2-Gruppe erstellen
                    A2 = "CREATE TEMPORARY TABLE IF Not EXISTS A2 AS (Select KdnGruppenzuordnung.Gruppe As Adressengruppe2 From adressen JOIN KdnGruppenzuordnung On Adressen.ALTATECNummer =kdnGruppenzuordnung.ALTATECNummer); "
                    A2.Trim()
                    Adrag2.Open(A2, myConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                ' All three tables are named; the address columns go into A2 and the other two
                ' tables get their single column.
                Case Speicherstring.Contains("A2") And Speicherstring.Contains("A3") And Speicherstring.Contains("Artikelnummer")
                    If Speicherstring IsNot Nothing Then
                        Select Case Speicherstring
                            Case ""
                            Case "ArtikelNR"
                            Case "Adressgruppe2"
                                Speicherstring = RegularExpressions.Regex.Replace(Speicherstring, "\bAdressgruppe2\b", "Adressengruppe2")
                            Case "Adressgruppe3"
                                Speicherstring = RegularExpressions.Regex.Replace(Speicherstring, "\bAdressgruppe3\b", "Adressengruppe3")
                            Case Else
                                'Wert vor dem Punkt wird ausgeblendet
                                Speicherstring = RegularExpressions.Regex.Replace(Speicherstring, "\b" & RegularExpressions.Regex.Escape(Speicherstring) & "\b", "A2." & Speicherstring)
                        End Select
                    End If
                    If Zusatz.Contains("temporaer.") Then Zusatz = Zusatz.Replace("temporaer.", "adressen.")
                    If Speicherstring.Contains("A2.") Then Speicherstring = Speicherstring.Replace("A2.", "")
                    'A2-Gruppe erstellen
                    A2 = "CREATE TEMPORARY TABLE IF Not EXISTS A2 AS (Select KdnGruppenzuordnung.Gruppe As Adressengruppe2, " & Zusatz & "From adressen JOIN KdnGruppenzuordnung On Adressen.ALTATECNummer =kdnGruppenzuordnung.ALTATECNummer); "
                    A2.Trim()
                    Adrag2.Open(A2, myConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    'Artikelnummer-Tabelle erstellen
                    Artikel = "CREATE TEMPORARY TABLE IF Not EXISTS Artikelnummer AS (SELECT DISTINCT artikel.ArtikelNummerKunde AS ArtikelNR FROM adressen Join auftrag0 ON adressen.ALTATECNummer = auftrag0.ALTATECNummer Join auftragpos0 ON auftrag0.Nummer = auftragpos0.Nummer Join artikel ON auftragpos0.Nummer = artikel.Nummer); "
                    Artikel.Trim()
                    Adrag2.Open(Artikel, myConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    'A3-Gruppe erstellen
                    A3 = "CREATE TEMPORARY TABLE IF Not EXISTS A3 AS (Select aspgruppenzuordnung.Gruppe AS Adressengruppe3 From adressen Join ansprechpartner On adressen.ALTATECNummer = ansprechpartner.ALTATECNummer Join aspgruppenzuordnung On ansprechpartner.Zähler = aspgruppenzuordnung.ASPNummer); "
                    A3.Trim()
                    Adrag2.Open(A3, myConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            End Select

            ' Turns a quoted 'NULL' literal into the SQL keyword, e.g. "WHERE Ort = 'NULL'"
            ' becomes "WHERE Ort = NULL".
            If Speicherstring.Contains("'NULL'") Then Speicherstring = Speicherstring.Replace("'NULL'", "NULL")

            kontrolle = A2 & A3 & Artikel & Speicherstring

            ' Validity means only that the query opens without an exception; an empty result
            ' returns True just like a filled one.
            Try
                Adrag2.Open(Speicherstring, myConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
                If Adrag2.RecordCount = 0 Then
                    Return True
                Else
                    Return True
                End If
            Catch ex As Exception
                Return False
            Finally
                ' Finally also runs after the Return statements above. Closing myConn ends its
                ' session, which in MySQL discards the temporary tables created on it.
                If Adrag2.State = ADODB.ObjectStateEnum.adStateOpen Then Adrag2.Close()
                If myConn.State = ADODB.ObjectStateEnum.adStateOpen Then myConn.Close()
            End Try
        End If
    End Function

    ''' <summary>
    ''' Escapes text for a single-quoted MySQL literal: backslashes are doubled, then quotes. For
    ''' example, O'Neil\x becomes O''Neil\\x, and Nothing becomes an empty string.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function

    ''' <summary>
    ''' F4 writes name and query text back over the row whose description is the currently selected
    ''' UeRow, without running SqlChecksave. F3 only hides the window.
    ''' </summary>
    Private Sub Selection_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown

        ' The test excludes only exactly Ctrl, so Ctrl+Shift+F4 still saves, while Ctrl+F4 alone
        ' does nothing here.
        If (e.Key = Key.F4 And Keyboard.Modifiers <> ModifierKeys.Control) Then
            Dim sBeschreibung As String = AddressSelectionWindow.UeRow
            query = ""
            query = query & "UPDATE sql_selects SET Beschreibung='" & SqlText(txtName.Text) & "', SQL_Code='" & SqlText(txtSQLquery.Text) & "' WHERE Beschreibung='" & SqlText(sBeschreibung) & "' "
            brinoFen.altatecClass.SQLExecute(query, "", False)
            ' WPF throws when DialogResult is set on a window that was not opened with ShowDialog,
            ' so this path needs the caller to have shown it that way.
            Me.DialogResult = True
            sSQLvonSelection = txtSQLquery.Text
            Me.Hide()
        End If

        If (e.Key = Key.F3 And Keyboard.Modifiers <> ModifierKeys.Control) Then
            Me.Hide()
        End If
    End Sub


    ''' <summary>
    ''' Mode "1" shows the main window's current SQL read-only and disables saving. Mode "2" loads
    ''' the stored selection and prepares Zusatz. For any other value the boxes stay empty and
    ''' Zusatz stays empty.
    ''' </summary>
    Private Sub Selection_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If AddressSelectionWindow.Reihenfolge = "1" Then
            txtSQLquery.Text = AddressSelectionWindow.sSQLvonMain
            txtName.Text = "Händische Selektion"
            txtName.IsReadOnly = True
            txtSQLquery.IsReadOnly = True
            cmdSpeichern.IsEnabled = False
        End If

        If AddressSelectionWindow.Reihenfolge = "2" Then
            Dim RSSelection As New ADODB.Recordset
            Dim conn As New ADODB.Connection
            Dim cmdTable As New DataTable()

            Try
                ' Looks the row up by the description captured in Row when the window was created.
                query = "SELECT Beschreibung, SQL_Code, Nummer FROM sql_selects WHERE Beschreibung='" & SqlText(Row) & "' "
                conn.Open(brinoFen.altatecClass.mySQL_ConnString)
                RSSelection.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                RSSelection.Open(query, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
                Using adapter As New OleDb.OleDbDataAdapter()
                    ' Name and Nummer come from the first matching record. With no match, EOF is
                    ' already set, so reading Fields throws into the Catch below.
                    txtName.Text = RSSelection.Fields("Beschreibung").Value.ToString
                    Dim Select_string As String = RSSelection.Fields("SQL_Code").Value.ToString
                    Number = RSSelection.Fields("Nummer").Value.ToString
                    ' When several rows share the description, the loop leaves Select_string
                    ' holding the last row's SQL_Code.
                    Do While RSSelection.EOF = False
                        Select_string = RSSelection.Fields("SQL_Code").Value.ToString
                        RSSelection.MoveNext()
                    Loop
                    Dim Liste As String() = Select_string.Split(";"c)

                    ' Every branch, Case Else included, assigns the same text, so the stored SQL
                    ' is always shown as loaded before aenderung shortens it.
                    Select Case True
                        'A2
                        Case Select_string.Contains("A2") And Select_string.Contains("A3") = False And Select_string.Contains("Artikelnummer") = False
                            Me.txtSQLquery.Text = Select_string
                            'A3
                        Case Select_string.Contains("A3") And Select_string.Contains("A2") = False And Select_string.Contains("Artikelnummer") = False
                            Me.txtSQLquery.Text = Select_string
                            'Artikelnummer
                        Case Select_string.Contains("Artikelnummer") And Select_string.Contains("A3") = False And Select_string.Contains("A2") = False
                            Me.txtSQLquery.Text = Select_string
                            'A2 und A3
                        Case Select_string.Contains("A2") And Select_string.Contains("A3") = True And Select_string.Contains("Artikelnummer") = False
                            Me.txtSQLquery.Text = Select_string
                            'A3 Und Artikelnummer
                        Case Select_string.Contains("A3") = True And Select_string.Contains("Artikelnummer") And Select_string.Contains("A2") = False
                            Me.txtSQLquery.Text = Select_string
                            'A2 und Artikelnummer
                        Case Select_string.Contains("A2") = True And Select_string.Contains("Artikelnummer") And Select_string.Contains("A3") = False
                            Me.txtSQLquery.Text = Select_string
                            'A2 und A3 und Artikelnummer
                        Case Select_string.Contains("A2") = True And Select_string.Contains("A3") = True And Select_string.Contains("Artikelnummer") = True
                            Me.txtSQLquery.Text = Select_string
                            'Normales Select ohne A2, A3 oder Artikelnummer 
                        Case Else
                            Me.txtSQLquery.Text = Select_string
                    End Select
                    ' Collapses an expanded column list back to "*" so the box shows the compact
                    ' form.
                    Call aenderung()

                End Using

                RSSelection.Close()
                conn.Close()

            Catch ex As Exception
                MessageBox.Show(ex.ToString())
                If RSSelection.State = ADODB.ObjectStateEnum.adStateOpen Then RSSelection.Close()
                If conn.State = ADODB.ObjectStateEnum.adStateOpen Then conn.Close()
            End Try

            ' Runs after End Try, so Zusatz is built even when loading failed. The list ends with
            ' a space, and `E-Mail` is quoted with backticks because of the hyphen and aliased to
            ' EMail.
            Zusatz = "temporaer.ALTATECNummer, temporaer.SStufe As SStufe, temporaer.ABC, temporaer.ABCKunde, temporaer.ABEmailAdresse, temporaer.ABViaEmailJN, temporaer.Adressart, temporaer.Adressgruppe, temporaer.DMOffen, "
            Zusatz = Zusatz & "temporaer.Angelegt_am, temporaer.Angelegt_von, temporaer.AnredeA, temporaer.Firmengroesse, temporaer.attraktivitätsfaktor, temporaer.AuftragsMemo, temporaer.AuftragZusatzText, "
            Zusatz = Zusatz & "temporaer.Bank, temporaer.BasisNr, temporaer.Beguenstigter1, temporaer.Beguenstigter2, temporaer.Bemerkung, temporaer.TelefonBem, temporaer.BesuchenAlleXTage, temporaer.BIC, temporaer.BLZ, temporaer.Brachne, "
            Zusatz = Zusatz & "temporaer.Bundesland, temporaer.CCNummer, temporaer.CCSort, temporaer.CCStatus, temporaer.CCTermin, temporaer.CCUser, temporaer.Chance, temporaer.customers_email, temporaer.customers_id, "
            Zusatz = Zusatz & "temporaer.dblEKNebenkosten, temporaer.dblEKZoll,temporaer.dblLiefGUmsatz, temporaer.dblLiefNettoTage, temporaer.dblLiefSkontoProzent, temporaer.dblLiefSkontoTage, temporaer.dblMindestBestellWert, "
            Zusatz = Zusatz & "temporaer.dblMindestverkaufsWert, temporaer.EigeneKundenNr, temporaer.`E-Mail` As EMail, temporaer.EOL, temporaer.EuroOffen, temporaer.FIBUKontonummer, temporaer.FB1, "
            Zusatz = Zusatz & "temporaer.FB2, temporaer.FB3, temporaer.Telefon3Bem, temporaer.Geändert_am, temporaer.Geändert_von, temporaer.GeplanteSteigerung, temporaer.HasChanged, "
            Zusatz = Zusatz & "temporaer.HatLieferadrJN, temporaer.Home, temporaer.IBAN, temporaer.Internet, temporaer.IstLieferJN, temporaer.IstSollPrognose, temporaer.KontoNummer, temporaer.KopienAB, temporaer.KopienGS, "
            Zusatz = Zusatz & "temporaer.KopienLI, temporaer.KopienRG, temporaer.KreditCardCVC, temporaer.KreditCardJahr, temporaer.KreditCardMonat, temporaer.KreditCardNr, temporaer.KreditCardTyp, temporaer.KreditEuro, temporaer.KreditwuerdigJN, "
            Zusatz = Zusatz & "temporaer.Kundenart, temporaer.Kundennummer, temporaer.Kundenstatus, temporaer.Land, temporaer.LetzteAktion_AM, temporaer.LetzteAktion_Von, temporaer.LetzteGN, temporaer.LetzterBesuch, "
            Zusatz = Zusatz & "temporaer.LetzterBesuchVon, temporaer.Lieferantennummer, temporaer.LieferantenPortoEuro, temporaer.LieferantenPortoFreiEuro, temporaer.Lieferantenrabatt, temporaer.Lieferart, "
            Zusatz = Zusatz & "temporaer.Lieferbedingungen, temporaer.LLieferart, temporaer.LLieferbedingungen, temporaer.LogoJN, temporaer.LZahlungsbedingungen, temporaer.Mahndurchschnitt, temporaer.MandantreferenzArt, "
            Zusatz = Zusatz & "temporaer.MandantreferenzDatum, temporaer.Mandantreferenznummer, temporaer.MatchCode, temporaer.MindermengenzuschlagJN, temporaer.MwSt, temporaer.NaechsterBesuch, temporaer.NichtKreditwürdigJN, "
            Zusatz = Zusatz & "temporaer.Niederlassung, temporaer.Oeffentlich, temporaer.Ort, temporaer.Ortszeit, temporaer.PLZ, temporaer.Postfach, temporaer.Postfach_PLZ, temporaer.Postfach_verwenden, temporaer.Preisgruppe, "
            Zusatz = Zusatz & "temporaer.Privat, temporaer.Rabatt1, temporaer.Rabatt2, temporaer.Rabatt3, temporaer.Rabatt4, temporaer.RabattGruppe, temporaer.RngEmailAdresse, temporaer.RngViaEmailJN, temporaer.SammelRechnungJN, "
            Zusatz = Zusatz & "temporaer.SammelRngTage, temporaer.SBASPName, temporaer.SBASPNummer, temporaer.SBJN, temporaer.SBMethode, temporaer.SBVorlage, temporaer.SBWNJN, temporaer.Serienbrief, temporaer.SkontoProzent, "
            Zusatz = Zusatz & "temporaer.SkontoZiel, temporaer.Soll, temporaer.Sonstiges1, temporaer.Sonstiges2, temporaer.Sonstiges3, temporaer.SonstigesDate01, temporaer.SonstigesDate02, temporaer.SonstigesDate03, "
            Zusatz = Zusatz & "temporaer.SonstigesDate04, temporaer.SonstigesDatum01, temporaer.SonstigesDatum02, temporaer.SonstigesDatum03, temporaer.SonstigesDatum04, temporaer.SonstigesDatum05, temporaer.SonstigesDBL01, "
            Zusatz = Zusatz & "temporaer.SonstigesDBL02, temporaer.SonstigesDBL03, temporaer.SonstigesDBL04, temporaer.SonstigesDouble01, temporaer.SonstigesDouble02, temporaer.SonstigesJN01, temporaer.SonstigesJN02, "
            Zusatz = Zusatz & "temporaer.SonstigesJN03, temporaer.SonstigesJN04, temporaer.SonstigesJN05, temporaer.SonstigesJN06, temporaer.SonstigesJN07, temporaer.SonstigesJN08, temporaer.SonstigesJN09, "
            Zusatz = Zusatz & "temporaer.SonstigesJN10, temporaer.SonstigesJN11, temporaer.SonstigesJN16, temporaer.SonstigesMemo01, temporaer.SonstigesMemo02, temporaer.SonstigesMemo03, temporaer.SonstigesMemo04, "
            Zusatz = Zusatz & "temporaer.SonstigesMemo05, temporaer.SonstigesMemo06, temporaer.SonstigesMemo07, temporaer.SonstigesMemo08, temporaer.SonstigesMemo09, temporaer.SonstigesMemo10, temporaer.SonstigesText01, "
            Zusatz = Zusatz & "temporaer.SonstigesText02, temporaer.SonstigesText03, temporaer.SonstigesText04, temporaer.SonstigesText05, temporaer.SonstigesText06, temporaer.SonstigesText07, temporaer.SonstigesText08, "
            Zusatz = Zusatz & "temporaer.SonstigesText11, temporaer.SonstigesText12, temporaer.StammRufNummer, temporaer.Steuernummer, temporaer.SteuerSchluessel, temporaer.Strasse, temporaer.Strasse2, "
            Zusatz = Zusatz & "temporaer.Telefax, temporaer.TelefaxBuchhaltung, temporaer.Telefon, temporaer.Telefon2, temporaer.Telefon3, temporaer.TempJN, temporaer.TourGebiet, temporaer.TransportversProzenz, "
            Zusatz = Zusatz & "temporaer.TStamp, temporaer.UnterAdressgruppe, temporaer.UPSKdNr, temporaer.UPSQVNEmail, temporaer.USTID, temporaer.USTIDBezeichnung, temporaer.Vertreter, temporaer.Waehrung, "
            Zusatz = Zusatz & "temporaer.Wahrenumsatzgesamt, temporaer.Wahrenumsatzlj, temporaer.Wahrenumsatzvj, temporaer.WEBKennwort, temporaer.WEBLogin, temporaer.Kontakt, temporaer.ZahlOffen, "
            Zusatz = Zusatz & "temporaer.Zahlungsbedingungen, temporaer.Zahlungsgewohnheiten, temporaer.Zahlungsziel, temporaer.ZahlWahrenumsatzGesamt, temporaer.ZahlWahrenumsatzLJ, temporaer.ZahlWahrenumsatzVJ, "
            Zusatz = Zusatz & "temporaer.ZahlWahrenumsatzVVJ, temporaer.ZahlWahrenumsatzVVVJ, temporaer.Zollnummer "
        End If
    End Sub


#Region "Buttons"

    ''' <summary>
    ''' Hides without setting DialogResult, so nothing is written.
    ''' </summary>
    Private Sub cmdabbrechen_Click(sender As Object, e As RoutedEventArgs) Handles cmdabbrechen.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Validates the text, then replaces the stored row by deleting it and inserting the new
    ''' version inside one transaction. Afterwards the description list is refreshed and the window
    ''' hides. On a failed check the window stays open with the text intact.
    ''' </summary>
    Private Sub CmdSpeichern_Click(sender As Object, e As RoutedEventArgs) Handles cmdSpeichern.Click
        Save = "1"
        txtSQLquery.Text.Trim()
        Speicherstring = txtSQLquery.Text
        Dim sBeschreibung As String = AddressSelectionWindow.UeRow
        Dim RS_SELECTS As New ADODB.Recordset
        Dim myConn As New ADODB.Connection

        'SQL-String prüfen
        If SqlChecksave(Me.Speicherstring) = False Then
            ' SqlChecksave returned False, either for empty text or because one of the statements
            ' threw.
            MessageBox.Show("Speichern Fehlgeschlagen!" & vbNewLine & "Bitte überprüfen Sie Ihre Angaben", "Speichern Fehlgeschlagen!", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            query = ""
            ' The row to replace is found by the description selected now, while the new row takes
            ' the name from txtName, so renaming works.
            query = "DELETE From sql_selects Where Beschreibung ='" & SqlText(sBeschreibung) & "' "
            Try
                myConn.Open(brinoFen.altatecClass.mySQL_ConnString)
                ' Delete and insert commit together; if the insert fails, the rollback below
                ' restores the old row.
                myConn.BeginTrans()
                myConn.Execute(query)
                ' Number is written unquoted as a numeric literal; both text values pass through
                ' SqlText.
                myConn.Execute("INSERT INTO sql_selects (Nummer, Beschreibung, SQL_Code) VALUES (" & Number & ", '" & SqlText(txtName.Text) & "', '" & SqlText(Speicherstring) & "')")
                myConn.CommitTrans()
                myConn.Close()
            Catch ex As Exception
                ' Rolls back only when the connection is open; if Open itself failed, no
                ' transaction exists.
                If myConn.State = ADODB.ObjectStateEnum.adStateOpen Then
                    myConn.RollbackTrans()
                    myConn.Close()
                End If
                MessageBox.Show(ex.ToString())
                ' Leaves the window open and skips the list refresh.
                Exit Sub
            End Try
            Call aktuallisieren()
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Reloads every description from sql_selects into the shared sListBeschreibung and rebinds the
    ''' grid of the open AddressSelectionWindow, so a renamed or new entry appears.
    ''' </summary>
    Sub aktuallisieren()
        Dim RST As New ADODB.Recordset
        Dim myConn As New ADODB.Connection
        Dim query As String = ""
        Dim Select_MainWindow As AddressSelectionWindow = Nothing
        ' If several AddressSelectionWindow instances are open, the loop keeps the last one it
        ' finds.
        For Each offenesFenster As Window In Application.Current.Windows
            If TypeOf offenesFenster Is AddressSelectionWindow Then Select_MainWindow = CType(offenesFenster, AddressSelectionWindow)
        Next

        Try
            query = "SELECT Beschreibung FROM sql_selects;"
            myConn.Open(brinoFen.altatecClass.mySQL_ConnString)
            RST.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            RST.Open(query, myConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            ' Cleared only after the query has opened, so a failed Open leaves the old list in
            ' place.
            AddressSelectionWindow.sListBeschreibung.Clear()

            Do While Not RST.EOF
                ' DBNullConverterString turns a database NULL description into a string before it
                ' goes into the list.
                AddressSelectionWindow.sListBeschreibung.Add(New BeschreibungClass With {.Beschreibung = brinoFen.altatecClass.DBNullConverterString(RST.Fields("Beschreibung").Value)})
                RST.MoveNext()
            Loop

            ' Assigning ItemsSource again makes the grid rebind to the refilled list; with no such
            ' window open, only the shared list changes.
            If Select_MainWindow IsNot Nothing Then Select_MainWindow.DataGrid.ItemsSource = AddressSelectionWindow.sListBeschreibung

            RST.Close()
            myConn.Close()

        Catch ex As Exception
            MessageBox.Show(ex.ToString())
            If RST.State = ADODB.ObjectStateEnum.adStateOpen Then RST.Close()
            If myConn.State = ADODB.ObjectStateEnum.adStateOpen Then myConn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reverses the column expansion: if the query contains the exact list in umwandeln, with the
    ''' prefix set for the matching branch, that list becomes "*". The prefix is then stripped
    ''' everywhere. Queries naming only one of A2, A3 or Artikelnummer, or none of them, stay
    ''' unchanged.
    ''' </summary>
    Sub aenderung()
        ' Must match the query text character for character, including the leading space and the
        ' ", " separators. The leading space is consumed too, so "SELECT A2.ALTATECNummer, …
        ' A2.Kontakt FROM A2" becomes "SELECT* FROM A2".
        Dim umwandeln As String = " temporaer.ALTATECNummer, temporaer.FB1, temporaer.FB2, temporaer.FB3, temporaer.Land, temporaer.PLZ, temporaer.Strasse, temporaer.Ort, temporaer.Adressgruppe, temporaer.Brachne, temporaer.Telefon, temporaer.Telefax, temporaer.EMail, temporaer.MatchCode, temporaer.Kundennummer, temporaer.Lieferantennummer, temporaer.FIBUKontonummer, temporaer.EigeneKundenNr, temporaer.DMOffen, temporaer.Vertreter, temporaer.Sonstiges2, temporaer.UnterAdressgruppe, temporaer.Chance, temporaer.Adressart, temporaer.MwSt, temporaer.ZahlWahrenumsatzVVVJ, temporaer.ZahlWahrenumsatzVVJ, temporaer.ZahlWahrenumsatzVJ, temporaer.ZahlWahrenumsatzLJ, temporaer.ZahlWahrenumsatzGesamt, temporaer.ZahlOffen, temporaer.Bemerkung, temporaer.Firmengroesse, temporaer.Kundenstatus, temporaer.Kontakt"
        Select Case True
            'A2-Gruppe
            Case txtSQLquery.Text.Contains("A2") And txtSQLquery.Text.Contains("A3") = True And txtSQLquery.Text.Contains("Artikelnummer") = False
                If umwandeln.Contains("temporaer") Then umwandeln = umwandeln.Replace("temporaer", "A2")
                If txtSQLquery.Text.Contains(umwandeln) Then txtSQLquery.Text = txtSQLquery.Text.Replace(umwandeln, "*")
                If txtSQLquery.Text.Contains("A2.") Then txtSQLquery.Text = txtSQLquery.Text.Replace("A2.", "")
                'A3-Gruppe
            Case txtSQLquery.Text.Contains("A3") = True And txtSQLquery.Text.Contains("Artikelnummer") And txtSQLquery.Text.Contains("A2") = False
                If umwandeln.Contains("temporaer") Then umwandeln = umwandeln.Replace("temporaer", "A3")
                If txtSQLquery.Text.Contains(umwandeln) Then txtSQLquery.Text = txtSQLquery.Text.Replace(umwandeln, "*")
                If txtSQLquery.Text.Contains("A3.") Then txtSQLquery.Text = txtSQLquery.Text.Replace("A3.", "")
                'Artikelnummer
            Case txtSQLquery.Text.Contains("A2") And txtSQLquery.Text.Contains("Artikelnummer") And txtSQLquery.Text.Contains("A3") = False
                If umwandeln.Contains("temporaer") Then umwandeln = umwandeln.Replace("temporaer", "Artikelnummer")
                If txtSQLquery.Text.Contains(umwandeln) Then txtSQLquery.Text = txtSQLquery.Text.Replace(umwandeln, "*")
                If txtSQLquery.Text.Contains("Artikelnummer.") Then txtSQLquery.Text = txtSQLquery.Text.Replace("Artikelnummer.", "")
            Case txtSQLquery.Text.Contains("A2") = True And txtSQLquery.Text.Contains("A3") And txtSQLquery.Text.Contains("Artikelnummer")
                If umwandeln.Contains("temporaer") Then umwandeln = umwandeln.Replace("temporaer", "A2")
                If txtSQLquery.Text.Contains(umwandeln) Then txtSQLquery.Text = txtSQLquery.Text.Replace(umwandeln, "*")
                ' Strips every "A2." after the collapse, also qualifiers outside the replaced
                ' list, e.g. "A2.Ort" becomes "Ort".
                If txtSQLquery.Text.Contains("A2.") Then txtSQLquery.Text = txtSQLquery.Text.Replace("A2.", "")
        End Select
    End Sub



#End Region

End Class
