' Imports two data sources into the program's MySQL database. Delivery addresses come from a
' semicolon-separated text file: the target table is emptied and refilled in batches. Personnel
' records come from an Access database, and each employee with a name gets an address row and a
' contact row in `Adressen` and `ansprechpartner`. Both are keyed by the employee number in
' Sonstiges2, so a rerun updates the existing rows instead of adding new ones. Option Compare Text
' makes the string comparisons and InStr searches in this file ignore case.
Option Compare Text

Imports ADODB
Imports Newtonsoft.Json
Imports System.IO
Imports System.Text

Partial Public Class FENVAVEL

    ''' <summary>
    ''' Replaces fenvavel_lieferadressen with the contents of the semicolon-separated export file. Errors
    ''' are logged, not thrown.
    ''' </summary>
    Public Shared Sub FENVAVEL_Lieferadressen()

        ' Declared outside the Try so that the Finally block can still reach the connection and
        ' close it after an error.
        Dim tblLieferadressen As New ADODB.Recordset
        Dim connRW As New ADODB.Connection

        Try

            ' The start time is kept as a string. DateDiff parses it back at the end to log the
            ' duration in whole seconds.
            Dim ImportTime As String = Now.ToString

            Dim strSQL As String = ""
            Dim zähler As Integer = 0
            Dim CodePage As Integer = 850


            altatecWriteLine("Start Import NavKundenLA.TXT ('" & gFENVAVEL_NaviKundenLAPfad & "')...", "cyan", 0, True, CStr(0), "", "", "FENVAVEL_Lieferadressen", False, True, False, "", "", 0L)

            ' The export is decoded with code page 850. Reading it with another code page would
            ' garble non-ASCII characters such as umlauts.
            Dim enc As Encoding = System.Text.Encoding.GetEncoding(CodePage)

            ' The whole file is read into memory before the table is truncated. A missing or
            ' unreadable file therefore raises here, before any rows are deleted, and the Catch
            ' logs it.
            Dim data As String() = System.IO.File.ReadAllLines(gFENVAVEL_NaviKundenLAPfad, enc)

            '** Lieferadressen löschen
            SQLExecute("TRUNCATE `fenvavel_lieferadressen`;", "", False)

            ' From here on the import is a full replace. The table has already been emptied, so an
            ' error later leaves only the rows that were flushed by earlier UpdateBatch calls.
            connRW.Open(mySQL_ConnString)

            strSQL = "SELECT * from fenvavel_lieferadressen;"
            tblLieferadressen.CursorLocation = CursorLocationEnum.adUseClient
            ' A client-side cursor with batch-optimistic locking keeps new rows in memory until
            ' UpdateBatch sends them. `SELECT *` supplies the field list for AddNew.
            tblLieferadressen.Open(strSQL, connRW, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockBatchOptimistic)

            For Each zeile As String In data

                ' The fields below go up to index 30, so every line needs at least 31 fields. A
                ' shorter or empty line is skipped.
                Dim daten() As String = zeile.Split(";"c)
                If daten.Length < 31 Then Continue For

                ' Writes progress to the console only, showing the customer number and Name1 and
                ' Name2 joined and trimmed.
                Console.WriteLine("  Kunde: '" & daten(0) & "', '" & Trim(daten(2) & " " & daten(3)) & "'...")

                tblLieferadressen.AddNew()

                FieldUpdate(tblLieferadressen, "Kundennummer", daten(0), False)
                FieldUpdate(tblLieferadressen, "Code", daten(1), False)
                FieldUpdate(tblLieferadressen, "Name1", daten(2), False)
                FieldUpdate(tblLieferadressen, "Name2", daten(3), False)
                FieldUpdate(tblLieferadressen, "Strasse", daten(4), False)
                FieldUpdate(tblLieferadressen, "Strasse2", daten(5), False)
                ' Columns are mapped by position, not in file order. For example, Land comes from
                ' field 13, PLZ from 18 and Ort from 6, so a change to the export layout must be
                ' mirrored here.
                FieldUpdate(tblLieferadressen, "Land", daten(13), False)
                FieldUpdate(tblLieferadressen, "PLZ", daten(18), False)
                FieldUpdate(tblLieferadressen, "Ort", daten(6), False)
                FieldUpdate(tblLieferadressen, "Kontakt", daten(7), False)
                FieldUpdate(tblLieferadressen, "Telefon", daten(8), False)
                FieldUpdate(tblLieferadressen, "Telefax", daten(16), False)
                FieldUpdate(tblLieferadressen, "Telex", daten(9), False)
                FieldUpdate(tblLieferadressen, "TelexNamengeber", daten(17), False)
                FieldUpdate(tblLieferadressen, "Email", daten(20), False)
                FieldUpdate(tblLieferadressen, "Internet", daten(21), False)

                FieldUpdate(tblLieferadressen, "Lieferbedingungen", daten(10), False)
                FieldUpdate(tblLieferadressen, "Zusteller", daten(11), False)
                FieldUpdate(tblLieferadressen, "Transitstelle", daten(12), False)
                FieldUpdate(tblLieferadressen, "KorrigiertAM", daten(14), False)
                FieldUpdate(tblLieferadressen, "Lagerort", daten(15), False)


                FieldUpdate(tblLieferadressen, "Bundesregion", daten(19), False)

                FieldUpdate(tblLieferadressen, "Steuergebiet", daten(22), False)
                FieldUpdate(tblLieferadressen, "Steuerpflichtig", daten(23), False)
                FieldUpdate(tblLieferadressen, "Zustellertransportarten", daten(24), False)

                FieldUpdate(tblLieferadressen, "Servicegebiet", daten(25), False)
                FieldUpdate(tblLieferadressen, "StandardLieferadresse", daten(26), False)

                FieldUpdate(tblLieferadressen, "LieferungInfo", daten(27), False)
                FieldUpdate(tblLieferadressen, "UPSLieferinfo1", daten(28), False)
                FieldUpdate(tblLieferadressen, "UPSLieferinfo2", daten(29), False)
                FieldUpdate(tblLieferadressen, "LieferungInfo2", daten(30), False)


                ' Each imported row gets Version 1, whatever the file contains.
                tblLieferadressen.Fields("Version").Value = 1


                zähler += 1
                ' Flushes every 1000 rows. The counter reaches 1000 after the thousandth AddNew,
                ' 1000 > 999 triggers UpdateBatch, and the counter restarts at 0.
                If zähler > 999 Then
                    tblLieferadressen.UpdateBatch()
                    zähler = 0
                    ' Lets the Windows Forms message loop run between batches so the UI stays
                    ' responsive during long imports.
                    System.Windows.Forms.Application.DoEvents()
                End If


            Next

            ' Sends the rows left over from the last partial batch. For example, 2,500 valid lines
            ' give two flushes inside the loop and 500 rows here.
            tblLieferadressen.UpdateBatch()
            tblLieferadressen.Close()

            connRW.Close()

            altatecWriteLine("Ende Import NavKundenLA.TXT ('" & gFENVAVEL_NaviKundenLAPfad & "'). Dauer: " & DateDiff("s", ImportTime, Now.ToString) & " Sekunden.", "cyan", 5000, True, CStr(0), "", "", "FENVAVEL_Lieferadressen", False, True, False, "", "", 0L)

        Catch ex As System.Exception

            ' Errors are only logged, not rethrown, so the caller cannot tell whether the import
            ' succeeded.
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_Lieferadressen", False, True, False, "", "", 0L)

        Finally

            ' Closes the connection only if it is still open, because on success it was already
            ' closed above.
            If connRW.State <> ObjectStateEnum.adStateClosed Then connRW.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Walks the PERSONAL table and passes each employee with a non-blank name to
    ''' FENVAVEL_PersonalAddAdresse and FENVAVEL_PersonalAddS_User. Errors are logged, not thrown.
    ''' </summary>
    Public Shared Sub FENVAVEL_Personal()

        Try

            Dim ImportTime As String = Now.ToString

            altatecWriteLine("Start Import Personaldaten (Accenon)...", "cyan", 0, True, CStr(0), "", "", "FENVAVEL_Personal", False, True, False, "", "", 0L)

            Dim tblFENVAVEL_Personal As New ADODB.Recordset
            Dim connFENVAVEL_Personal As New ADODB.Connection
            Dim strSQL As String = ""

            ' Opens the Access file through the Jet OLE DB provider. The path and password come
            ' from shared settings.
            connFENVAVEL_Personal.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & gFENVAVEL_PersonalDBPfad & ";Jet OLEDB:Database Password=" & gFENVAVEL_PersonalDBPWD & ";")

            strSQL = "SELECT * from PERSONAL;"
            tblFENVAVEL_Personal.CursorLocation = CursorLocationEnum.adUseClient
            ' The source is only read, so a read-only lock is enough. The current row is handed to
            ' the helper methods as the recordset itself.
            tblFENVAVEL_Personal.Open(strSQL, connFENVAVEL_Personal, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)

            Do While tblFENVAVEL_Personal.EOF = False

                ' Rows whose PENAME is empty or only spaces are skipped entirely, so no address or
                ' contact is created for them.
                If DBNullConverterString(tblFENVAVEL_Personal.Fields("PENAME").Value).Trim() <> "" Then
                    Console.WriteLine("  Importiere Mitarbeiter '" & tblFENVAVEL_Personal.Fields("PEName").Value & "'...")

                    ' The address is written first, then the user. FENVAVEL_PersonalAddAdresse
                    ' catches and logs its own errors, so one bad employee does not stop the loop.
                    FENVAVEL_PersonalAddAdresse(tblFENVAVEL_Personal)
                    FENVAVEL_PersonalAddS_User(tblFENVAVEL_Personal)
                End If

                ' The helpers read fields from the current row, so the cursor must move only after
                ' both have returned.
                tblFENVAVEL_Personal.MoveNext()
            Loop

            tblFENVAVEL_Personal.Close()
            connFENVAVEL_Personal.Close()


            altatecWriteLine("Ende Import Personaldaten (Accenon). Dauer: " & DateDiff("s", ImportTime, Now.ToString) & " Sekunden.", "cyan", 5000, True, CStr(0), "", "", "FENVAVEL_Personal", False, True, False, "", "", 0L)

        Catch ex As System.Exception

            ' An error raised here, for example when the Access file cannot be opened, ends the
            ' whole personnel import after logging.
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_Personal", False, True, False, "", "", 0L)

        End Try

    End Sub

    ''' <summary>
    ''' Creates or updates the address row and the contact row for the employee at the current
    ''' position of the given recordset. Both rows are found by the employee number stored in
    ''' Sonstiges2.
    ''' </summary>
    Public Shared Sub FENVAVEL_PersonalAddAdresse(ByVal FENVAVEL_Personal As ADODB.Recordset)

        Dim tblAdressen As New ADODB.Recordset
        Dim connRW As New ADODB.Connection

        Try


            Dim strSQL As String = ""

            Dim cvPLZ As String = ""
            Dim cvOrt As String = ""
            Dim cvFName As String = ""
            Dim cvLName As String = ""
            Dim NummerAccenon As String = ""
            Dim NummerALTATEC As String = ""


            '** Nummer merken
            NummerAccenon = DBNullConverterString((FENVAVEL_Personal.Fields("PENR").Value))
            ' Escapes the number for a MySQL string literal by doubling backslashes and single
            ' quotes. For example, `A'1` becomes `A''1` inside the WHERE clause.
            Dim sqlNummerAccenon As String = Replace(Replace(NummerAccenon, "\", "\\"), "'", "''")

            connRW.Open(mySQL_ConnString)

            '** Adressentabelle
            strSQL = "SELECT ALTATECNummer, FB1, FB2, MatchCode, Strasse, PLZ, Ort, Land, Sonstiges1, Sonstiges2, Adressgruppe, "
            strSQL = strSQL & "Geändert_von, Geändert_am, Angelegt_von, Angelegt_am "
            ' Sonstiges2 holds the employee number and serves as the lookup key, which is why
            ' rerunning the import updates the existing address.
            strSQL = strSQL & "FROM Adressen WHERE Sonstiges2='" & sqlNummerAccenon & "';"
            tblAdressen.CursorLocation = CursorLocationEnum.adUseClient
            ' If several addresses share the number, only the first row, where the cursor stands,
            ' is updated.
            tblAdressen.Open(strSQL, connRW, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            '** Anlegen, wenn nicht vorhanden
            If tblAdressen.RecordCount = 0 Then

                tblAdressen.AddNew()

                ' A new ALTATECNummer is drawn only for new addresses. Existing ones keep theirs, so
                ' the contact stays linked.
                NummerALTATEC = getZählerID("Adressenzaehler", "")

                tblAdressen.Fields("ALTATECNummer").Value = NummerALTATEC

                FieldUpdate(tblAdressen, "Angelegt_von", "Import", False)
                FieldUpdate(tblAdressen, "Angelegt_am", Now.ToString, False)
                FieldUpdate(tblAdressen, "Geändert_von", "Import", False)
                FieldUpdate(tblAdressen, "Geändert_am", Now.ToString, False)

            Else
                '** Nummer merken
                NummerALTATEC = tblAdressen.Fields("ALTATECNummer").Value
            End If


            '** MatchCode
            FieldUpdate(tblAdressen, "MatchCode", FENVAVEL_Personal.Fields("PENAME").Value, False)

            '** Sonstiges1, Sonstiges2
            FieldUpdate(tblAdressen, "Sonstiges1", DBNullConverterString(FENVAVEL_Personal.Fields("PEFINR").Value), False)
            ' The number is written back, so a newly created row is found by the same WHERE clause
            ' on the next run.
            FieldUpdate(tblAdressen, "Sonstiges2", NummerAccenon, False)

            '** Nachname, Vorname
            Dim text As String = DBNullConverterString(FENVAVEL_Personal.Fields("PENAME").Value)
            ' The name is split at the first comma. For example, "Müller, Hans" has its comma at
            ' position 7, so Left takes 6 characters ("Müller") and Right takes 12 − 7 = 5 ("
            ' Hans", trimmed to "Hans"). Without a comma the whole text becomes the last name.
            If InStr(text, ",") <> 0 Then
                cvLName = Microsoft.VisualBasic.Left(text, InStr(text, ",") - 1).Trim
                cvFName = Microsoft.VisualBasic.Right(text, text.Length - InStr(text, ",")).Trim
            Else
                cvLName = text
                cvFName = ""
            End If

            ' FB1 is the salutation followed by first and last name, for example "Herr Hans
            ' Müller". The trims drop the extra spaces when a part is empty.
            FieldUpdate(tblAdressen, "FB1", Trim(DBNullConverterString(FENVAVEL_Personal.Fields("PEANR").Value) & " " & Trim(cvFName & " " & cvLName)), False)

            '** Strasse
            FieldUpdate(tblAdressen, "Strasse", DBNullConverterString(FENVAVEL_Personal.Fields("PESTR").Value), False)

            '** PLZ, Ort
            text = DBNullConverterString(FENVAVEL_Personal.Fields("PEORT").Value)
            ' PEORT is split at the first space. For example, "12345 Berlin" gives "12345", passed
            ' through NurZahlen, as PLZ and "Berlin" as Ort. Text without a space goes entirely
            ' into Ort and PLZ stays empty.
            If InStr(text, " ") <> 0 Then
                cvPLZ = Microsoft.VisualBasic.Left(text, InStr(text, " ")).Trim
                cvPLZ = NurZahlen(cvPLZ, False)
                cvOrt = Microsoft.VisualBasic.Right(text, text.Length - InStr(text, " ")).Trim
            Else
                cvPLZ = ""
                cvOrt = text
            End If
            FieldUpdate(tblAdressen, "PLZ", cvPLZ, False)
            FieldUpdate(tblAdressen, "Ort", cvOrt, False)

            '**  Land
            FieldUpdate(tblAdressen, "Land", "DE", False)

            ' Every imported employee address is put in the fixed group "Personal", and Land is
            ' always set to "DE".
            FieldUpdate(tblAdressen, "Adressgruppe", "Personal", False)

            ' The address is saved before the recordset is closed. The same object is then reused
            ' for the contact query.
            tblAdressen.Update()
            tblAdressen.Close()

            '######################
            ' Ansprechpartner
            '######################

            strSQL = "SELECT Zähler,ALTATECNummer,Sonstiges1,Sonstiges2,AnsprechpartnerNachname, Ausweisnummer, "
            strSQL = strSQL & "Angelegt_Von,Angelegt_Am,Anrede,AnsprechpartnerVorname,AnsprechpartnerVorname_verwenden, "
            strSQL = strSQL & "Anrede_Brief,P_Strasse,P_Land,P_PLZ,P_Ort,P_Telefon,`P_E-Mail` AS P_EMail,P_Mobil, "
            strSQL = strSQL & "Geburtstag,Sonstiges3,Sonstiges4,Sonstiges5,Sonstiges6,Geändert_Von,Geändert_Am "
            strSQL = strSQL & "FROM ansprechpartner WHERE Sonstiges2='" & sqlNummerAccenon & "';"
            tblAdressen.CursorLocation = CursorLocationEnum.adUseClient
            ' The contact row is looked up on the same connection, with the same escaped employee
            ' number as the address.
            tblAdressen.Open(strSQL, connRW, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            '** Anlegen, wenn nicht vorhanden
            If tblAdressen.RecordCount = 0 Then

                tblAdressen.AddNew()

                ' A new contact gets its own counter value from the "Ansprechpartner" counter.
                ' Existing contacts keep theirs.
                tblAdressen.Fields("Zähler").Value = getZählerID("Ansprechpartner", "")
                ' The contact is linked to the address through the ALTATECNummer taken from either
                ' branch above.
                tblAdressen.Fields("ALTATECNummer").Value = NummerALTATEC

                FieldUpdate(tblAdressen, "Angelegt_Von", "Import", False)
                FieldUpdate(tblAdressen, "Angelegt_Am", Now.ToString, False)
                FieldUpdate(tblAdressen, "Geändert_Von", "Import", False)
                FieldUpdate(tblAdressen, "Geändert_Am", Now.ToString, False)

            End If

            FieldUpdate(tblAdressen, "Anrede", DBNullConverterString(FENVAVEL_Personal.Fields("PEANR").Value), False)
            FieldUpdate(tblAdressen, "AnsprechpartnerVorname", cvFName, False)

            ' The flag is written as the string "-1" through FieldUpdate.
            FieldUpdate(tblAdressen, "AnsprechpartnerVorname_verwenden", "-1", False)
            FieldUpdate(tblAdressen, "AnsprechpartnerNachname", cvLName, False)
            ' Only "FRAU", in any case, gets "Sehr geehrte". Any other value, including an empty
            ' one, gets "Sehr geehrter".
            If DBNullConverterString(FENVAVEL_Personal.Fields("PEANR").Value).ToUpper = "FRAU" Then
                FieldUpdate(tblAdressen, "Anrede_Brief", "Sehr geehrte", False)
            Else
                FieldUpdate(tblAdressen, "Anrede_Brief", "Sehr geehrter", False)
            End If
            FieldUpdate(tblAdressen, "P_Strasse", DBNullConverterString(FENVAVEL_Personal.Fields("PESTR").Value), False)
            FieldUpdate(tblAdressen, "P_Land", "DE", False)
            FieldUpdate(tblAdressen, "P_PLZ", cvPLZ, False)
            FieldUpdate(tblAdressen, "P_Ort", cvOrt, False)
            FieldUpdate(tblAdressen, "P_Telefon", DBNullConverterString(FENVAVEL_Personal.Fields("PETELP").Value), False)
            FieldUpdate(tblAdressen, "P_EMail", DBNullConverterString(FENVAVEL_Personal.Fields("PEMAIL").Value), False)
            FieldUpdate(tblAdressen, "P_Mobil", DBNullConverterString(FENVAVEL_Personal.Fields("PETELM").Value), False)
            FieldUpdate(tblAdressen, "Geburtstag", DBNullConverterString(FENVAVEL_Personal.Fields("PEGEB").Value), False)

            FieldUpdate(tblAdressen, "Sonstiges1", DBNullConverterString(FENVAVEL_Personal.Fields("PEFINR").Value), False)
            FieldUpdate(tblAdressen, "Sonstiges2", NummerAccenon, False)
            FieldUpdate(tblAdressen, "Sonstiges3", DBNullConverterString(FENVAVEL_Personal.Fields("PEEIN").Value), False)
            FieldUpdate(tblAdressen, "Sonstiges4", DBNullConverterString(FENVAVEL_Personal.Fields("PEAUS").Value), False)

            FieldUpdate(tblAdressen, "Ausweisnummer", DBNullConverterString(FENVAVEL_Personal.Fields("PEAUSWEIS").Value), False)

            ' PELOGE "L" maps to "Lohn" and "G" to "Gehalt". Any other value clears Sonstiges5, so
            ' an older value does not survive a rerun.
            Select Case DBNullConverterString(FENVAVEL_Personal.Fields("PELOGE").Value).ToUpper
                Case "L"
                    FieldUpdate(tblAdressen, "Sonstiges5", "Lohn", False)
                Case "G"
                    FieldUpdate(tblAdressen, "Sonstiges5", "Gehalt", False)
                Case Else
                    FieldUpdate(tblAdressen, "Sonstiges5", "", False)
            End Select


            ' An empty value or "0" marks the contact as "Inaktiv". Any other value, such as "1"
            ' or "-1", marks it "Aktiv".
            Select Case DBNullConverterString(FENVAVEL_Personal.Fields("PEAKTIV").Value)
                Case "0", ""
                    FieldUpdate(tblAdressen, "Sonstiges6", "Inaktiv", False)

                Case Else
                    FieldUpdate(tblAdressen, "Sonstiges6", "Aktiv", False)
            End Select

            ' Saves the new or changed contact row. The connection is closed next, and the Finally
            ' block closes it as well if an error skipped this point.
            tblAdressen.Update()
            tblAdressen.Close()

            connRW.Close()

        Catch ex As System.Exception

            ' The error is logged and swallowed, so FENVAVEL_Personal goes on with the next
            ' employee.
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_PersonalAddAdresse", False, True, False, "", "", 0L)

        Finally

            If connRW.State <> ObjectStateEnum.adStateClosed Then connRW.Close()

        End Try

    End Sub

End Class
