' Imports two semicolon-separated text exports, one of customers and one of suppliers, into two
' MySQL tables by way of ADODB. Each method reads the whole file in code page 850 and empties its
' table. It then opens a client-side recordset over that table and adds one row per line, filling
' columns by field position. Text columns are written first, and typed shadow columns (int…, dbl…)
' are then derived from them. Rows go to the server in batches of 1000 plus a final flush, and the
' file paths and connection string come from shared settings outside the methods.
Partial Public Class FENVAVEL

#Region "Members"


#End Region


    ''' <summary>
    ''' Replaces the contents of fenvavel_navikunden with the customer file at
    ''' gFENVAVEL_NaviKundenPfad. Start, end and duration are logged through altatecWriteLine. Any
    ''' exception is logged in red, and the recordset and connection are closed; nothing is rethrown
    ''' to the caller.
    ''' </summary>
    Public Shared Sub FENVAVEL_NAV_Kunden()
        Dim myRecordset As New ADODB.Recordset
        Dim myConnection As New ADODB.Connection
        Try

            ' The start time is kept as text, and DateDiff("s") parses it back later. Sub-second
            ' parts are dropped: a run from 10:00:00 to 10:00:02 reports 2 seconds whatever the
            ' milliseconds were.
            Dim d1 As String = Now.ToString
            Dim strSql As String = ""
            Dim aCount As Integer = 0
            ' Code page 850 is the DOS Western European code page, so umlauts in the file decode
            ' correctly. Reading it as UTF-8 would garble those characters.
            Dim iCodePage As Integer = 850


            altatecClass.altatecWriteLine("Start Import NaviKunden.TXT ('" & gFENVAVEL_NaviKundenPfad & "')...", "cyan", 0, True, CStr(0), "", "", "FENVAVEL_NAV_Kunden", False, True, False, "", "", 0L)

            ' The file is read before the table is emptied, so if the file is missing or
            ' unreadable the error is logged and the table keeps the previous run's rows. After
            ' the truncate, rows that were not imported are not kept from the previous run.
            Dim oEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding(iCodePage)
            Dim allLines() As String = System.IO.File.ReadAllLines(gFENVAVEL_NaviKundenPfad, oEncoding)
            ' The truncate runs through SQLExecute on its own connection, before myConnection is
            ' opened. The emptied table is then only used as a row template.
            altatecClass.SQLExecute("TRUNCATE `fenvavel_navikunden`;", "", False)

            myConnection.Open(altatecClass.mySQL_ConnString)
            strSql = "SELECT * FROM fenvavel_navikunden;"
            ' A client-side cursor with batch-optimistic locking holds every AddNew locally until
            ' UpdateBatch sends it. Without both settings, UpdateBatch could not group the
            ' inserts.
            myRecordset.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            ' SELECT * on the just-emptied table returns no rows and only supplies the column
            ' schema that AddNew needs.
            myRecordset.Open(strSql, myConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockBatchOptimistic)

            For Each aLine As String In allLines
                ' Fields are purely positional, and Split ignores quotes, so a semicolon inside a
                ' value shifts every later field. Index 45 is read, so each line needs at least 46
                ' fields. A shorter line, including a blank one, throws IndexOutOfRangeException,
                ' and the import stops in the Catch.
                Dim aFields() As String = aLine.Split(";"c)

                ' Echoes each customer number and name to the console as the line is processed.
                Console.WriteLine("  Kunde: " & aFields(0) & " " & aFields(1) & "...")
                myRecordset.AddNew()
                myRecordset.Fields("Kundennummer").Value = aFields(0)
                myRecordset.Fields("Name1").Value = aFields(1)
                myRecordset.Fields("Name2").Value = aFields(2)
                myRecordset.Fields("Strasse").Value = aFields(3)
                myRecordset.Fields("PLZOrt").Value = aFields(4)
                myRecordset.Fields("Land").Value = aFields(5)
                myRecordset.Fields("Postleitzahl").Value = aFields(6)
                myRecordset.Fields("VertreterTourNummer").Value = aFields(7)

                ' Amount fields follow one pattern: if IsNumeric accepts the text, a leading or
                ' embedded "+" is stripped, the text goes through NurZahlen and FormatNumber
                ' renders it with two decimals. Otherwise (empty, text) the literal "0,00" is
                ' stored, a comma-decimal zero.
                If IsNumeric(aFields(8)) Then
                    myRecordset.Fields("Kreditversicherung").Value = FormatNumber(altatecClass.NurZahlen(aFields(8).Replace("+", ""), True), 2)
                Else
                    myRecordset.Fields("Kreditversicherung").Value = "0,00"
                End If

                If IsNumeric(aFields(9)) Then
                    myRecordset.Fields("offenerAuftragswert").Value = FormatNumber(altatecClass.NurZahlen(aFields(9).Replace("+", ""), True), 2)
                Else
                    myRecordset.Fields("offenerAuftragswert").Value = "0,00"
                End If

                If IsNumeric(aFields(10)) Then
                    myRecordset.Fields("Saldo").Value = FormatNumber(altatecClass.NurZahlen(aFields(10).Replace("+", ""), True), 2)
                Else
                    myRecordset.Fields("Saldo").Value = "0,00"
                End If

                If IsNumeric(aFields(11)) Then
                    myRecordset.Fields("KredVersSumme").Value = FormatNumber(altatecClass.NurZahlen(aFields(11).Replace("+", ""), True), 2)
                Else
                    myRecordset.Fields("KredVersSumme").Value = "0,00"
                End If

                ' The file's column order differs from the order here. The due balance comes from
                ' field 28, between the fields 11 and 14 used around it, so index numbers, not
                ' statement order, define each mapping.
                If IsNumeric(aFields(28)) Then
                    myRecordset.Fields("faelligeSaldo").Value = FormatNumber(altatecClass.NurZahlen(aFields(28).Replace("+", ""), True), 2)
                Else
                    myRecordset.Fields("faelligeSaldo").Value = "0,00"
                End If

                If IsNumeric(aFields(14)) Then
                    myRecordset.Fields("WarenumsatzLfdJahr").Value = FormatNumber(altatecClass.NurZahlen(aFields(14).Replace("+", ""), True), 2)
                Else
                    myRecordset.Fields("WarenumsatzLfdJahr").Value = "0,00"
                End If

                If IsNumeric(aFields(24)) Then
                    myRecordset.Fields("WarenumsatzVorjahr").Value = FormatNumber(altatecClass.NurZahlen(aFields(24).Replace("+", ""), True), 2)
                Else
                    myRecordset.Fields("WarenumsatzVorjahr").Value = "0,00"
                End If

                If IsNumeric(aFields(42)) Then
                    myRecordset.Fields("UmsatzNaturdarm").Value = FormatNumber(altatecClass.NurZahlen(aFields(42).Replace("+", ""), True), 2)
                Else
                    myRecordset.Fields("UmsatzNaturdarm").Value = "0,00"
                End If

                If IsNumeric(aFields(43)) Then
                    myRecordset.Fields("UmsatzGefriergut").Value = FormatNumber(altatecClass.NurZahlen(aFields(43).Replace("+", ""), True), 2)
                Else
                    myRecordset.Fields("UmsatzGefriergut").Value = "0,00"
                End If

                If IsNumeric(aFields(44)) Then
                    myRecordset.Fields("UmsatzDienstleistung").Value = FormatNumber(altatecClass.NurZahlen(aFields(44).Replace("+", ""), True), 2)
                Else
                    myRecordset.Fields("UmsatzDienstleistung").Value = "0,00"
                End If

                ' Zahlungsgewohnheit is formatted like the amounts but has no dbl shadow column
                ' below.
                If IsNumeric(aFields(21)) Then
                    myRecordset.Fields("Zahlungsgewohnheit").Value = FormatNumber(altatecClass.NurZahlen(aFields(21).Replace("+", ""), True), 2)
                Else
                    myRecordset.Fields("Zahlungsgewohnheit").Value = "0,00"
                End If

                ' The remaining fields are copied verbatim as text, with no numeric check or
                ' formatting. Their values land in the columns exactly as the file spells them.
                myRecordset.Fields("Lieferbedingung").Value = aFields(12)
                myRecordset.Fields("Zusteller").Value = aFields(13)
                myRecordset.Fields("TageNetto1").Value = aFields(15)
                myRecordset.Fields("SkontoTage1").Value = aFields(16)
                myRecordset.Fields("Prozent1").Value = aFields(17)
                myRecordset.Fields("TageNetto2").Value = aFields(18)
                myRecordset.Fields("SkontoTage2").Value = aFields(19)
                myRecordset.Fields("Rechnungsrabatt").Value = aFields(20)
                myRecordset.Fields("Suchname").Value = aFields(22)
                myRecordset.Fields("Bankeinzug").Value = aFields(23)
                myRecordset.Fields("NAOLD").Value = aFields(25)
                myRecordset.Fields("Waehrungscode").Value = aFields(26)
                myRecordset.Fields("VertreterNummer").Value = aFields(27)
                myRecordset.Fields("LKWTourNummer").Value = aFields(29)
                myRecordset.Fields("KundeGrafBarf").Value = aFields(30)
                myRecordset.Fields("HaendlerGrafBarf").Value = aFields(31)
                myRecordset.Fields("ZuechterGrafBarf").Value = aFields(32)
                myRecordset.Fields("Stammdebitor").Value = aFields(33)
                myRecordset.Fields("RechnungAnKundennummer").Value = aFields(34)
                myRecordset.Fields("PreiseInclMwSt").Value = aFields(35)
                myRecordset.Fields("DebitorPreisgruppe").Value = aFields(36)
                myRecordset.Fields("DebitorRabattgruppe").Value = aFields(37)
                myRecordset.Fields("kauftNaturdaerme").Value = aFields(38)
                myRecordset.Fields("kauftGefriergut").Value = aFields(39)
                myRecordset.Fields("kauftK3").Value = aFields(40)
                myRecordset.Fields("UmStIdentnummer").Value = aFields(41)
                myRecordset.Fields("kauftDL").Value = aFields(45)

                ' The typed columns are read back from fields already set on this same new row, so
                ' these lines must stay after the text assignments. Moving them earlier would
                ' convert values that have not been set yet.
                myRecordset.Fields("intKundennummer").Value = altatecClass.DBNullConverterLong(myRecordset.Fields("Kundennummer").Value)
                myRecordset.Fields("intVertreterTourNummer").Value = altatecClass.DBNullConverterLong(myRecordset.Fields("VertreterTourNummer").Value)
                myRecordset.Fields("intVertreterNummer").Value = altatecClass.DBNullConverterLong(myRecordset.Fields("VertreterNummer").Value)
                myRecordset.Fields("intLKWTourNummer").Value = altatecClass.DBNullConverterLong(myRecordset.Fields("LKWTourNummer").Value)

                ' The dbl columns are derived from the formatted text ("0,00" for non-numeric
                ' input), not from the raw file field, so they reflect the IsNumeric fallback
                ' above.
                myRecordset.Fields("dblKreditversicherung").Value = altatecClass.DBNullConverterDouble(myRecordset.Fields("Kreditversicherung").Value)
                myRecordset.Fields("dblOffenerAuftragswert").Value = altatecClass.DBNullConverterDouble(myRecordset.Fields("OffenerAuftragswert").Value)
                myRecordset.Fields("dblSaldo").Value = altatecClass.DBNullConverterDouble(myRecordset.Fields("Saldo").Value)
                myRecordset.Fields("dblfaelligeSaldo").Value = altatecClass.DBNullConverterDouble(myRecordset.Fields("faelligeSaldo").Value)
                myRecordset.Fields("dblKredVersSumme").Value = altatecClass.DBNullConverterDouble(myRecordset.Fields("KredVersSumme").Value)
                myRecordset.Fields("dblWarenumsatzLfdJahr").Value = altatecClass.DBNullConverterDouble(myRecordset.Fields("WarenumsatzLfdJahr").Value)

                myRecordset.Fields("dblWarenumsatzVorjahr").Value = altatecClass.DBNullConverterDouble(myRecordset.Fields("WarenumsatzVorjahr").Value)
                myRecordset.Fields("dblUmsatzNaturdarm").Value = altatecClass.DBNullConverterDouble(myRecordset.Fields("UmsatzNaturdarm").Value)
                myRecordset.Fields("dblUmsatzGefriergut").Value = altatecClass.DBNullConverterDouble(myRecordset.Fields("UmsatzGefriergut").Value)
                myRecordset.Fields("dblUmsatzDienstleistung").Value = altatecClass.DBNullConverterDouble(myRecordset.Fields("UmsatzDienstleistung").Value)


                ' Rows are flushed every 1000 AddNew calls: aCount > 999 is first true on the
                ' 1000th row. For 2500 lines, batches go out after rows 1000 and 2000, and the
                ' last 500 go out at the UpdateBatch after the loop. DoEvents lets a Windows Forms
                ' message loop process pending messages between batches.
                aCount += 1
                If aCount > 999 Then
                    myRecordset.UpdateBatch()
                    aCount = 0
                    System.Windows.Forms.Application.DoEvents()
                End If
            Next
            ' Sends the rows added since the last batch. For an empty file this flushes nothing
            ' and the table stays empty after the truncate.
            myRecordset.UpdateBatch()
            myRecordset.Close()
            myConnection.Close()
            ' Duration is the whole-second difference between the start text and now, as shown
            ' above.
            altatecClass.altatecWriteLine("Ende Import NaviKunden.TXT ('" & gFENVAVEL_NaviKundenPfad & "'). Dauer: " & DateDiff("s", d1, Now.ToString) & " Sekunden.", "cyan", 5000, True, CStr(0), "", "", "FENVAVEL_NAV_Kunden", False, True, False, "", "", 0L)


        Catch ex As Exception
            altatecClass.altatecWriteLine(altatecClass.getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_NAV_Kunden", False, True, False, "", "", 0L)
            ' Because the truncate already ran, the table keeps whatever batches earlier
            ' UpdateBatch calls sent before the error.
            CloseQuietly(myRecordset, myConnection)
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the contents of fenvavel_navikred with the supplier file at gFENVAVEL_NaviKredPfad,
    ''' following the same read, truncate, batch and log sequence as the customer import. Unlike the
    ''' customer import, the amount fields here are stored as raw text, with no IsNumeric check,
    ''' plus-sign removal or two-decimal formatting.
    ''' </summary>
    Public Shared Sub FENVAVEL_NAV_Lieferanten()
        Dim myRecordset As New ADODB.Recordset
        Dim myConnection As New ADODB.Connection
        Try

            Dim d1 As String = Now.ToString
            Dim strSql As String = ""
            Dim aCount As Integer = 0
            Dim iCodePage As Integer = 850


            altatecClass.altatecWriteLine("Start Import NaviKred.TXT ('" & gFENVAVEL_NaviKredPfad & "')...", "cyan", 0, True, CStr(0), "", "", "FENVAVEL_NAV_Lieferanten", False, True, False, "", "", 0L)

            ' Same code page as the customer file; the supplier file is decoded identically.
            Dim oEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding(iCodePage)
            Dim allLines() As String = System.IO.File.ReadAllLines(gFENVAVEL_NaviKredPfad, oEncoding)
            ' As in the customer import, the file is already in memory when the table is emptied.
            ' A missing file therefore fails before this line, and the old rows stay.
            altatecClass.SQLExecute("TRUNCATE `fenvavel_navikred`;", "", False)

            myConnection.Open(altatecClass.mySQL_ConnString)
            strSql = "SELECT * FROM fenvavel_navikred;"
            myRecordset.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            ' A client-side, batch-optimistic recordset over the empty table again gives the
            ' schema and buffers the inserts until UpdateBatch.
            myRecordset.Open(strSql, myConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockBatchOptimistic)


            For Each aLine As String In allLines
                ' Index 36 is the highest field read, so each supplier line needs at least 37
                ' semicolon-separated fields. Fewer, or a blank line, throws and ends the import
                ' in the Catch.
                Dim aFields() As String = aLine.Split(";"c)
                Console.WriteLine("  Lieferant: " & aFields(0) & " " & aFields(1) & "...")
                myRecordset.AddNew()
                myRecordset.Fields("Lieferantennummer").Value = aFields(0)
                myRecordset.Fields("Name").Value = aFields(1)
                myRecordset.Fields("Name2").Value = aFields(2)
                myRecordset.Fields("Adresse").Value = aFields(3)
                myRecordset.Fields("Ort").Value = aFields(4)
                myRecordset.Fields("Land").Value = aFields(5)
                myRecordset.Fields("Postleitzahl").Value = aFields(6)
                myRecordset.Fields("Bestellungsbestand").Value = aFields(7)
                ' Saldo, and the other amounts below, take the file text unchanged. What ends up
                ' in the matching dbl column depends entirely on how DBNullConverterDouble treats
                ' that text.
                myRecordset.Fields("Saldo").Value = aFields(8)
                myRecordset.Fields("Lieferbedingungscode").Value = aFields(9)
                myRecordset.Fields("Zustellercode").Value = aFields(10)
                myRecordset.Fields("UmsatzLfdJahr").Value = aFields(11)
                myRecordset.Fields("GTXTNetto").Value = aFields(12)
                myRecordset.Fields("GTXTSkontoTage1").Value = aFields(13)
                myRecordset.Fields("GdecSkontoProz1").Value = aFields(14)
                myRecordset.Fields("GTXTSkontoTage2").Value = aFields(15)
                myRecordset.Fields("GdecSkontoProz2").Value = aFields(16)
                myRecordset.Fields("Rechnungsrabattcode").Value = aFields(17)
                myRecordset.Fields("Suchbegriff").Value = aFields(18)
                myRecordset.Fields("Bankeinzug").Value = aFields(19)
                myRecordset.Fields("UmsatzVorjahr").Value = aFields(20)
                myRecordset.Fields("Waehrungscode").Value = aFields(21)
                myRecordset.Fields("FaelligerSaldo").Value = aFields(22)
                myRecordset.Fields("ZahlungAnKredNr").Value = aFields(23)
                myRecordset.Fields("EKPreiseInklMwSt").Value = aFields(24)
                myRecordset.Fields("UStIdNr").Value = aFields(25)
                myRecordset.Fields("Zahlungsgewohnheit").Value = aFields(26)
                myRecordset.Fields("Zulassungsnummer").Value = aFields(27)
                myRecordset.Fields("Infotext").Value = aFields(28)
                myRecordset.Fields("verkauftGefriergut").Value = aFields(29)
                myRecordset.Fields("verkauftNaturdarm").Value = aFields(30)
                myRecordset.Fields("verkauftMaterial").Value = aFields(31)
                myRecordset.Fields("verkauftK3").Value = aFields(32)
                myRecordset.Fields("Preislistencode").Value = aFields(33)
                myRecordset.Fields("Frachtabschlag").Value = aFields(34)
                myRecordset.Fields("unsereKontonummer").Value = aFields(35)
                myRecordset.Fields("PreislistePerEmail").Value = aFields(36)
                ' The typed shadow columns are read back from the text fields set just above on
                ' the same new row, so they must come after those assignments.
                myRecordset.Fields("intLieferantennummer").Value = altatecClass.DBNullConverterLong(myRecordset.Fields("Lieferantennummer").Value)
                myRecordset.Fields("dblBestellungsbestand").Value = altatecClass.DBNullConverterDouble(myRecordset.Fields("Bestellungsbestand").Value)
                myRecordset.Fields("dblSaldo").Value = altatecClass.DBNullConverterDouble(myRecordset.Fields("Saldo").Value)
                myRecordset.Fields("dblFaelligerSaldo").Value = altatecClass.DBNullConverterDouble(myRecordset.Fields("FaelligerSaldo").Value)
                myRecordset.Fields("dblUmsatzLfdJahr").Value = altatecClass.DBNullConverterDouble(myRecordset.Fields("UmsatzLfdJahr").Value)
                myRecordset.Fields("dblUmsatzVorjahr").Value = altatecClass.DBNullConverterDouble(myRecordset.Fields("UmsatzVorjahr").Value)
                myRecordset.Fields("dblFrachtabschlag").Value = altatecClass.DBNullConverterDouble(myRecordset.Fields("Frachtabschlag").Value)

                aCount += 1
                ' The same 1000-row batching as the customer import: a flush on each 1000th row,
                ' then a counter reset and DoEvents.
                If aCount > 999 Then
                    myRecordset.UpdateBatch()
                    aCount = 0
                    System.Windows.Forms.Application.DoEvents()
                End If
            Next

            ' Sends the final partial batch: for 1234 lines, one batch goes out in the loop and
            ' 234 rows go out here.
            myRecordset.UpdateBatch()
            myRecordset.Close()
            myConnection.Close()
            ' Logs the end with the elapsed whole seconds, computed from the start text as in the
            ' customer import.
            altatecClass.altatecWriteLine("Ende Import NaviKred.TXT ('" & gFENVAVEL_NaviKredPfad & "'). Dauer: " & DateDiff("s", d1, Now.ToString) & " Sekunden.", "cyan", 5000, True, CStr(0), "", "", "FENVAVEL_NAV_Lieferanten", False, True, False, "", "", 0L)


        Catch ex As Exception
            altatecClass.altatecWriteLine(altatecClass.getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_NAV_Lieferanten", False, True, False, "", "", 0L)
            ' Closes the recordset and connection after a failure. The table holds only the
            ' batches already sent, because the truncate ran first.
            CloseQuietly(myRecordset, myConnection)
        End Try

    End Sub

End Class
