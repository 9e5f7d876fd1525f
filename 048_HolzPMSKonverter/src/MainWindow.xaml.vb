' Copies the rows of five tables (Kunden, Lieferanten, Personen, Aufträge, Auftragsdetails) from
' an ACCDB file, read through the ACE OLE DB provider, into an MDB file written through the Jet
' provider, after emptying those target tables. The two file paths live in text boxes that are
' loaded from and saved to the per-user VB settings store through getREG and WriteReg. Start
' drives a run: for each table getRowCount sizes the progress bar, a reader walks the source rows,
' NullConverter, getSQLConvert and getSQLDatum turn each field into an SQL literal or NULL, and
' SQLExecute issues one INSERT per row on its own connection. On the window's first activation the
' paths are loaded, and if the first command-line argument is "start" in any casing, Start runs
' and the process ends.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Data.OleDb


Partial Public Class MainWindow

    ''' <summary>
    ''' First command-line argument; it stays "" when there is none, so the later ToLower comparison
    ''' never sees Nothing.
    ''' </summary>
    Private sCommand As String = ""


    ''' <summary>
    ''' Activated fires each time the window regains focus, so this flag limits loading and the
    ''' automatic start to the first activation.
    ''' </summary>
    Private bSchonGeladenJN As Boolean

    ''' <summary>
    ''' Set while Start runs and reset in its Finally block, so a second click that arrives through
    ''' DoEvents during a run returns at once instead of starting a nested conversion.
    ''' </summary>
    Private bLaeuftJN As Boolean

    ''' <summary>
    ''' Beim Aktivieren des Fensters - Wenn das passiert, sind die Einstellungen aus dem AppData bereist geladen worden 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MainWindow_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated

        If bSchonGeladenJN = False Then
            bSchonGeladenJN = True  'Doppeltes durchlaufen der Funktion verhindern'

            ' A failure while reading the settings is swallowed and leaves the text boxes as they
            ' were.
            Try
                Text_ACCDB.Text = getREG("PMS_ACCDB")
                Text_MDB.Text = getREG("PMS_MDB")
            Catch ex As Exception
            End Try

            'Evtl. mitgegebene Kommendozeilenparameter auslesen: ', den ersten davon speichen

            Dim args() As String
            ' Index 0 holds the program path, so args(1) is the first real argument; without one
            ' the index throws and the empty Catch leaves sCommand as "".
            args = System.Environment.GetCommandLineArgs()

            Try
                sCommand = args(1)
            Catch ex As Exception
            End Try


            'Mit Argument "Start" - direkt die Konvertierung beginnen, Programm schließen

            If sCommand.ToLower = "start" Then
                ' Start runs synchronously, so the whole conversion, or its missing-file message,
                ' finishes before End terminates the process.
                Start()
                End
            End If

        End If

    End Sub

    ''' <summary>
    ''' Die aktuell eingestellten ACCDB und MDB Pfade in die Registry (Bzw. in die Settings) schreiben
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SpeichernUndBeenden_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Both paths are written first, then End quits; if writing throws, End is skipped, the
        ' message is shown and the window stays open.
        Try
            WriteReg("PMS_ACCDB", Text_ACCDB.Text)
            WriteReg("PMS_MDB", Text_MDB.Text)
            End
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
   
    ''' <summary>
    ''' Re-entrance is guarded inside Start, so repeated clicks need no check here.
    ''' </summary>
    Private Sub Start_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Start()
    End Sub

    ''' <summary>
    ''' Runs the whole conversion in fixed order: the target tables are emptied first, then each
    ''' source table is counted, read and inserted row by row, with the status text and progress bar
    ''' updated per table and per row.
    ''' </summary>
    Sub Start()
        If bLaeuftJN Then Exit Sub
        bLaeuftJN = True
        ' One connection object serves all five sections; each section sets the connection string
        ' again and opens it, because the previous section closed and disposed it.
        Dim cn As OleDbConnection = New OleDbConnection()
        ' Declared outside Try so the Finally block can close a reader still open when an
        ' exception leaves one of the read loops.
        Dim reader As OleDbDataReader = Nothing
        Try

            'Begin Punkt Eins: Alle ACCDB Tabellen in einer Schleife durchlaufen, alle Datensätze durch den Programmcode in die MDB importieren
            Dim sPfadACCDB As String = Text_ACCDB.Text.Trim
            ' The trimmed paths are used for all database access, while the messages below show
            ' the untrimmed box text.
            Dim sPfadMDB As String = Text_MDB.Text.Trim

            ' Exit Sub inside Try still runs Finally, so bLaeuftJN is reset and the user can
            ' correct the path and start again.
            If Not FileExists(sPfadACCDB) Then
                MsgBox("Konnte Datei '" & Text_ACCDB.Text & "' nicht finden!", MsgBoxStyle.Information, "Achtung!")
                Text_ACCDB.Focus()
                Exit Sub
            End If

            If Not FileExists(sPfadMDB) Then
                MsgBox("Konnte Datei '" & Text_MDB.Text & "' nicht finden!", MsgBoxStyle.Information, "Achtung!")
                Text_MDB.Focus()
                Exit Sub
            End If


            'Leerdefinitionen
            Dim cmd As OleDbCommand = New OleDbCommand()
            Dim sSQL As String = ""
            Dim anzRowsACCDB As Long = 0
            Dim anzRowsCurrent As Long = 0

            ' These strings are reused across the sections; after the checks in each loop every
            ' one holds either the keyword NULL or the exact literal text to be concatenated into
            ' the INSERT.
            Dim sNr As String = ""
            Dim sKunde As String = ""
            Dim sLieferadresse As String = ""
            Dim sKontaktadresse As String = ""
            Dim sFirmenbez As String = ""

            Dim sLieferantenNr As String = ""
            Dim sLieferant As String = ""
            Dim sIdentNr As String = ""
            Dim sBetrieb As String = ""
            Dim sHinweis As String = ""
            Dim sStrasse As String = ""
            Dim sLand As String = ""
            Dim sPLZ As String = ""
            Dim sStadt As String = ""
            Dim sTelefon As String = ""
            Dim sFax As String = ""
            Dim sEMail As String = ""
            Dim sInternet As String = ""
            Dim sAuftragsNr As String = ""
            Dim sErledigt As String = ""
            Dim sKStart As String = ""
            Dim sKEnde As String = ""
            Dim sFStart As String = ""
            Dim sFEnde As String = ""
            Dim sMStart As String = ""
            Dim sMEnde As String = ""
            Dim sIStart As String = ""
            Dim sIEnde As String = ""
            Dim sAuftragdetails_Nr As String = ""
            Dim dTermin As String = ""
            Dim sVK_PreisE As String = ""

            'Reader Definition

            'Löschen
            SQLExecute("Delete From Kunden;", sPfadMDB)
            ' The deletes run before any reading, so the target keeps only rows copied in this
            ' run; each delete opens its own connection, and a failing delete shows a message but
            ' does not stop the run.
            SQLExecute("Delete From Lieferanten;", sPfadMDB)
            SQLExecute("Delete From Personen;", sPfadMDB)
            SQLExecute("Delete From Aufträge;", sPfadMDB)
            SQLExecute("Delete From Auftragsdetails;", sPfadMDB)


            'Kunden-Tabelle
            StatusText.Text = "Kunden..."
            ' getRowCount returns 0 after showing a message when the count fails, so a missing
            ' source table makes this section skip itself.
            anzRowsACCDB = getRowCount("Kunden", sPfadACCDB)
            Progress1.Maximum = anzRowsACCDB
            anzRowsCurrent = 0

            ' With zero rows the reader is never opened and the table stays empty in the target.
            If anzRowsACCDB > 0 Then
                ' Reading goes through the ACE 12.0 provider, which opens ACCDB files; writing in
                ' SQLExecute goes through Jet 4.0 for the MDB.
                cn.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & sPfadACCDB & ";"
                cmd.Connection = cn
                ' The alias drops the hyphen so NullConverter can address the column by a plain
                ' name.
                sSQL = "SELECT [Kunden-Nr] As KundenNr, KName, Lieferadresse, Kontaktadresse, Firmenbezeichnung From Kunden;"
                cmd.CommandText = sSQL
                cn.Open()   'Verbindung öffnen

                reader = cmd.ExecuteReader()

                ' Daten auslesen, solange es welche gibt '
                Do While reader.Read
                    ' The progress value counts rows read; its maximum was set from the count
                    ' taken just before.
                    anzRowsCurrent += 1
                    Progress1.Value = anzRowsCurrent
                    sNr = NullConverter(reader, "KundenNr")
                    sKunde = getSQLConvert(NullConverter(reader, "KName"))
                    sLieferadresse = NullConverter(reader, "Lieferadresse")
                    sKontaktadresse = NullConverter(reader, "Kontaktadresse")
                    sFirmenbez = getSQLConvert(NullConverter(reader, "Firmenbezeichnung"))
                    ' Number fields go into the INSERT unquoted, text fields in single quotes, and
                    ' blank values become the bare keyword NULL; for example, KundenNr 17 stays
                    ' 17, and KName O'Neil becomes O`Neil through getSQLConvert and then 'O`Neil'.
                    ' Lieferadresse and Kontaktadresse are also written unquoted, like numbers.
                    If sNr.Trim = "" Then sNr = "NULL"
                    If sKunde.Trim = "" Then sKunde = "NULL" Else sKunde = "'" & sKunde & "'"
                    If sLieferadresse.Trim = "" Then sLieferadresse = "NULL"
                    If sKontaktadresse.Trim = "" Then sKontaktadresse = "NULL"
                    If sFirmenbez.Trim = "" Then sFirmenbez = "NULL" Else sFirmenbez = "'" & sFirmenbez & "'"
                    ' Backticks quote the column names so hyphenated names such as Kunden-Nr parse
                    ' in the Jet SQL.
                    sSQL = "INSERT INTO Kunden (`Kunden-Nr`, `KName`, `Lieferadresse`, `Kontaktadresse`, `Firmenbezeichnung`) VALUES (" & sNr & ", " & sKunde & ", " & sLieferadresse & ", " & sKontaktadresse & ", " & sFirmenbez & ");"
                    SQLExecute(sSQL, sPfadMDB)
                    ' DoEvents lets the window repaint the progress bar and status text between
                    ' inserts; it also processes clicks, which is why Start checks bLaeuftJN.
                    System.Windows.Forms.Application.DoEvents()
                Loop
                ' The reader is closed before its connection, since an open reader keeps the
                ' connection busy.
                reader.Close()

                ' cmd.Connection is the same object as cn, so these calls and the cn calls below
                ' act on one connection.
                cmd.Connection.Close()
                cmd.Connection.Dispose()
                cmd.Dispose()

                cn.Close()
                cn.Dispose()
            End If

            'Lieferanten-Tabelle
            StatusText.Text = "Lieferanten..."
            anzRowsACCDB = getRowCount("Lieferanten", sPfadACCDB)
            Progress1.Maximum = anzRowsACCDB
            anzRowsCurrent = 0

            If anzRowsACCDB > 0 Then
                cn.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & sPfadACCDB & ";"
                cmd.Connection = cn
                ' Same pattern as the Kunden section, for suppliers.
                sSQL = "SELECT [Lieferanten-Nr] As LieferantenNr, LName, Kontaktadresse, Firmenbezeichnung From Lieferanten;"
                cmd.CommandText = sSQL
                cn.Open()   'Verbindung öffnen

                reader = cmd.ExecuteReader()
                ' Daten auslesen, solange es welche gibt '
                Do While reader.Read
                    anzRowsCurrent += 1
                    Progress1.Value = anzRowsCurrent
                    ' The number, address and company variables are shared with the Kunden section
                    ' but are reassigned here before any use.
                    sLieferantenNr = NullConverter(reader, "LieferantenNr")
                    sLieferant = getSQLConvert(NullConverter(reader, "LName"))
                    sKontaktadresse = NullConverter(reader, "Kontaktadresse")
                    sFirmenbez = getSQLConvert(NullConverter(reader, "Firmenbezeichnung"))
                    If sLieferantenNr.Trim = "" Then sLieferantenNr = "NULL"
                    If sLieferant.Trim = "" Then sLieferant = "NULL" Else sLieferant = "'" & sLieferant & "'"
                    If sKontaktadresse.Trim = "" Then sKontaktadresse = "NULL"
                    If sFirmenbez.Trim = "" Then sFirmenbez = "NULL" Else sFirmenbez = "'" & sFirmenbez & "'"

                    sSQL = "INSERT INTO Lieferanten (`Lieferanten-Nr`, `LName`, `Kontaktadresse`, `Firmenbezeichnung`) VALUES (" & sLieferantenNr & ", " & sLieferant & ", " & sKontaktadresse & ", " & sFirmenbez & ");"
                    SQLExecute(sSQL, sPfadMDB)
                    System.Windows.Forms.Application.DoEvents()
                Loop
                reader.Close()

                cmd.Connection.Close()
                cmd.Connection.Dispose()
                cmd.Dispose()

                cn.Close()
                cn.Dispose()
            End If

            'Personen-Tabelle
            StatusText.Text = "Personen..."
            anzRowsACCDB = getRowCount("Personen", sPfadACCDB)
            Progress1.Maximum = anzRowsACCDB
            anzRowsCurrent = 0

            If anzRowsACCDB > 0 Then
                cn.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & sPfadACCDB & ";"
                cmd.Connection = cn
                ' Straße is selected without an alias and read below under that same name; the
                ' hyphenated columns get plain aliases.
                sSQL = "SELECT [Ident-Nr] as IdentNr, [Lieferanten-Nr] As LieferantenNr, [Kunden-Nr] As KundenNr, Betrieb, Hinweis, Straße, Land, PLZ, Stadt, Telefon, Fax, [E-Mail] As EMail, Internet From Personen;"
                cmd.CommandText = sSQL
                cn.Open()   'Verbindung öffnen

                reader = cmd.ExecuteReader()
                ' Daten auslesen, solange es welche gibt '
                Do While reader.Read
                    anzRowsCurrent += 1
                    Progress1.Value = anzRowsCurrent
                    ' Ident-, Lieferanten- and Kunden-Nr are inserted unquoted, so they must read
                    ' as plain numbers or be blank.
                    sIdentNr = NullConverter(reader, "IdentNr")
                    sLieferantenNr = NullConverter(reader, "LieferantenNr")
                    sNr = NullConverter(reader, "KundenNr")
                    sBetrieb = getSQLConvert(NullConverter(reader, "Betrieb"))
                    sHinweis = getSQLConvert(NullConverter(reader, "Hinweis"))
                    sStrasse = getSQLConvert(NullConverter(reader, "Straße"))
                    sLand = getSQLConvert(NullConverter(reader, "Land"))
                    sPLZ = getSQLConvert(NullConverter(reader, "PLZ"))
                    sStadt = getSQLConvert(NullConverter(reader, "Stadt"))
                    sTelefon = getSQLConvert(NullConverter(reader, "Telefon"))
                    ' Spaces are removed from phone and fax before quoting, e.g. "0711 123 45"
                    ' becomes "071112345".
                    If sTelefon.Trim <> "" Then sTelefon = sTelefon.Replace(" ", "") 'Leerzeichen entfernen
                    sFax = getSQLConvert(NullConverter(reader, "Fax"))
                    If sFax.Trim <> "" Then sFax = sFax.Replace(" ", "") 'Leerzeichen entfernen
                    sEMail = getSQLConvert(NullConverter(reader, "EMail"))
                    sInternet = getSQLConvert(NullConverter(reader, "Internet"))
                    If sIdentNr.Trim = "" Then sIdentNr = "NULL"
                    If sLieferantenNr.Trim = "" Then sLieferantenNr = "NULL"
                    If sNr.Trim = "" Then sNr = "NULL"
                    If sBetrieb.Trim = "" Then sBetrieb = "NULL" Else sBetrieb = "'" & sBetrieb & "'"
                    If sHinweis.Trim = "" Then sHinweis = "NULL" Else sHinweis = "'" & sHinweis & "'"
                    If sStrasse.Trim = "" Then sStrasse = "NULL" Else sStrasse = "'" & sStrasse & "'"
                    If sLand.Trim = "" Then sLand = "NULL" Else sLand = "'" & sLand & "'"
                    If sPLZ.Trim = "" Then sPLZ = "NULL" Else sPLZ = "'" & sPLZ & "'"
                    If sStadt.Trim = "" Then sStadt = "NULL" Else sStadt = "'" & sStadt & "'"
                    If sTelefon.Trim = "" Then sTelefon = "NULL" Else sTelefon = "'" & sTelefon & "'"
                    If sFax.Trim = "" Then sFax = "NULL" Else sFax = "'" & sFax & "'"
                    If sEMail.Trim = "" Then sEMail = "NULL" Else sEMail = "'" & sEMail & "'"
                    If sInternet.Trim = "" Then sInternet = "NULL" Else sInternet = "'" & sInternet & "'"


                    sSQL = "INSERT INTO Personen (`Ident-Nr`, `Lieferanten-Nr`, `Kunden-Nr`, `Betrieb`, `Hinweis`, `Straße`, `Land`, `PLZ`, `Stadt`, `Telefon`, `Fax`, `E-Mail`, `Internet`) VALUES (" & sIdentNr & ", " & sLieferantenNr & ", " & sNr & ", " & sBetrieb & ", " & sHinweis & ", " & sStrasse & ", " & sLand & ", " & sPLZ & ", " & sStadt & ", " & sTelefon & ", " & sFax & ", " & sEMail & ", " & sInternet & ");"
                    SQLExecute(sSQL, sPfadMDB)
                    System.Windows.Forms.Application.DoEvents()
                Loop
                reader.Close()

                cmd.Connection.Close()
                cmd.Connection.Dispose()
                cmd.Dispose()

                cn.Close()
                cn.Dispose()
            End If


            'Auftraege-Tabelle
            StatusText.Text = "Aufträge..."
            anzRowsACCDB = getRowCount("Aufträge", sPfadACCDB)
            Progress1.Maximum = anzRowsACCDB
            anzRowsCurrent = 0

            If anzRowsACCDB > 0 Then
                cn.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & sPfadACCDB & ";"
                cmd.Connection = cn
                ' The eight start and end columns are dates and are passed through getSQLDatum
                ' below.
                sSQL = "SELECT [Auftrags-Nr] As AuftragsNr, [Kunden-Nr] As KundenNr, erledigt, KStart, KEnde, FStart, FEnde, MStart, MEnde, IStart, IEnde FROM Aufträge;"
                cmd.CommandText = sSQL
                cn.Open()   'Verbindung öffnen

                reader = cmd.ExecuteReader()
                ' Daten auslesen, solange es welche gibt '
                Do While reader.Read
                    anzRowsCurrent += 1
                    Progress1.Value = anzRowsCurrent
                    sAuftragsNr = NullConverter(reader, "AuftragsNr")
                    sNr = NullConverter(reader, "KundenNr")
                    ' erledigt goes into the INSERT unquoted, exactly as its text came from the
                    ' reader.
                    sErledigt = NullConverter(reader, "erledigt")
                    ' getSQLDatum already returns either a quoted literal or the keyword NULL, so
                    ' the date fields need no blank check below.
                    sKStart = getSQLDatum(NullConverter(reader, "KStart"))
                    sKEnde = getSQLDatum(NullConverter(reader, "KEnde"))
                    sFStart = getSQLDatum(NullConverter(reader, "FStart"))
                    sFEnde = getSQLDatum(NullConverter(reader, "FEnde"))
                    sMStart = getSQLDatum(NullConverter(reader, "MStart"))
                    sMEnde = getSQLDatum(NullConverter(reader, "MEnde"))
                    sIStart = getSQLDatum(NullConverter(reader, "IStart"))
                    sIEnde = getSQLDatum(NullConverter(reader, "IEnde"))
                    If sAuftragsNr.Trim = "" Then sAuftragsNr = "NULL"
                    If sNr.Trim = "" Then sNr = "NULL"
                    If sErledigt.Trim = "" Then sErledigt = "NULL"

                    sSQL = "INSERT INTO Aufträge (`Auftrags-Nr`, `Kunden-Nr`, `erledigt`, `KStart`, `KEnde`, `FStart`, `FEnde`, `MStart`, `MEnde`, `IStart`, `IEnde`) VALUES (" & sAuftragsNr & ", " & sNr & ", " & sErledigt & ", " & sKStart & ", " & sKEnde & ", " & sFStart & ", " & sFEnde & ", " & sMStart & ", " & sMEnde & ", " & sIStart & ", " & sIEnde & ");"
                    SQLExecute(sSQL, sPfadMDB)
                    System.Windows.Forms.Application.DoEvents()
                Loop
                reader.Close()

                cmd.Connection.Close()
                cmd.Connection.Dispose()
                cmd.Dispose()

                cn.Close()
                cn.Dispose()
            End If

            'Auftragsdetails-Tabelle
            StatusText.Text = "Auftragsdetails..."
            anzRowsACCDB = getRowCount("Auftragsdetails", sPfadACCDB)
            Progress1.Maximum = anzRowsACCDB
            anzRowsCurrent = 0

            If anzRowsACCDB > 0 Then
                cn.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & sPfadACCDB & ";"
                cmd.Connection = cn
                ' The price is read as text and turned into an invariant decimal literal before
                ' the INSERT.
                sSQL = "Select [VK-PreisE] As VKPreisE, Termin, [Auftrags-Nr] As AuftragsNr, [Auftragsdetails-Nr] As AuftragsdetailsNr, erledigt From Auftragsdetails;"
                cmd.CommandText = sSQL
                cn.Open()   'Verbindung öffnen

                reader = cmd.ExecuteReader()
                ' Daten auslesen, solange es welche gibt '
                Do While reader.Read
                    anzRowsCurrent += 1
                    Progress1.Value = anzRowsCurrent
                    sErledigt = NullConverter(reader, "erledigt")
                    sAuftragsNr = NullConverter(reader, "AuftragsNr")
                    sVK_PreisE = NullConverter(reader, "VKPreisE")
                    ' Despite its prefix dTermin is a string holding a quoted date literal or
                    ' NULL.
                    dTermin = getSQLDatum(NullConverter(reader, "Termin"))
                    sAuftragdetails_Nr = NullConverter(reader, "AuftragsdetailsNr")
                    'Preis bereinigen -> kein Punkt als Tausendertrennzeichen, Komma als Dezimalstelle durch Punkt ersetzen
                    sVK_PreisE = Replace(sVK_PreisE, ".", "")
                    ' This assumes the reader's text uses '.' as thousands separator and ',' as
                    ' decimal mark, as in German culture settings: "1.234,56" becomes "1234,56"
                    ' and then "1234.56".
                    sVK_PreisE = Replace(sVK_PreisE, ",", ".")
                    'Anpassungen an sonstigen Feldern vornehmen
                    If sVK_PreisE.Trim = "" Then sVK_PreisE = "NULL"
                    If sAuftragsNr.Trim = "" Then sAuftragsNr = "NULL"
                    If sAuftragdetails_Nr.Trim = "" Then sAuftragdetails_Nr = "NULL"
                    If sErledigt.Trim = "" Then sErledigt = "NULL"

                    ' Price, order number, detail number and erledigt are unquoted; only the date
                    ' arrives quoted from getSQLDatum.
                    sSQL = "INSERT INTO Auftragsdetails (`VK-PreisE`, `Termin`, `Auftrags-Nr`, `Auftragsdetails-Nr`, `erledigt`) VALUES (" & sVK_PreisE & ", " & dTermin & ", " & sAuftragsNr & ", " & sAuftragdetails_Nr & ", " & sErledigt & ");"
                    SQLExecute(sSQL, sPfadMDB)
                    System.Windows.Forms.Application.DoEvents()
                Loop
                reader.Close()

                cmd.Connection.Close()
                cmd.Connection.Dispose()
                cmd.Dispose()

                cn.Close()
                cn.Dispose()
            End If

            'Statuszeile updaten
            StatusText.Text = "Fertig!"


        Catch ex As Exception
            ' Any exception ends the run here; the remaining tables are skipped, and rows already
            ' inserted stay in the target because no transaction wraps the run.
            MsgBox(ex.Message)
        Finally
            ' Closes a reader left open by an interrupted loop; the connection is closed even when
            ' it was never opened.
            If reader IsNot Nothing Then reader.Close()
            cn.Close()
            ' Resets the guard on every exit path, including the early Exit Sub after a missing
            ' file.
            bLaeuftJN = False
        End Try
    End Sub

    ''' <summary>
    ''' Prüft, ob eine Datei existiert
    ''' </summary>
    ''' <param name="sDatei">Soll der Pfad einer Datei sein</param>
    ''' <returns>True / False</returns>
    ''' <remarks>Das Ergebnis kann auch False sein, wenn man z.B. nicht genügend Leserechte hat.</remarks>
    Public Shared Function FileExists(ByVal sDatei As String) As Boolean
        ' Any exception from the file system call, for example on a malformed path, is reported as
        ' False rather than raised.
        Try
            If My.Computer.FileSystem.FileExists(sDatei) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function

    'Auslesen von Einstellungsdaten aus der „Windows-Registry“:
    Public Shared Function getREG(ByVal Key As String, Optional ByVal DefaultVal As String = "") As String
        ' GetSetting reads from the per-user VB and VBA program settings in the registry and
        ' returns DefaultVal when the key is missing.
        getREG = GetSetting("Beispiel Softwarehaus", "ALTATEC", Key, DefaultVal)
    End Function
    Public Shared Sub WriteReg(ByVal sValue As String, ByVal sWert As String)
        ' Writes to the same application and section that getREG reads, so saved paths are found
        ' again on the next start.
        SaveSetting("Beispiel Softwarehaus", "ALTATEC", sValue, sWert)
    End Sub

    ''' <summary>
    ''' Einen Befehl auf die Datenbank ausführen
    ''' </summary>
    ''' <param name="sSQL">Eigentlicher Befehl (z.B. UPDATE bedingung...)</param>
    ''' <param name="sPfad">Pfad zur Access-Datendank</param>
    ''' <remarks></remarks>
    Public Sub SQLExecute(ByVal sSQL As String, ByVal sPfad As String)
        ' A new connection is opened and closed for every statement, so in Start each inserted row
        ' costs one open and close of the MDB file.
        Dim cn As System.Data.OleDb.OleDbConnection = New OleDbConnection()
        Dim cmd As System.Data.OleDb.OleDbCommand = New OleDbCommand()
        Try
            ' Jet 4.0 handles the older MDB format used as the target.
            cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sPfad & ";"
            cmd.Connection = cn
            cmd.CommandText = sSQL
            cn.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            cmd.Connection.Dispose()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()
        Catch ex As Exception
            ' The error is shown and swallowed, so Start carries on with the next row; a statement
            ' that fails for many rows shows one message per row.
            MsgBox(ex.Message)
        Finally
            ' Disposes the objects when an exception skipped the disposal inside Try; on success
            ' they are disposed a second time.
            cmd.Dispose()
            cn.Dispose()
        End Try
    End Sub 'SQLExecute

    ''' <summary>
    ''' Wie viele Datensätze gibt es?
    ''' </summary>
    ''' <param name="sTabelle">Welche Tabelle soll überprüft werden</param>
    ''' <param name="sPfad">Pfad zur Access-Datendank</param>
    ''' <returns>Gib die Anzahl an Datensätzen zurück</returns>
    ''' <remarks></remarks>
    Public Function getRowCount(ByVal sTabelle As String, ByVal sPfad As String) As Long
        ' The result stays 0 when the count throws, which the callers treat as an empty table.
        getRowCount = 0
        Try
            Dim cn As System.Data.OleDb.OleDbConnection = New OleDbConnection()
            Dim cmd As System.Data.OleDb.OleDbCommand = New OleDbCommand()
            Dim sSQL As String = ""
            cn.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & sPfad & ";"
            cmd.Connection = cn
            ' The table name is concatenated into the query as given, without brackets.
            sSQL = "SELECT count(*) AS Anz FROM " & sTabelle
            cmd.CommandText = sSQL
            cn.Open()   'Verbindung öffnen

            Dim reader As OleDbDataReader = cmd.ExecuteReader()
            ' Daten auslesen, solange es welche gibt '
            Do While reader.Read
                ' A count query returns exactly one row; its value is converted to Long on
                ' assignment.
                getRowCount = reader.Item("Anz")
            Loop
            reader.Close()
            cmd.Connection.Close()
            cmd.Connection.Dispose()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Funktion zur Eliminierung von Null-Werten aus der Datenbank
    '''  Quelle: http://www.codeproject.com/Tips/464545/Common-database-data-handling-mistakes
    ''' </summary>
    ''' <param name="reader">Angabedes OleDB Data Readers</param>
    ''' <param name="columnName">Angab des Datenbankfeldes</param>
    ''' <returns>Antwort: was immer aus der Datenbank rauskommt, ausser DBNull - dann gibt er "" zurück</returns>
    ''' <remarks></remarks>
    Public Function NullConverter(ByVal reader As System.Data.OleDb.OleDbDataReader, ByVal columnName As String) As String
        ' Reads the column by name; a missing name throws, which the caller's handler catches.
        Dim returnValue As Object = Nothing
        returnValue = reader.Item(columnName)
        ' DBNull becomes "", which the callers then map to NULL; other values are converted to
        ' String on return, e.g. the number 17 becomes "17".
        If TypeOf returnValue Is DBNull Then
            returnValue = ""
        End If
        Return returnValue
    End Function

    'Konvertierungen eines "Feldinhaltes" für die SQL-Anweisung
    Public Function getSQLConvert(ByVal sWert As String) As String
        ' Single quotes are turned into backticks, so a value wrapped in single quotes by the
        ' callers cannot end its literal early: "O'Neil" becomes "O`Neil".
        getSQLConvert = sWert
        'Hochkommata durch das ` ersetzen - weil in den Feldern ich das ' für besondere Zwecke (z.B. Druck Hochkommata links, etwas als Überschrift) verwenden'
        getSQLConvert = getSQLConvert.Replace("'", "`")
    End Function

    ''' <summary>
    ''' Expects text of the form dd.MM.yyyy, optionally followed by a time: "05.03.2021 00:00:00"
    ''' gives day 05 from positions 0-1, month 03 from 3-4 and year 2021 from 6-9, returning
    ''' '2021-03-05' with quotes; "" returns NULL unquoted, and a string shorter than ten characters
    ''' throws, which ends the run in Start's handler.
    ''' </summary>
    Public Function getSQLDatum(ByVal sWert As String) As String
        getSQLDatum = ""
        If sWert = "" Then
            getSQLDatum = "NULL"
        Else
            Dim d As String = ""
            Dim m As String = ""
            Dim y As String = ""
            d = sWert.Substring(0, 2)
            m = sWert.Substring(3, 2)
            y = sWert.Substring(6, 4)
            getSQLDatum = y & "-" & m & "-" & d
            getSQLDatum = "'" & getSQLDatum & "'"
        End If
    End Function


End Class
