' Exports DMS records and imports scanned PDFs, logging any failure through altatecWriteLine
' rather than raising it. Export_DMS3 writes a key=value index file named after the correspondence
' number into gWAVPfad + "DMS\" and copies the matching document next to it under the same base
' name. Depending on the result, it then deletes the record's row from the dms table.
' ScannDokumenteEinlesen reads date, time and address number from the name of each S22C*.pdf file
' and passes them, chosen by sWas, to the Melvomex or Teppichpflege routine. Each routine checks
' the address in its own local MySQL database, copies the PDF into a fixed archive folder, inserts
' a korrespondenz row, and deletes the source file only when the insert succeeded. Option Compare
' Text makes =, <> and InStr ignore case, so the gAnpassungsnummer tests below also match "medser"
' or "Dental".
Option Compare Text

Imports System.Data.Odbc
Imports ADODB
Imports System.IO
Imports System.Net.Dns
Imports Telerik.Windows.Controls
Imports System.Threading
Imports MySql.Data.MySqlClient
Imports System.Text

Partial Public Class ServerClass

    ''' <summary>
    ''' Besides the parameters, it depends only on the shared gWAVPfad and gAnpassungsnummer. Write,
    ''' copy and delete failures are each caught and logged, so a failed step does not stop the
    ''' steps after it.
    ''' </summary>
    Public Shared Sub Export_DMS3(sDMSID As String,
                                  sBelegnummer As String,
                                  sBelegart As String,
                                  sBelegdatum As String,
                                  sAuftragsnummer As String,
                                  sKundenNummer As String,
                                  sFirma As String,
                                  sDateiname As String,
                                  sDateiPrefix As String,
                                  ssKorrNummer As String,
                                  sBetreff As String,
                                  sStatus As String,
                                  sBetrag As String,
                                  sKorrespondenz_von As String,
                                  sKorrespondenz_an As String,
                                  Sicherheitsstufe As String,
                                  Ort As String,
                                  Seriennummern As String,
                                  bAusDateiAnhangJN As Boolean)

        'Par1: MySQL-DMS-Tabellen-ID 
        'Par2: MySQL-Tabelle: ClientDatensatz:  Zs-Rechnung-Wartung##Nummer
        'Par3: MySQL-Tabelle: ClientDatensatz:  Zs-Rechnung-Wartung##Art
        'Par4: MySQL-Tabelle: ClientDatensatz:  Zs-Rechnung-Wartung##Datum
        'Par5: MySQL-Tabelle: ClientDatensatz:  Zs-Rechnung-Wartung##Auftragsnummer
        'Par6: MySQL-Tabelle: Adressen##ALTATECNummer
        'Par7: MySQL-Tabelle: Adressen##Firma1

        'Par8: WAV-Pfad+FritzBox-Datei: MySQL-DMS-Dateiname
        'Par9: MySQL-DMS-Tabelle: DateiPrefix 
        'Par10: Z.B.: "2016012101" - Korrespondenz-Nummer (ssKorrNummer) = Dateiname


        '#######################################################################################
        '## 05.02.2016- Für DMS3-Tabelle auch: ClientDatensatz:  Dateiname suchen
        '#######################################################################################
        'MySQL-DMS-Tabelle: Prefix = DOKUMENTAUFTRAG  --> "
        'MySQL-DMS-Tabelle: Prefix = DOKUMENTADRESSE  --> "
        'MySQL-DMS-Tabelle: Prefix = AR   --> d:\DATEN\SCANN\
        'MySQL-DMS-Tabelle: Prefix = AH   --> d:\Wav\MiBeMit\Anhang\
        'MySQL-DMS-Tabelle: Prefix = FF   --> d:\Wav\MiBeMit\Fritz\
        'MySQL-DMS-Tabelle: Prefix = RE   --> d:\Wav\MiBeMit\KOPIEN\

        '// 02.01.2017
        '// ALTATECNummer statt Kundennummer
        '// wenn Anpassungsnummer = MEDSER
        '// Ort und Seriennummern mit übergeben

        'Laut DMS3-Manual:
        '##########################################################
        '[Allgemein]
        'Belegnummer=205
        'Belegart=Auftrag
        'Belegdatum=01.01.2000
        'Auftragsnummer=100
        'Kundennummer=100474
        'Suchname=Muster GmbH
        'Betreff=Kraftstofftank undicht
        'Status=erledigt
        'Betrag=231,8 ' Formeln werden in Excel dadurch mit '=' gekennzeichnet. 
        '                Durch das erste '= 231,8 ' automatisch in den Double-Wert 231,8 
        '                konvertiert. Wenn zuerst an der Anwendung der Import 
        '                vorbereitet wird (DMS3Vorbereiten_Datei.exe), dann wird die 
        '                Zahlenfolge als Formel übernommen. Trotzdem wird der Int-Wert korrekt nach VB6 übertragen.
        'Korrespondenz_von=System
        'Korrespondenz_an=Qualitätsmanagement (Rechnung)
        'Sicherheitsstufe=1
        '##########################################################

        '[Allgemein]
        'Belegnummer=
        'Belegart=
        'Belegdatum=
        'Auftragsnummer=
        'ALTATECNummer=
        'Suchname=
        'Betreff=
        'Status=
        'Betrag=
        'Korrespondenz_von=
        'Korrespondenz_an=
        'Sicherheitsstufe=
        'Ort=
        'Seriennummern=

        If sBetrag = "" Then
            ' An empty amount becomes "0", so the Betrag line always carries a number.
            sBetrag = "0"
        End If

        ' Each field is cut to a fixed maximum length (Belegdatum to 10, enough for dd.mm.yyyy).
        ' ssKorrNummer, sDateiname and Seriennummern are not cut.
        sBelegnummer = StringAbschneiden(sBelegnummer, 50, True)
        sBelegart = StringAbschneiden(sBelegart, 50, True)
        sBelegdatum = StringAbschneiden(sBelegdatum, 10, True)
        sAuftragsnummer = StringAbschneiden(sAuftragsnummer, 50, True)
        sKundenNummer = StringAbschneiden(sKundenNummer, 50, True)
        sFirma = StringAbschneiden(sFirma, 100, True)
        sBetreff = StringAbschneiden(sBetreff, 100, True)
        sStatus = StringAbschneiden(sStatus, 50, True)
        sKorrespondenz_von = StringAbschneiden(sKorrespondenz_von, 50, True)
        sKorrespondenz_an = StringAbschneiden(sKorrespondenz_an, 100, True)
        Ort = StringAbschneiden(Ort, 50, True)



        ' A non-numeric level, including an empty one, falls back to "2". For example, "" becomes
        ' "2" and "1" stays "1".
        If Not IsNumeric(Sicherheitsstufe) Then Sicherheitsstufe = "2"
        '// Pfad erstellen
        Dim sPfad As String = gWAVPfad + "DMS\"
        ' Both paths stay empty until the Select Case below sets them.
        Dim sQuellDatei As String = ""
        Dim sZielDatei As String = ""

        Try
            ' MkDir throws when the folder already exists. The empty Catch lets every later export
            ' reuse the folder.
            MkDir(sPfad)
        Catch ex As Exception

        End Try

        'START mit Werte füllen
        Dim sAusgabestring As String = "Belegnummer=" & sBelegnummer & vbCrLf
        ' The lines are CRLF-separated key=value pairs in the same order as the DMS3 layout shown
        ' above.
        sAusgabestring = sAusgabestring & "Belegart=" & sBelegart & vbCrLf
        sAusgabestring = sAusgabestring & "Belegdatum=" & sBelegdatum & vbCrLf
        sAusgabestring = sAusgabestring & "Auftragsnummer=" & sAuftragsnummer & vbCrLf
        ' Under MEDSER, the customer number is written with the key ALTATECNummer instead of
        ' Kundennummer.
        If gAnpassungsnummer = "MEDSER" Then
            sAusgabestring = sAusgabestring & "ALTATECNummer=" & sKundenNummer & vbCrLf
        Else
            sAusgabestring = sAusgabestring & "Kundennummer=" & sKundenNummer & vbCrLf
        End If

        sAusgabestring = sAusgabestring & "Suchname=" & sFirma & vbCrLf
        sAusgabestring = sAusgabestring & "Betreff=" & sBetreff & vbCrLf
        sAusgabestring = sAusgabestring & "Status=" & sStatus & vbCrLf
        sAusgabestring = sAusgabestring & "Betrag=" & sBetrag & vbCrLf '///// WICHTIG!
        sAusgabestring = sAusgabestring & "Korrespondenz_von=" & sKorrespondenz_von & vbCrLf
        sAusgabestring = sAusgabestring & "Korrespondenz_an=" & sKorrespondenz_an & vbCrLf
        sAusgabestring = sAusgabestring & "Sicherheitsstufe=" & Sicherheitsstufe & vbCrLf
        ' Under MEDSER, Seriennummern is the last line. Otherwise Ort ends the text. WriteLine
        ' adds the final line break in both cases.
        If gAnpassungsnummer = "MEDSER" Then
            sAusgabestring = sAusgabestring & "Ort=" & Ort & vbCrLf
            sAusgabestring = sAusgabestring & "Seriennummern=" & Seriennummern
        Else
            sAusgabestring = sAusgabestring & "Ort=" & Ort
        End If


        Dim MyEncoding As Encoding
        ' DENTAL writes no index file at all. Every other setting writes it in code page 1252 and
        ' overwrites any earlier file, because append is False.
        If gAnpassungsnummer <> "DENTAL" Then
            Try
                MyEncoding = System.Text.Encoding.GetEncoding(1252)
                ' For example, with gWAVPfad "D:\WAV\" and ssKorrNummer "2016012101", the file is
                ' "D:\WAV\DMS\2016012101.TXT".
                Dim writer As New StreamWriter(sPfad + ssKorrNummer + ".TXT", False, MyEncoding)
                writer.WriteLine(sAusgabestring)
                writer.Close()
            Catch exx As Exception
                ' A write failure is only logged. The document copy below still runs, and the
                ' later FileExists check on the .TXT decides whether the row is deleted.
                altatecWriteLine("Export_DMS3 | " & getErr(exx), "drot", 15000, True, CStr(0), "", "", "Export_DMS3", False, True, False, "", "", 0L)
            End Try
        End If

        '// Datei suchen und kopieren
        Select Case sDateiPrefix.ToUpper.Trim
            ' The prefix is trimmed and upper-cased before matching. The two DOKUMENT prefixes
            ' treat sDateiname as a full source path. Every target is sPfad + ssKorrNummer + the
            ' last four characters of the upper-cased name, so "brief.pdf" becomes
            ' "...\DMS\2016012101.PDF".
            Case "DOKUMENTAUFTRAG", "DOKUMENTADRESSE"
                sQuellDatei = sDateiname
                sZielDatei = sPfad + ssKorrNummer + Right(sDateiname.ToUpper, 4)
            Case "AR"
                ' Every "WAV" in gWAVPfad is replaced by "SCANN", ignoring case (start 1, count -1
                ' = all). For example, "D:\WAV\" gives "D:\SCANN\" + sDateiname.
                sQuellDatei = Replace(gWAVPfad, "WAV", "SCANN", 1, -1, CompareMethod.Text) & sDateiname
                sZielDatei = sPfad + ssKorrNummer + Right(sDateiname.ToUpper, 4)
            Case "AH"
                ' Attachments come from the Anhang subfolder of gWAVPfad.
                sQuellDatei = gWAVPfad + "Anhang\" + sDateiname
                sZielDatei = sPfad + ssKorrNummer + Right(sDateiname.ToUpper, 4)
            Case "FF"
                ' FF documents come from the Fritz subfolder of gWAVPfad.
                sQuellDatei = gWAVPfad + "Fritz\" + sDateiname
                sZielDatei = sPfad + ssKorrNummer + Right(sDateiname.ToUpper, 4)
            Case Else
                ' RE and any unlisted prefix fall through to the KOPIEN subfolder.
                sQuellDatei = gWAVPfad + "KOPIEN\" + sDateiname
                sZielDatei = sPfad + ssKorrNummer + Right(sDateiname.ToUpper, 4)
        End Select
        Try
            ' A missing source file is logged, not raised. The target is then simply absent when
            ' it is checked below.
            If FileExists(sQuellDatei) Then
                FileCopy(sQuellDatei, sZielDatei)
            Else
                altatecWriteLine("Export_DMS3 | Datei '" & sQuellDatei & "' nicht vorhanden!", "drot", 15000, True, CStr(0), "", "", "Export_DMS3", False, True, False, "", "", 0L)
            End If

        Catch ex As Exception
            altatecWriteLine("Export_DMS3 | Datei '" & sQuellDatei & "' konnte nicht kopiert werden!" & vbCrLf & getErr(ex), "drot", 15000, True, CStr(0), "", "", "Export_DMS3", False, True, False, "", "", 0L)
        End Try

        ' DENTAL writes no .TXT file, so for DENTAL the check counts as passed.
        Dim bTXTVorhanden As Boolean = False
        If gAnpassungsnummer <> "DENTAL" Then
            bTXTVorhanden = FileExists(sPfad + ssKorrNummer + ".TXT")
        Else
            bTXTVorhanden = True
        End If

        'Löschen
        Try
            ' Outcomes: without the .TXT, only a log line is written and the dms row is kept for a
            ' later run. Attachment exports only log and never delete. All other exports delete
            ' the dms row whether or not the document arrived, and only when sDMSID is numeric.
            If bTXTVorhanden Then
                If bAusDateiAnhangJN = True Then
                    If FileExists(sZielDatei) Then
                        ' Attachment exports report success or a missing target, but leave the dms
                        ' row untouched.
                        altatecWriteLine("  KorrID '" & ssKorrNummer & "' übertragen.", "weiß", 0, True, CStr(0), "", "", "Export_DMS3", False, True, False, "", "", 0L)
                    Else
                        altatecWriteLine("  Datei '" & sZielDatei & "' nicht gefunden.", "rot", 2000, True, CStr(0), "", "", "Export_DMS3", False, True, False, "", "", 0L)
                    End If
                Else
                    ' A copied document is reported as transferred, and its queue row is deleted.
                    If FileExists(sZielDatei) Then
                        altatecWriteLine("  KorrID '" & ssKorrNummer & "' übertragen.", "weiß", 0, True, CStr(0), "", "", "Export_DMS3", False, True, False, "", "", 0L)
                        'MySQLClient löscht nun selbstständig die Records, die übertragen worden sind.
                        If IsNumeric(sDMSID) Then SQLExecute("DELETE FROM dms Where Nummer=" & sDMSID & ";", "", False)
                    Else
                        ' A missing document is still followed by deleting the row, so the same
                        ' entry is not exported again.
                        altatecWriteLine("  Datei '" & sZielDatei & "' nicht gefunden.", "rot", 2000, True, CStr(0), "", "", "Export_DMS3", False, True, False, "", "", 0L)
                        'MySQLClient löscht nun selbstständig die Records, die übertragen worden sind.
                        If IsNumeric(sDMSID) Then SQLExecute("DELETE FROM dms Where Nummer=" & sDMSID & ";", "", False)

                    End If
                End If

            Else
                altatecWriteLine("  Datei '" & sPfad + ssKorrNummer + ".TXT" & "' nicht gefunden.", "rot", 2000, True, CStr(0), "", "", "Export_DMS3", False, True, False, "", "", 0L)
            End If
        Catch ex As Exception
            ' Any exception from logging or from the DELETE lands here. The row may then still
            ' exist.
            altatecWriteLine("Export_DMS3 | Fehler beim löschen des Datensatzes!" & vbCrLf & getErr(ex), "drot", 15000, True, CStr(0), "", "", "Export_DMS3", False, True, False, "", "", 0L)
        End Try

    End Sub

    'Scannordner ist immer der D-LW (Damit man nicht immer das Scannverzeichnis konfigurieren muss)
    Public Shared Sub ScannDokumenteEinlesenMelvomex(sDatum As String, sALTATECNummer As String, sDatei As String, sPfad As String)
        ' Nothing is processed unless the archive folder exists. The file stays in the scan folder
        ' for the next run.
        Try
            If DirExists("d:\DATEN\ALTATEC2\Scann\SicherheitsStufe2\\", False) Then
                ' Connects to the local database "altatec". Pooling is off, so each call opens a
                ' fresh connection.
                Dim strVerbindung As String = "server=127.0.0.1;user id=root; password=YOUR_PASSWORD; database=altatec; port=3306; pooling=false; Connect Timeout=1000;"
                Dim bVorhanden As Boolean
                Dim MysqlConn_Local As MySqlConnection = New MySqlConnection
                '// Adresse suchen, um die Korrespondenz zuzuweisen
                MysqlConn_Local.ConnectionString = strVerbindung
                MysqlConn_Local.Open()
                ' The number is inserted into the SQL text as it stands. The IsNumeric test below
                ' uses AndAlso, so a non-numeric number never reaches DatensatzExists.
                Dim sSQL As String = "SELECT ALTATECNummer FROM Adressen Where ALTATECNummer=" + sALTATECNummer + ";"
                Dim reader As MySqlDataReader = Nothing
                ' bVorhanden is True only when the number is numeric and the address row exists.
                If IsNumeric(sALTATECNummer) AndAlso DatensatzExists(sSQL, MysqlConn_Local, reader) Then
                    bVorhanden = True
                Else
                    bVorhanden = False
                End If
                ' The connection is closed before the copy and the insert. getZählerID and
                ' SQLExecute receive only the connection string.
                MysqlConn_Local.Close()
                MysqlConn_Local = Nothing

                ' For an unknown address, nothing is copied, inserted or logged. The PDF stays in
                ' sPfad and is read again on every run.
                If bVorhanden Then
                    '// Kunde
                    FileCopy(sPfad + sDatei, "d:\DATEN\ALTATEC2\Scann\SicherheitsStufe2\\" + sDatei)
                    '// Korrespondenz hinzufügen
                    Dim sNummer As String = getZählerID("korrespondenz", strVerbindung)
                    ' Each entry joins, with gDelimiter, a type letter, a field name, a value and,
                    ' for T entries, a length. Bemerkungen stores a full path, and
                    ' WordPfad_TelefaxNummer stores the path relative to the archive. Only this
                    ' routine sets SicherheitsStufe, to 2.
                    Dim sFelder() As String = {
                                                   "L" + gDelimiter + "Nummer" + gDelimiter + sNummer,
                                                   "L" + gDelimiter + "ALTATECNummer" + gDelimiter + sALTATECNummer,
                                                   "T" + gDelimiter + "Betreff" + gDelimiter + "Gescannt am: " + sDatum + gDelimiter + "50",
                                                   "M" + gDelimiter + "Bemerkungen" + gDelimiter + "D:\ALTATEC2\ALTATEC\SCANN\SicherheitsStufe2\" + sDatei + gDelimiter,
                                                   "D" + gDelimiter + "Uhrzeit" + gDelimiter + sDatum + gDelimiter,
                                                   "M" + gDelimiter + "WordPfad_TelefaxNummer" + gDelimiter + "SicherheitsStufe2\" + sDatei + gDelimiter,
                                                   "T" + gDelimiter + "Anwender" + gDelimiter + "System" + gDelimiter + "30",
                                                   "T" + gDelimiter + "Anwender_Telefon" + gDelimiter + gDelimiter + "50",
                                                   "T" + gDelimiter + "Anwender_Telefax" + gDelimiter + gDelimiter + "50",
                                                   "",
                                                   "",
                                                   "T" + gDelimiter + "Projektnummer" + gDelimiter + gDelimiter + "60",
                                                   "",
                                                   "L" + gDelimiter + "SicherheitsStufe" + gDelimiter + "2" + gDelimiter
                                                   }

                    ' SQLExecute returns a string. An empty string after Trim counts as success,
                    ' and anything else is logged as the error text.
                    Dim s As String = SQLExecute(MakeInsertString("korrespondenz", sFelder), strVerbindung, False)
                    '// Bei Erfolg löschen
                    If s.Trim = "" Then
                        ' The source is deleted only after a successful insert and only while the
                        ' archived copy exists. A failed FileCopy has already thrown into the
                        ' Catch, keeping the source.
                        If FileExists("d:\DATEN\ALTATEC2\Scann\SicherheitsStufe2\\" + sDatei) Then
                            Kill(sPfad + sDatei)
                        End If
                    Else
                        ' After a failed insert, the archived copy and the source both remain. A
                        ' later run copies the file again and retries the insert.
                        altatecWriteLine("ScannDokumenteEinlesenMelvomex | " + s.Trim, "drot", 15000, True, CStr(0), "", "", "ScannDokumenteEinlesenMelvomex", False, True, False, "", "", 0L)
                    End If
                End If
            Else
                ' With a missing archive folder, this file is skipped, and the same message
                ' repeats for every scanned file.
                altatecWriteLine("ScannDokumenteEinlesenMelvomex | 'd:\DATEN\ALTATEC2\Scann\SicherheitsStufe2\\' konnte nicht gefunden werden!", "drot", 15000, True, CStr(0), "", "", "ScannDokumenteEinlesenMelvomex", False, True, False, "", "", 0L)
            End If
        Catch ex As Exception
            ' Connection, counter or copy errors end up here. The source file is not deleted.
            altatecWriteLine("ScannDokumenteEinlesenMelvomex | " & getErr(ex), "drot", 15000, True, CStr(0), "", "", "ScannDokumenteEinlesenMelvomex", False, True, False, "", "", 0L)
        End Try
    End Sub

    'Scannordner ist immer der D-LW (Damit man nicht immer das Scannverzeichnis konfigurieren muss)
    Public Shared Sub ScannDokumenteEinlesenTeppichpflege(sDatum As String, sALTATECNummer As String, sDatei As String, sPfad As String)
        ' Same flow as the Melvomex routine, but with the database altatec_kunde_tp and the
        ' archive folder d:\DATEN\ALTATEC\Scann\. The record stores K:\SCANN\ paths and sets no
        ' SicherheitsStufe.
        Try
            Dim strVerbindung As String = "server=127.0.0.1;user id=root; password=YOUR_PASSWORD; database=altatec_kunde_tp; port=3306; pooling=false; Connect Timeout=1000;"
            ' The archive folder must exist before any database access takes place.
            If DirExists("d:\DATEN\ALTATEC\Scann\", False) Then
                Dim bVorhanden As Boolean
                Dim MysqlConn_Local As MySqlConnection = New MySqlConnection
                '// Adresse suchen, um die Korrespondenz zuzuweisen
                MysqlConn_Local.ConnectionString = strVerbindung
                MysqlConn_Local.Open()

                Dim sSQL As String = "SELECT ALTATECNummer FROM Adressen Where ALTATECNummer=" + sALTATECNummer + ";"
                Dim reader As MySqlDataReader = Nothing
                ' As above, the address must be numeric and present in Adressen.
                If IsNumeric(sALTATECNummer) AndAlso DatensatzExists(sSQL, MysqlConn_Local, reader) Then
                    bVorhanden = True
                Else
                    bVorhanden = False
                End If
                ' The connection is closed before the counter and the insert, which get only the
                ' connection string.
                MysqlConn_Local.Close()
                MysqlConn_Local = Nothing

                ' An unknown address leaves the PDF in place without any log entry.
                If bVorhanden Then
                    '// Kunde
                    FileCopy(sPfad + sDatei, "d:\DATEN\ALTATEC\Scann\" + sDatei)
                    '// Korrespondenz hinzufügen
                    Dim sNummer As String = getZählerID("korrespondenz", strVerbindung)
                    ' Both path fields here point to K:\SCANN\ rather than the folder the file is
                    ' copied to.
                    Dim sFelder() As String = {
                                                   "L" + gDelimiter + "Nummer" + gDelimiter + sNummer,
                                                   "L" + gDelimiter + "ALTATECNummer" + gDelimiter + sALTATECNummer,
                                                   "T" + gDelimiter + "Betreff" + gDelimiter + "Gescannt am: " + sDatum + gDelimiter + "50",
                                                   "M" + gDelimiter + "Bemerkungen" + gDelimiter + "K:\SCANN\" + sDatei + gDelimiter,
                                                   "D" + gDelimiter + "Uhrzeit" + gDelimiter + sDatum + gDelimiter,
                                                   "M" + gDelimiter + "WordPfad_TelefaxNummer" + gDelimiter + "K:\SCANN\" + sDatei + gDelimiter,
                                                   "T" + gDelimiter + "Anwender" + gDelimiter + "System" + gDelimiter + "30",
                                                   "T" + gDelimiter + "Anwender_Telefon" + gDelimiter + gDelimiter + "50",
                                                   "T" + gDelimiter + "Anwender_Telefax" + gDelimiter + gDelimiter + "50",
                                                   "",
                                                   "",
                                                   "T" + gDelimiter + "Projektnummer" + gDelimiter + gDelimiter + "60",
                                                   ""
                                                   }

                    ' An empty, trimmed result from SQLExecute counts as a successful insert.
                    Dim s As String = SQLExecute(MakeInsertString("korrespondenz", sFelder), strVerbindung, False)
                    '// Bei Erfolg löschen
                    If s.Trim = "" Then
                        ' Only a successful insert with an existing archived copy removes the
                        ' source PDF.
                        If FileExists("d:\DATEN\ALTATEC\Scann\" + sDatei) Then
                            Kill(sPfad + sDatei)
                        End If
                    Else
                        altatecWriteLine("ScannDokumenteEinlesenTeppichpflege | " + s.Trim, "drot", 15000, True, CStr(0), "", "", "ScannDokumenteEinlesenTeppichpflege", False, True, False, "", "", 0L)
                    End If
                End If
            Else
                ' A wrong archive path is logged once for every scanned file passed in.
                altatecWriteLine("ScannDokumenteEinlesenTeppichpflege | 'd:\DATEN\ALTATEC\Scann\' Scannpad falsch!", "drot", 15000, True, CStr(0), "", "", "ScannDokumenteEinlesenTeppichpflege", False, True, False, "", "", 0L)
            End If
        Catch ex As Exception
            ' Any exception is logged, and the source file is kept.
            altatecWriteLine("ScannDokumenteEinlesenTeppichpflege | " & getErr(ex), "drot", 15000, True, CStr(0), "", "", "ScannDokumenteEinlesenTeppichpflege", False, True, False, "", "", 0L)
        End Try
    End Sub

    ''' <summary>
    ''' sWas 1 sends files to the Melvomex routine and 2 to the Teppichpflege routine. Other values
    ''' parse each file but import nothing.
    ''' </summary>
    Public Shared Sub ScannDokumenteEinlesen(sPfad As String, sWas As Integer)
        altatecWriteLine("Starte ScannDokumenteEinlesen | sPfad='" & sPfad & "', sWas='" & sWas & "'", "weiß", 0, True, CStr(0), "", "", "ScannDokumenteEinlesen", False, True, False, "", "", 0L)

        Try
            If DirExists(sPfad, False) Then
                Dim sDateiname As String = ""
                Dim sJahr As String = ""
                Dim sMonat As String = ""
                Dim sTag As String = ""
                Dim sStunde As String = ""
                Dim sMinute As String = ""
                Dim sALTATECNummer As String = ""
                '// Dateien abziehen und nach Uhrzeit / ALTATEC-Nummer sortieren
                Dim scanOrdner As New System.IO.DirectoryInfo(sPfad)
                ' Only files matching S22C*.pdf are listed. The list is fixed before the
                ' one-second pause, so files arriving later wait for the next call.
                Dim scanDateien As System.IO.FileInfo() = scanOrdner.GetFiles("S22C*.pdf")
                Thread.Sleep(1000)
                For Each scanDatei As System.IO.FileInfo In scanDateien
                    '// Vars zurückstellen
                    sDateiname = scanDatei.Name

                    ' A nonzero InStr position counts as True, so names without '#' are skipped.
                    ' Mid is 1-based: year at 7-8, day at 9-10, month at 11-12, hour at 13-14,
                    ' minute at 15-16. For example, "S22C012315011430#4711_1.pdf" gives year 23,
                    ' day 15, month 01, and time 14:30.
                    If (InStr(1, sDateiname, "#")) Then
                        sJahr = Mid(sDateiname, 7, 2) ' Jahr  
                        sTag = Mid(sDateiname, 9, 2)  ' Tag   
                        sMonat = Mid(sDateiname, 11, 2) 'Monat
                        sStunde = Mid(sDateiname, 13, 2) 'Stunde
                        sMinute = Mid(sDateiname, 15, 2) 'Minute
                        ' Everything after the first '#' is kept, for example "4711_1.pdf".
                        If sDateiname.Contains("#") Then sALTATECNummer = Right(sDateiname, Len(sDateiname) - InStr(1, sDateiname, "#"))
                        ' Cutting at "_" before "." turns "4711_1.pdf" into "4711". Without "_",
                        ' "4711.pdf" also becomes "4711".
                        If sALTATECNummer.Contains("_") Then sALTATECNummer = Left(sALTATECNummer, InStr(1, sALTATECNummer, "_") - 1)
                        If sALTATECNummer.Contains(".") Then sALTATECNummer = Left(sALTATECNummer, InStr(1, sALTATECNummer, ".") - 1)
                        If sWas = 1 Then
                            altatecWriteLine("Lese Datei: '" & sDateiname & "' (Melvomex)", "weiß", 0, True, CStr(0), "", "", "ScannDokumenteEinlesen", False, True, False, "", "", 0L)
                            ' The date is passed as month.day.20yy hh:mm:00, so the example
                            ' becomes "01.15.2023 14:30:00". It is used in Betreff and in the
                            ' Uhrzeit field.
                            ScannDokumenteEinlesenMelvomex(sMonat & "." & sTag & ".20" & sJahr & " " & sStunde & ":" & sMinute & ":00", sALTATECNummer, sDateiname, sPfad)
                        End If
                        If sWas = 2 Then
                            altatecWriteLine("Lese Datei: '" & sDateiname & "' (TP)", "weiß", 0, True, CStr(0), "", "", "ScannDokumenteEinlesen", False, True, False, "", "", 0L)
                            ' Same date string and number, sent to the Teppichpflege database.
                            ScannDokumenteEinlesenTeppichpflege(sMonat & "." & sTag & ".20" & sJahr & " " & sStunde & ":" & sMinute & ":00", sALTATECNummer, sDateiname, sPfad)

                        End If
                    End If
                Next
            Else
                ' For any sWas other than 1, the message names the Teppich path setting.
                If sWas = 1 Then
                    altatecWriteLine("ScannDokumenteEinlesen | Verzeichnis '" & sPfad & "' (ScannDokumenteEinlesenMelvomexPfad) konnte nicht gefunden werden!", "drot", 15000, True, CStr(0), "", "", "ScannDokumenteEinlesen", False, True, False, "", "", 0L)
                Else
                    altatecWriteLine("ScannDokumenteEinlesen | Verzeichnis '" & sPfad & "' (ScannDokumenteEinlesenTeppichPfad) konnte nicht gefunden werden!", "drot", 15000, True, CStr(0), "", "", "ScannDokumenteEinlesen", False, True, False, "", "", 0L)
                End If

            End If
        Catch ex As Exception
            ' An exception from listing the folder or from the loop stops the remaining files of
            ' this run.
            altatecWriteLine("ScannDokumenteEinlesen | " & getErr(ex), "drot", 15000, True, CStr(0), "", "", "ScannDokumenteEinlesen", False, True, False, "", "", 0L)
        End Try

    End Sub

End Class
