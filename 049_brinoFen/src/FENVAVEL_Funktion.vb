' Imports supplier invoice history and article master data from semicolon-separated text exports
' into MySQL tables through ADODB recordsets, and keeps each customer's open order value up to
' date. Each file import reads the whole file in code page 850, empties its target table, opens an
' updatable server-side recordset on it and appends one row per line, logging a failed line and
' moving on to the next. FENVAVEL_Artikel_Import runs the article steps in a fixed order, so the
' additional-information sync sees a freshly filled fenvavel_artikel.
' FENVAVEL_KundenAuftragsBestand asks FENVAVEL_KundenAuftragsBestand2 for each customer's sum and
' writes it back only when it changed. Option Compare Text makes the string comparisons here
' case-insensitive.
Option Compare Text

Imports System.Text
Imports Microsoft.Exchange.WebServices.Data
Imports ADODB
Imports MySql.Data.MySqlClient
Imports Telerik.Windows.Controls

Partial Public Class FENVAVEL


    ''' <summary>
    ''' Replaces fenvavel_rechhist_kreditor with the lines of the invoice history file, one row per
    ''' line that has at least 17 fields, and logs the start, each failing line and the total run
    ''' time.
    ''' </summary>
    Public Shared Sub FENVAVEL_RechHist_Lieferanten()
        ' Progress marker: each step sets it before running, and every catch block prints it, so a
        ' logged error shows how far the method got.
        Dim Zeile As String = "1000"
        Dim oRs_RechHist As New ADODB.Recordset
        Dim oCn As New ADODB.Connection

        Try
            Dim sTimeStart As String = Now.ToString
            Dim sSQL As String = ""
            Dim codePageDefault As Integer = 850
            Dim myEncodingDefault As System.Text.Encoding
            Dim sLine As String = ""
            Dim sData0 As String = ""
            Dim sData4 As String = ""
            Dim bError As Boolean = False
            altatecWriteLine("Start Import NaviReHisKred.TXT ('" & gFENVAVEL_NaviReHisKredPfad & "')...", "cyan", 0, True, "0", "", "", "FENVAVEL_RechHist_Lieferanten", False, True, False, "", "", 0L)
            Zeile = "1010"
            myEncodingDefault = System.Text.Encoding.GetEncoding(codePageDefault)
            Dim allLines() As String = System.IO.File.ReadAllLines(gFENVAVEL_NaviReHisKredPfad, myEncodingDefault)
            ' If the file is missing or unreadable, ReadAllLines throws into the outer Catch and
            ' this TRUNCATE never runs, so the previous rows survive.
            SQLExecute("TRUNCATE `fenvavel_rechhist_kreditor`;", "", False)

            Zeile = "1020"
            oCn.Open(mySQL_ConnString)
            sSQL = "SELECT * FROM fenvavel_rechhist_kreditor;"
            oRs_RechHist.CursorLocation = CursorLocationEnum.adUseServer
            ' An optimistic lock on a dynamic server-side cursor lets AddNew and Update write each
            ' row as it is built, so rows saved before an error stay in the table.
            oRs_RechHist.Open(sSQL, oCn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            Zeile = "1030"
            ' Code page 850 is the DOS multilingual code page used for the export file.
            ' ReadAllLines loaded the entire file into memory before the table was emptied.
            For Each sLine In allLines
                Try
                    Try
                        Zeile = "1100"
                        ' The split ignores quoting, so a semicolon inside a field shifts every
                        ' later column by one.
                        Dim Data() As String = sLine.Split(";"c)

                        sData0 = Data(0)
                        sData4 = Data(4)
                        bError = False

                        ' Reading Data(16) only tests that the line has at least 17 fields; a
                        ' shorter line throws here, sets bError, and skips both AddNew and the
                        ' Update after the loop body. Example: a line with 10 semicolons splits
                        ' into 11 fields and is logged, not stored.
                        Try
                            Dim sData16 As String = Data(16)
                        Catch ex As Exception
                            bError = True
                            altatecWriteLine(getErr(ex) & vbNewLine & "Data(0): " & sData0 & vbNewLine & "Data(4): " & sData4 & vbNewLine & "Data16" & vbNewLine & "Datei: " & gFENVAVEL_NaviReHisKredPfad, "", 600, True, "0", "", "", "FENVAVEL_RechHist_Lieferanten", False, True, False, "", "", 0L)
                        End Try
                        If Not bError Then
                            ' The description is cut to 80 characters only for the console
                            ' progress output; the full text is stored below.
                            Console.WriteLine("  Bestellung: " & Data(0) & " " & Left(Data(5), 80) & "...")

                            Zeile = "1110"
                            oRs_RechHist.AddNew()

                            Zeile = "1120"
                            oRs_RechHist.Fields("Belegnummer").Value = Data(0)

                            Zeile = "1130"
                            ' A row whose booking date does not parse is still saved, with
                            ' Buchungsdatum left unset, and a console message names it. A valid
                            ' date is stored as text with day, month and four-digit year separated
                            ' by dots.
                            If IsDate(Data(1)) Then
                                oRs_RechHist.Fields("Buchungsdatum").Value = CDate(Data(1)).ToString("dd.MM.yyyy")
                            Else
                                Console.WriteLine("  Fehler: " & Data(0) & " " & Left(Data(5), 80) & "...")
                            End If

                            Zeile = "1140"
                            oRs_RechHist.Fields("Lieferantennummer").Value = Data(2)

                            Zeile = "1150"
                            oRs_RechHist.Fields("Bestellnummer").Value = Data(3)

                            Zeile = "1160"
                            oRs_RechHist.Fields("Nummer").Value = Data(4)

                            Zeile = "1170"
                            oRs_RechHist.Fields("Beschreibung").Value = Data(5)

                            Zeile = "1200"
                            ' The plus sign is removed before NurZahlen, and FormatNumber renders
                            ' the result with two decimals in the current culture. Non-numeric
                            ' input falls back to the text "0,00", which uses a comma as the
                            ' decimal separator.
                            If IsNumeric(Data(6)) Then
                                oRs_RechHist.Fields("Menge").Value = FormatNumber(NurZahlen(Data(6).Replace("+", ""), True), 2)
                            Else
                                oRs_RechHist.Fields("Menge").Value = "0,00"
                            End If

                            Zeile = "1210"
                            ' The remaining columns, from the purchase price in foreign currency
                            ' to the unit price, are copied as raw text without conversion.
                            oRs_RechHist.Fields("EinstandspreisWaehrung").Value = Data(7)

                            Zeile = "1220"
                            oRs_RechHist.Fields("Waehrungscode").Value = Data(8)

                            Zeile = "1230"
                            oRs_RechHist.Fields("Waehrungsfaktor").Value = Data(9)

                            Zeile = "1240"
                            oRs_RechHist.Fields("Einstandspreis").Value = Data(10)

                            Zeile = "1250"
                            oRs_RechHist.Fields("Herkunft").Value = Data(11)

                            Zeile = "1260"
                            oRs_RechHist.Fields("ProduktionNummer").Value = Data(12)

                            Zeile = "1270"
                            oRs_RechHist.Fields("Verpackungsart").Value = Data(13)

                            Zeile = "1300"
                            oRs_RechHist.Fields("KredGUNummer").Value = Data(14)

                            Zeile = "1310"
                            oRs_RechHist.Fields("KredChargennummer").Value = Data(15)

                            Zeile = "1320"
                            oRs_RechHist.Fields("Stueckpreis").Value = Data(16)

                            Zeile = "1330"
                        End If
                    Catch ex As Exception
                        altatecWriteLine(getErr(ex) & vbNewLine & "Data(0): " & sData0 & vbNewLine & "Data(4): " & sData4 & vbNewLine & "Loop" & vbNewLine & "Zeile: " & Zeile & vbNewLine & "Datei: " & gFENVAVEL_NaviReHisKredPfad, "rot", 600, True, "0", "", "", "FENVAVEL_RechHist_Lieferanten", False, True, False, "", "", 0L)
                    End Try
                Catch ex As Exception
                    altatecWriteLine(getErr(ex) & vbNewLine & "Data(0): " & sData0 & vbNewLine & "Data(4): " & sData4 & vbNewLine & "Zeile: " & Zeile & vbNewLine & "Datei: " & gFENVAVEL_NaviReHisKredPfad, "rot", 600, False, "0", "", "", "FENVAVEL_RechHist_Lieferanten_1", False, True, False, "", "", 0L)
                End Try

                Zeile = "1340"
                ' The save happens outside the field-filling Try, so an exception there is logged
                ' and the half-filled new row is still passed to Update.
                If Not bError Then
                    Try
                        oRs_RechHist.Update()
                    Catch ex As Exception
                        ' CancelUpdate drops the pending new row after a failed Update, so the
                        ' next AddNew does not stumble over an unsaved record.
                        oRs_RechHist.CancelUpdate()
                        altatecWriteLine(getErr(ex) & vbNewLine & "Data(0): " & sData0 & vbNewLine & "Data(4): " & sData4 & vbNewLine & "Zeile: " & Zeile & vbNewLine & "Datei: " & gFENVAVEL_NaviReHisKredPfad, "rot", 600, True, "0", "", "", "FENVAVEL_RechHist_Lieferanten", False, True, False, "", "", 0L)
                    End Try
                End If
            Next

            Zeile = "1400"
            oRs_RechHist.Close()

            oCn.Close()

            Zeile = "1420"
            ' Both timestamps go through Now.ToString and are parsed back by DateDiff; the "n"
            ' interval yields whole minutes, so a run shorter than a minute reports 0.
            altatecWriteLine("Ende Import NaviReHisKred.TXT ('" & gFENVAVEL_NaviReHisKredPfad & "'). Dauer: " & DateDiff("n", sTimeStart, Now.ToString()) & " Minuten.", "cyan", 5000, True, "0", "", "", "FENVAVEL_RechHist_Lieferanten", False, True, False, "", "", 0L)
        Catch ex As Exception
            altatecWriteLine(getErr(ex) & vbNewLine & "Zeile: " & Zeile & vbNewLine & "Datei: " & gFENVAVEL_NaviReHisKredPfad, "rot", 6000, True, "0", "", "", "FENVAVEL_RechHist_Lieferanten", False, True, False, "", "", 0L)
            ' The State check avoids calling Close on a connection that never opened, for example
            ' when reading the file failed.
            If oCn.State <> ADODB.ObjectStateEnum.adStateClosed Then oCn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' FENVAVEL_Artikel refills fenvavel_artikel before the additional information is synchronised
    ''' against it at the end. FENVAVEL_Artikel and FENVAVEL_Artikel_Zusatzinformationen catch their
    ''' own errors, so a failure in either does not stop the steps after it.
    ''' </summary>
    Public Shared Sub FENVAVEL_Artikel_Import()
        Try
            Dim sTimeStart As String = Now.ToString
            altatecWriteLine("Start Artikel-Import...", "cyan", 0, True, "0", "", "", "FENVAVEL_Artikel_Import", False, True, False, "", "", 0L)
            ' An exception escaping any of these steps skips the rest of them and reaches the
            ' Catch below, and the end message with its duration is then not written.
            FENVAVEL_Artikel()
            FENVAVEL_Artikel_altatec()
            FENVAVEL_Artikel_Gebinde()
            FENVAVEL_Artikel_Preise()
            FENVAVEL_Artikel_ReOrg1()
            FENVAVEL_Artikel_ReOrg2()
            FENVAVEL_Artikel_Zusatzinformationen()

            altatecWriteLine("Ende Artikel-Import. Dauer: " & DateDiff("n", sTimeStart, Now.ToString()) & " Minuten.", "cyan", 5000, True, "0", "", "", "FENVAVEL_Artikel_Import", False, True, False, "", "", 0L)
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, "0", "", "", "FENVAVEL_Artikel_Import", False, True, False, "", "", 0L)
        End Try
    End Sub
    ''' <summary>
    ''' Recomputes the open order value of every customer that has an address extension row and a
    ''' customer number, and updates fenvavel_adressenzusatz only where the stored value differs.
    ''' </summary>
    Public Shared Sub FENVAVEL_KundenAuftragsBestand()
        Try
            Dim sTimeStart As String = Now.ToString
            Dim oRs_TEMP As New ADODB.Recordset
            Dim oCn As New ADODB.Connection
            Dim sSQL As String = ""
            Dim dAuftragswert As Double = 0.0
            altatecWriteLine("Start Import (Kunden-Auftragsbestand)...", "cyan", 0, True, "0", "", "", "FENVAVEL_KundenAuftragsBestand", False, True, False, "", "", 0L)
            oCn.Open(mySQL_ConnString)

            ' The inner join limits the pass to customers that have a row in
            ' fenvavel_adressenzusatz and a non-null customer number.
            sSQL = "SELECT fenvavel_adressenzusatz.Version, fenvavel_adressenzusatz.offener_auftragswert, adressen.Kundennummer, adressen.ALTATECNummer "
            sSQL &= "From adressen INNER JOIN fenvavel_adressenzusatz ON adressen.ALTATECNummer = fenvavel_adressenzusatz.ALTATECNummer WHERE "
            sSQL &= "(((adressen.Kundennummer) Is Not Null));"

            oRs_TEMP.CursorLocation = CursorLocationEnum.adUseServer
            oRs_TEMP.Open(sSQL, oCn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            While Not oRs_TEMP.EOF
                ' Rows with a blank ALTATECNummer are skipped, since the UPDATE below selects its
                ' target by that number.
                If DBNullConverterString(oRs_TEMP.Fields("ALTATECNummer").Value).Trim() <> "" Then
                    dAuftragswert = FENVAVEL_KundenAuftragsBestand2(oRs_TEMP.Fields("KundenNummer").Value)
                    ' Comparing before writing keeps unchanged customers from costing an UPDATE
                    ' statement each.
                    If DBNullConverterDouble(oRs_TEMP.Fields("offener_auftragswert").Value) <> dAuftragswert Then
                        ' The value is written as an SQL literal with a dot as the decimal
                        ' separator: under a comma culture 1234,5 becomes 1234.5. ALTATECNummer is
                        ' placed unquoted, so it must be numeric.
                        SQLExecute("UPDATE fenvavel_adressenzusatz Set offener_auftragswert=" & dAuftragswert.ToString.Replace(",", ".") & " WHERE ALTATECNummer=" & oRs_TEMP.Fields("ALTATECNummer").Value & ";", "", False)
                    End If
                End If
                oRs_TEMP.MoveNext()
            End While

            oRs_TEMP.Close()
            oCn.Close()

            altatecWriteLine("Ende Import (Kunden-Auftragsbestand). Dauer: " & DateDiff("n", sTimeStart, Now.ToString()) & " Minuten.", "cyan", 5000, True, "0", "", "", "FENVAVEL_KundenAuftragsBestand", False, True, False, "", "", 0L)
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, "0", "", "", "FENVAVEL_KundenAuftragsBestand", False, True, False, "", "", 0L)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the sum of PreisMW times MengeBestellt over a customer's rows in
    ''' fenvavel_auftragsbestand. Example: rows of 10 × 3 and 2.5 × 4 give 40. It returns 0 for a
    ''' blank or non-numeric customer number, for a customer with no rows, and after any error.
    ''' </summary>
    Public Shared Function FENVAVEL_KundenAuftragsBestand2(ByVal Kundennummer As String) As Double
        Dim sWert As String = "0"
        Dim oRs As New ADODB.Recordset
        Dim oCn As New ADODB.Connection
        Try
            ' The IsNumeric test also keeps the value that is concatenated into the HAVING clause
            ' a plain number.
            If Kundennummer.Trim <> "" AndAlso IsNumeric(Kundennummer) Then
                Dim sSQL As String = ""
                oCn.Open(mySQL_ConnString)
                sSQL = "SELECT Sum(PreisMW * MengeBestellt) AS SummeVonPreisMW "
                sSQL &= "From fenvavel_auftragsbestand "
                sSQL &= "GROUP BY Kundennummer "
                sSQL &= "HAVING Kundennummer=" & Kundennummer & ";"
                oRs.CursorLocation = CursorLocationEnum.adUseServer
                oRs.Open(sSQL, oCn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
                If Not oRs.EOF Then
                    ' The Double is stored in the String sWert and parsed back by CDbl, both in
                    ' the current culture, so the round trip gives the same number back.
                    sWert = DBNullConverterDouble(oRs.Fields("SummeVonPreisMW").Value)
                Else
                    sWert = "0"
                End If
                oRs.Close()
                oCn.Close()
                Return CDbl(sWert)
            End If
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, "0", "", "", "FENVAVEL_Artikel_Zusatzinformationen2", False, True, False, "", "", 0L)
            If oCn.State <> ADODB.ObjectStateEnum.adStateClosed Then oCn.Close()
        End Try
        Return CDbl(sWert)
    End Function


    ''' <summary>
    ''' Empties fenvavel_artikel and refills it from the article file, one row per line with at
    ''' least eight fields; text columns are cut to 20 or 50 characters. A line that fails is logged
    ''' and skipped while the import goes on.
    ''' </summary>
    Public Shared Sub FENVAVEL_Artikel()
        Dim oCn As New ADODB.Connection
        Try
            Dim sTimeStart As String = Now.ToString
            Dim oRs As New ADODB.Recordset
            Dim sSQL As String = ""
            Dim codePageDefault As Integer = 850
            Dim myEncodingDefault As System.Text.Encoding
            altatecWriteLine("Start Import NaviArtikel.TXT ('" & gFENVAVEL_NaviArtikelPfad & "')...", "cyan", 0, True, "0", "", "", "FENVAVEL_Artikel", False, True, False, "", "", 0L)
            myEncodingDefault = System.Text.Encoding.GetEncoding(codePageDefault)
            ' Use System.Text.Encoding.GetEncoding(codePageDefault) in order to ensure that all characters are processed
            Dim allLines() As String = System.IO.File.ReadAllLines(gFENVAVEL_NaviArtikelPfad, myEncodingDefault)
            SQLExecute("TRUNCATE `fenvavel_artikel`;", "", False)
            oCn.Open(mySQL_ConnString)
            sSQL = "SELECT * FROM fenvavel_artikel;"
            oRs.CursorLocation = CursorLocationEnum.adUseServer
            oRs.Open(sSQL, oCn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            For Each sLine As String In allLines
                ' Split always returns at least one element, so Data(0) is safe in the catch block
                ' even for an empty line; Data(1) is guarded there by the length check.
                Dim Data() As String = sLine.Split(";"c)
                Try
                    ' A line with fewer than eight fields throws at the first missing index,
                    ' either here before AddNew or while filling fields after it; the catch
                    ' handles both cases.
                    Console.WriteLine("  Artikel: " & Data(0) & " / " & Data(1) & "...")
                    oRs.AddNew()
                    oRs.Fields("artikelnummer").Value = Data(0)
                    oRs.Fields("matchcode").Value = Left(Data(1), 20)
                    oRs.Fields("artikelbezeichnung1").Value = Left(Data(2), 50)
                    oRs.Fields("artikelbezeichnung2").Value = Left(Data(3), 50)
                    oRs.Fields("MengeKlBeutel").Value = Data(4)
                    oRs.Fields("MengeStBeutel").Value = Data(5)
                    oRs.Fields("MengeGrBeutel").Value = Data(6)
                    oRs.Fields("MEinheit").Value = Left(Data(7), 50)
                    oRs.Update()
                Catch ex As Exception
                    ' CancelUpdate runs only while a new row is pending, that is when the failure
                    ' came after AddNew, so the next line's AddNew starts from a clean state.
                    If Not oRs.EOF AndAlso oRs.EditMode = ADODB.EditModeEnum.adEditAdd Then oRs.CancelUpdate()
                    altatecWriteLine(getErr(ex) & vbNewLine & "Artikel: " & Data(0) & " / " & If(Data.Length > 1, Data(1), ""), "rot", 600, True, "0", "", "", "FENVAVEL_Artikel", False, True, False, "", "", 0L)
                End Try
            Next
            ' Each row was already saved by its own Update, so this call only writes changes that
            ' are still pending.
            oRs.UpdateBatch()
            oRs.Close()
            oCn.Close()
            ' This import reports its duration in seconds, not minutes like the other imports.
            altatecWriteLine("Ende Import NaviArtikel.TXT ('" & gFENVAVEL_NaviArtikelPfad & "'). Dauer: " & DateDiff("s", sTimeStart, Now.ToString()) & " Sekunden.", "cyan", 5000, True, "0", "", "", "FENVAVEL_Artikel", False, True, False, "", "", 0L)
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, "0", "", "", "FENVAVEL_Artikel", False, True, False, "", "", 0L)
            If oCn.State <> ADODB.ObjectStateEnum.adStateClosed Then oCn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the two description fields of an article joined by a space and cut to 50 characters.
    ''' Example: "Apfel" and "rot" give "Apfel rot". It returns an empty string when the article is
    ''' not found or an error occurs.
    ''' </summary>
    Public Shared Function getFENVAVEL_Artikel(ByVal sArtikelnummer As String) As String
        Dim sBezeichnung As String = ""
        Try
            Dim oRs As New ADODB.Recordset
            Dim oCn As New ADODB.Connection
            Dim oCmd As New ADODB.Command
            Dim sSQL As String = ""
            oCn.Open(mySQL_ConnString)
            sSQL = "SELECT artikelbezeichnung1, artikelbezeichnung2 FROM fenvavel_artikel WHERE artikelnummer=?;"
            oCmd.ActiveConnection = oCn
            oCmd.CommandText = sSQL
            ' The article number is passed as a parameter, not concatenated into the SQL. Its size
            ' is at least 1 and Nothing becomes an empty string, so even an empty number yields a
            ' valid parameter.
            oCmd.Parameters.Append(oCmd.CreateParameter("artikelnummer", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sArtikelnummer)), If(sArtikelnummer, "")))
            oRs.CursorLocation = CursorLocationEnum.adUseServer
            oRs.Open(oCmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            If Not oRs.EOF Then
                sBezeichnung = Left(DBNullConverterString(oRs.Fields("artikelbezeichnung1").Value) & " " & DBNullConverterString(oRs.Fields("artikelbezeichnung2").Value), 50)
            End If
            oRs.Close()
            oCn.Close()
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, "0", "", "", "getFENVAVEL_Artikel", False, True, False, "", "", 0L)
        End Try
        Return sBezeichnung
    End Function

    ''' <summary>
    ''' Brings fenvavel_artikel_zusatzinformationen in line with fenvavel_artikel, fills empty
    ''' columns with defaults, runs FENVAVEL_Artikel_Zusatzinformationen2 on each article, and
    ''' finally normalises M_Einheit. It relies on fenvavel_artikel having been refilled first.
    ''' </summary>
    Public Shared Sub FENVAVEL_Artikel_Zusatzinformationen()
        Try
            Dim sTimeStart As String = Now.ToString
            Dim oRs_Artikel As New ADODB.Recordset
            Dim oCn As New ADODB.Connection
            Dim sSQL As String = ""
            altatecWriteLine("Start Import (Artikel-Zusatzinformationen)...", "cyan", 0, True, "0", "", "", "FENVAVEL_Artikel_Zusatzinformationen", False, True, False, "", "", 0L)

            ' Missing articles are inserted first and orphans deleted second. After both steps the
            ' table holds rows only for articles present in fenvavel_artikel.
            SQLExecute("INSERT INTO fenvavel_artikel_zusatzinformationen (artikelnummer) SELECT fenvavel_artikel.artikelnummer From fenvavel_artikel WHERE fenvavel_artikel.artikelnummer not in (select artikelnummer from fenvavel_artikel_zusatzinformationen);", "", False)
            SQLExecute("Delete from fenvavel_artikel_zusatzinformationen Where artikelnummer not in (select artikelnummer from fenvavel_artikel);", "", False)
            ' The defaults run after the insert above, so newly added articles get them too: the
            ' four B1_B3 flags become '1', the text columns '', the PL01 and PL26 prices '0,00'
            ' and their product numbers '0'. Filled values are left alone.
            SQLExecute("UPDATE fenvavel_artikel_zusatzinformationen SET Frankfurt_B1_B3='1' WHERE (Frankfurt_B1_B3 Is Null OR Frankfurt_B1_B3='');", "", False)
            SQLExecute("UPDATE fenvavel_artikel_zusatzinformationen SET Haendler_B1_B3='1' WHERE (Haendler_B1_B3 Is Null OR Haendler_B1_B3='');", "", False)
            SQLExecute("UPDATE fenvavel_artikel_zusatzinformationen SET Gefriergut_B1_B3='1' WHERE (Gefriergut_B1_B3 Is Null OR Gefriergut_B1_B3='');", "", False)
            SQLExecute("UPDATE fenvavel_artikel_zusatzinformationen SET Barverkauf_B1_B3='1' WHERE (Barverkauf_B1_B3 Is Null OR Barverkauf_B1_B3='');", "", False)
            SQLExecute("UPDATE fenvavel_artikel_zusatzinformationen SET Bezeichnung3='' WHERE Bezeichnung3 Is Null;", "", False)
            SQLExecute("UPDATE fenvavel_artikel_zusatzinformationen SET Bemerkung='' WHERE Bemerkung Is Null;", "", False)
            SQLExecute("UPDATE fenvavel_artikel_zusatzinformationen SET PL01='0,00' WHERE PL01 Is Null;", "", False)
            SQLExecute("UPDATE fenvavel_artikel_zusatzinformationen SET PL26='0,00' WHERE PL26 Is Null;", "", False)
            SQLExecute("UPDATE fenvavel_artikel_zusatzinformationen SET ProdNrPL01='0' WHERE ProdNrPL01 Is Null;", "", False)
            SQLExecute("UPDATE fenvavel_artikel_zusatzinformationen SET ProdNrPL26='0' WHERE ProdNrPL26 Is Null;", "", False)

            oCn.Open(mySQL_ConnString)
            sSQL = "SELECT * FROM fenvavel_artikel;"
            oRs_Artikel.CursorLocation = CursorLocationEnum.adUseServer
            oRs_Artikel.Open(sSQL, oCn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            While Not oRs_Artikel.EOF
                ' The helper receives the open recordset positioned on the current article; this
                ' loop alone advances it, after the helper returns.
                FENVAVEL_Artikel_Zusatzinformationen2(oRs_Artikel)
                oRs_Artikel.MoveNext()
            End While

            oRs_Artikel.Close()
            oCn.Close()

            ' Runs after the per-article pass, so any M_Einheit still null, empty or '0' ends up
            ' as '1'.
            SQLExecute("UPDATE fenvavel_artikel_zusatzinformationen SET fenvavel_artikel_zusatzinformationen.M_Einheit = '1' WHERE (((fenvavel_artikel_zusatzinformationen.M_Einheit) Is Null)) OR (((fenvavel_artikel_zusatzinformationen.M_Einheit)='')) OR (((fenvavel_artikel_zusatzinformationen.M_Einheit)='0')) OR (((fenvavel_artikel_zusatzinformationen.M_Einheit)='1'));", "", False)

            altatecWriteLine("Ende Import (Artikel-Zusatzinformationen). Dauer: " & DateDiff("n", sTimeStart, Now.ToString()) & " Minuten.", "cyan", 5000, True, "0", "", "", "FENVAVEL_Artikel_Zusatzinformationen", False, True, False, "", "", 0L)
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, "0", "", "", "FENVAVEL_Artikel_Zusatzinformationen", False, True, False, "", "", 0L)
        End Try
    End Sub


End Class
