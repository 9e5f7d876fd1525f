' Shared routines that move address data between the database reached through mySQL_ConnString,
' text files and Crystal reports. FENVAVEL_KundenInfoblatt walks a query of addresses and calls
' FENVAVEL_KundenInfoblatt2 for each row, which queues one PDF per address through
' Crystal_Report.AddToDruckspooler; FENVAVEL_LieferantenInfoblatt2 does the same for a supplier
' sheet. FENVAVEL_KundenDatenExport writes a semicolon-separated customer file,
' FENVAVEL_NAV_Lieferanten_PL reloads fenvavel_kredpl from a semicolon-separated file, and
' FENVAVEL_NAV_INT2ADR inserts one address from a field array. The routines share the global paths
' gFENVAVEL_Infoblatt_Pfad, gFENVAVEL_NaviExportVISSSB and gFENVAVEL_NaviKredPLPfad, and they
' report errors through altatecWriteLine instead of throwing. Option Compare Text makes string =
' and <> comparisons in this file case-insensitive.
Option Compare Text

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports Telerik.Windows.Data
Imports System.Drawing.Printing

Partial Public Class FENVAVEL


#Region "Schnittstellen"


#Region "NavInte"


#End Region

#End Region

#Region "Reports"



    ''' <summary>
    ''' Queues the supplier info sheet for one address, with the PDF named after the supplier number
    ''' and the report filtered by ALTATECNummer. Any exception is logged and not rethrown.
    ''' </summary>
    Public Shared Sub FENVAVEL_LieferantenInfoblatt2(ByVal ALTATECNummer As String, ByVal sRPTDatei As String, ByVal sLieferantennummer As String, ByVal PDFLoeschenJN As Boolean)
        ' Passed to DatensaetzeExistsALTATECNummerJN. Its value after that call is not read in
        ' this method.
        Dim iErrorCode As Integer = -5
        Try
            ' gFENVAVEL_Infoblatt_Pfad must end with a backslash; e.g. "C:\Info\" and supplier
            ' 70010 give "C:\Info\Lieferanten-Infoblatt-70010.PDF".
            Dim sFile As String = gFENVAVEL_Infoblatt_Pfad & "Lieferanten-Infoblatt-" & sLieferantennummer & ".PDF"
            ' Report selection formula; ALTATECNummer 1234 gives "{Adressen.ALTATECNummer} ~ 1234.00".
            Dim sRPTFormel As String = "{Adressen.ALTATECNummer} ~ " & ALTATECNummer & ".00"
            'Adresse suchen
            Dim iFound As Boolean = False
            ' When PDFLoeschenJN is True and the file exists, the file is deleted here. The test
            ' below then finds no file, so the sheet is always queued again without the record
            ' check.
            If PDFLoeschenJN = True Then If FileExists(sFile) = True Then Kill(sFile)
            ' A missing PDF is always queued without the record check. An existing one, kept
            ' because PDFLoeschenJN was False, is queued again only when
            ' DatensaetzeExistsALTATECNummerJN returns True.
            If FileExists(sFile) = False Then
                iFound = True
            Else
                If DatensaetzeExistsALTATECNummerJN(ALTATECNummer, iErrorCode) = True Then iFound = True Else iFound = False
            End If
            If iFound = True Then
                System.Console.WriteLine("  ALTATECNummer: " & ALTATECNummer & " wird erstellt...")
                ' Only the report file, the target PDF and the selection formula vary between
                ' calls. The other string arguments are empty and the four flags are fixed.
                Crystal_Report.AddToDruckspooler(sRPTDatei, sFile, sRPTFormel, "", "", "", "", "", "", "", "", "", "", "", "", "", False, False, False, True)
            End If

        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_LieferantenInfoblatt2", False, True, False, "", "", 0L)
        End Try
    End Sub


    ''' <summary>
    ''' Collects one line "Kundennummer;kunden_klasse;sb" for each address that has a
    ''' fenvavel_adressenzusatz row, then replaces the file gFENVAVEL_NaviExportVISSSB. For example,
    ''' customer 10005 with class A and sb X gives the line "10005;A;X".
    ''' </summary>
    Public Shared Sub FENVAVEL_KundenDatenExport()

        Try
            ' The start time is kept as text and parsed back by DateDiff at the end. The reported
            ' duration is therefore in whole seconds.
            Dim stime As String = Now.ToString

            Dim sSQL As String = ""

            Dim adoAdressen As New ADODB.Recordset
            Dim adoZusatz As New ADODB.Recordset
            Dim adocon As New ADODB.Connection

            Dim sSQL_ZusatzDaten As String = ""
            Dim sHTML_ZusatzDaten As String = ""

            altatecWriteLine("Start Export '" & gFENVAVEL_NaviExportVISSSB & "'...", "cyan", 0, True, CStr(0), "", "", "FENVAVEL_KundenDatenExport", False, True, False, "", "", 0L)
            adocon.Open(mySQL_ConnString, "", "", -1)
            ' Addresses whose customer number is NULL or 0 are left out.
            sSQL = "SELECT ALTATECNummer, Kundennummer FROM adressen WHERE (Kundennummer IS NOT NULL AND Kundennummer <> 0);"
            adoAdressen.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            adoAdressen.Open(sSQL, adocon, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            ' The single ? placeholder is bound by position to the one parameter appended below.
            ' The command is built once and reused for every address, and only the parameter value
            ' changes.
            sSQL_ZusatzDaten = "SELECT ALTATECNummer, kunden_klasse, sb FROM fenvavel_adressenzusatz WHERE ALTATECNummer=?;"
            Dim cmdZusatz As New ADODB.Command
            cmdZusatz.ActiveConnection = adocon
            cmdZusatz.CommandText = sSQL_ZusatzDaten
            cmdZusatz.Parameters.Append(cmdZusatz.CreateParameter("ALTATECNummer", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255))

            Do While adoAdressen.EOF = False
                Console.WriteLine("  ALTATECNummer: " & adoAdressen.Fields("ALTATECNummer").Value & "...")
                ' CStr throws on a NULL ALTATECNummer. That exception reaches the outer Catch,
                ' which ends the export before any file is written.
                cmdZusatz.Parameters(0).Value = CStr(adoAdressen.Fields("ALTATECNummer").Value)
                adoZusatz.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                ' The same Recordset object is reopened for each address. That is why it must be
                ' closed at the end of each pass, because ADO refuses to open a recordset that is
                ' already open.
                adoZusatz.Open(cmdZusatz, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
                ' RecordCount is reliable here because the cursor is client-side. An address
                ' without a fenvavel_adressenzusatz row is skipped, and if it has several such rows
                ' only the first is written.
                If adoZusatz.RecordCount <> 0 Then
                    ' Lines are only collected in memory and are written in one step after the
                    ' loop. Each value passes through DBNullConverterString before concatenation.
                    sHTML_ZusatzDaten = sHTML_ZusatzDaten & DBNullConverterString(adoAdressen.Fields("Kundennummer").Value) & ";" & DBNullConverterString(adoZusatz.Fields("kunden_klasse").Value) & ";" & DBNullConverterString(adoZusatz.Fields("sb").Value) & vbNewLine
                End If
                adoZusatz.Close()
                adoAdressen.MoveNext()
            Loop
            ' The database objects are closed before the file is written, so a file error does not
            ' leave them open.
            adoAdressen.Close()
            adocon.Close()

            altatecWriteLine("Export-Daten wurden gesammelt und werden gleich gespeichert.", "cyan", 5000, True, CStr(0), "", "", "FENVAVEL_KundenDatenExport", False, True, False, "", "", 0L)

            ' When no line was collected, the existing export file is left as it is and is not
            ' emptied.
            If sHTML_ZusatzDaten.Trim() <> "" Then
                altatecWriteLine("Speichere Export '" & gFENVAVEL_NaviExportVISSSB & "' Datei.", "cyan", 5000, True, CStr(0), "", "", "FENVAVEL_KundenDatenExport", False, True, False, "", "", 0L)
                Console.WriteLine("  Speichern...")

                ' The old file is deleted and then recreated. The StreamWriter uses its default
                ' encoding, which is UTF-8 without a byte order mark.
                If FileExists(gFENVAVEL_NaviExportVISSSB) = True Then Kill(gFENVAVEL_NaviExportVISSSB)
                Dim sw As New System.IO.StreamWriter(gFENVAVEL_NaviExportVISSSB)
                sw.Write(sHTML_ZusatzDaten)
                sw.Close()
                sHTML_ZusatzDaten = ""
            End If
            ' The end message reports the elapsed time measured from stime.
            altatecWriteLine("Ende Export '" & gFENVAVEL_NaviExportVISSSB & "' Dauer: " & DateDiff("s", stime, Now.ToString()) & " Sekunden.", "cyan", 5000, True, CStr(0), "", "", "FENVAVEL_KundenDatenExport", False, True, False, "", "", 0L)

        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_KundenDatenExport", False, True, False, "", "", 0L)
        End Try

    End Sub


#Region "KundenInfoblatt"

    ''' <summary>
    ''' Builds customer info sheets for every row of sSQL, or of the default query when sSQL is
    ''' blank. It first runs the data cleanup, then zeroes the gNewInfoBlatt counters that the end
    ''' message reports.
    ''' </summary>
    Public Shared Sub FENVAVEL_KundenInfoblatt(ByVal sSQL As String, ByVal PDFLoeschenJN As Boolean)

#Region "Datenbereinigung"

        'hotfix
        Try
            ' The three updates share one Try block. If one throws, the ones after it are skipped,
            ' and the error is dropped without logging.
            SQLExecute("UPDATE fenvavel_rechhist_kreditor SET Einstandspreis='0' WHERE Einstandspreis='EUR';", "", False)
            SQLExecute("UPDATE fenvavel_rechhist_kreditor SET Waehrungsfaktor='0' WHERE Waehrungsfaktor='EUR';", "", False)
            SQLExecute("UPDATE fenvavel_rechhist_kreditor SET Stueckpreis='0' WHERE Stueckpreis='';", "", False)
        Catch ex As Exception
        End Try
#End Region

        ' Declared outside the Try block so that the Catch can pass them to CloseQuietly.
        Dim adoHauptSQL As New ADODB.Recordset
        Dim adocon As New ADODB.Connection
        Try
            Dim stime As String = Now.ToString

            gNewInfoBlatt_adressen = 0
            gNewInfoBlatt_ansprechpartner = 0
            gNewInfoBlatt_korrespondenz = 0
            gNewInfoBlatt_telefoneinheiten = 0
            gNewInfoBlatt_wiedervorlage = 0
            gNewInfoBlatt_terminplaner = 0
            gNewInfoBlatt_besuchsbericht = 0
            gNewInfoBlatt_g_notizen = 0

            altatecWriteLine("Start Kunden-Infoblatt...", "cyan", 0, True, CStr(0), "", "", "FENVAVEL_KundenInfoblatt", False, True, False, "", "", 0L)

            ' This overwrites the global, so both info-sheet workers use the fallback folder for
            ' the rest of the run. For example, gWAVPfad "D:\WAV\" gives "D:\WAV\Infoblatt\". The
            ' folder is not created here.
            If DirExists(gFENVAVEL_Infoblatt_Pfad, False) = False Then gFENVAVEL_Infoblatt_Pfad = gWAVPfad & "Infoblatt\"

            adocon.Open(mySQL_ConnString, "", "", -1)

            ' A custom query must return ALTATECNummer and Kundennummer without NULL Kundennummer.
            ' The call below converts it to String, which throws on NULL and ends the whole run.
            If sSQL.Trim = "" Then sSQL = "SELECT ALTATECNummer, Kundennummer FROM adressen WHERE (Kundennummer IS NOT NULL AND Kundennummer <> 0);"
            adoHauptSQL.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            adoHauptSQL.Open(sSQL, adocon, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)

            Do While adoHauptSQL.EOF = False
                Console.WriteLine("  ALTATECNummer: " & adoHauptSQL.Fields("ALTATECNummer").Value & "...")
                ' Every address uses the same report file. The field values are converted to the
                ' worker's String parameters on the way in.
                FENVAVEL_KundenInfoblatt2(adoHauptSQL.Fields("ALTATECNummer").Value, "FENVAVEL_Kunden-Infoblatt.rpt", adoHauptSQL.Fields("Kundennummer").Value, PDFLoeschenJN)
                ' Lets pending window messages run between addresses, so that a user interface
                ' stays responsive during a long loop.
                System.Windows.Forms.Application.DoEvents()
                adoHauptSQL.MoveNext()
            Loop

            adoHauptSQL.Close()
            adocon.Close()

            altatecWriteLine("Ende Kunden-Infoblatt." & vbNewLine &
                          "Adr: " & gNewInfoBlatt_adressen &
                          " / ASP: " & gNewInfoBlatt_ansprechpartner &
                          " / Korr: " & gNewInfoBlatt_korrespondenz &
                          " / Telefon: " & gNewInfoBlatt_telefoneinheiten &
                          " / WV: " & gNewInfoBlatt_wiedervorlage &
                          " / Termin: " & gNewInfoBlatt_terminplaner &
                          " / BB: " & gNewInfoBlatt_besuchsbericht &
                          " / GN: " & gNewInfoBlatt_g_notizen & vbNewLine &
                          "Dauer: " & DateDiff("s", stime, Now.ToString()) & " Sekunden.", "cyan", 5000, True, CStr(0), "", "", "FENVAVEL_KundenInfoblatt", False, True, False, "", "", 0L)

        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_KundenInfoblatt", False, True, False, "", "", 0L)
            ' An error inside the loop ends the run, so the remaining addresses get no sheet.
            CloseQuietly(adoHauptSQL, adocon)
        End Try

    End Sub


    ''' <summary>
    ''' Unlike the supplier variant, this always checks the address with
    ''' DatensaetzeExistsALTATECNummerJN, even when no PDF exists yet. The file is named, for
    ''' example, "Kunden-Infoblatt-10005.PDF" for customer number 10005.
    ''' </summary>
    Public Shared Sub FENVAVEL_KundenInfoblatt2(ByVal ALTATECNummer As String, ByVal sRPTDatei As String, ByVal sKundennummer As String, ByVal PDFLoeschenJN As String)
        Dim iErrorCode As Integer = -5
        Try
            Dim sFile As String = gFENVAVEL_Infoblatt_Pfad & "Kunden-Infoblatt-" & sKundennummer & ".PDF"
            Dim sRPTFormel As String = "{Adressen.ALTATECNummer} ~ " & ALTATECNummer & ".00"
            'Adresse suchen
            Dim iFound As Boolean = False
            ' When the old PDF is deleted here and the record check below fails, no new sheet is
            ' queued. The address is then left without a PDF.
            If PDFLoeschenJN = True Then If FileExists(sFile) = True Then Kill(sFile)
            'RPT Erstellen
            If DatensaetzeExistsALTATECNummerJN(ALTATECNummer, iErrorCode) = True Then iFound = True Else iFound = False
            If iFound = True Then
                System.Console.WriteLine("  ALTATECNummer: " & ALTATECNummer & " wird erstellt...")
                Crystal_Report.AddToDruckspooler(sRPTDatei, sFile, sRPTFormel, "", "", "", "", "", "", "", "", "", "", "", "", "", False, False, False, True)
            End If
        Catch ex As Exception
            ' As with the supplier sheet, errors stay here and the loop in FENVAVEL_KundenInfoblatt
            ' continues.
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_KundenInfoblatt2", False, True, False, "", "", 0L)
        End Try
    End Sub

#End Region

#End Region

#Region "Bestellpreise"

    ''' <summary>
    ''' Fully reloads fenvavel_kredpl from gFENVAVEL_NaviKredPLPfad. The steps are: read all lines,
    ''' empty the table, then insert each line as one row with AddNew and Update.
    ''' </summary>
    Public Shared Sub FENVAVEL_NAV_Lieferanten_PL()

        Dim adoLieferant As New ADODB.Recordset
        Dim adocon As New ADODB.Connection
        Try
            ' The start time is kept as text. The end message gives the duration in minutes.
            Dim dDATE_ As String = Now.ToString

            Dim sSQL As String = ""

            Dim CodePage As Integer = 850

            altatecWriteLine("Start Import NaviKredPL.TXT ('" & gFENVAVEL_NaviKredPLPfad & "')...", "cyan", 0, True, CStr(0), "", "", "FENVAVEL_NAV_Lieferanten_PL", False, True, False, "", "", 0L)

            Dim enc = System.Text.Encoding.GetEncoding(CodePage)
            ' Code page 850 is the OEM Western European DOS encoding. Every line is imported as
            ' data, including a possible header line. The file is read before the table is
            ' emptied, so an unreadable file leaves fenvavel_kredpl as it was.
            Dim allData() As String = System.IO.File.ReadAllLines(gFENVAVEL_NaviKredPLPfad, enc)

            ' There is no transaction around the reload. A failure after this point leaves the
            ' table empty or only partly filled.
            SQLExecute("TRUNCATE `fenvavel_kredpl`;", "", False)

            adocon.Open(mySQL_ConnString, "", "", -1)
            ' The table has just been emptied, so this recordset returns no rows and serves only
            ' as the target for AddNew. With optimistic locking, each Update writes its row
            ' immediately.
            sSQL = "SELECT * FROM fenvavel_kredpl;"
            adoLieferant.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            adoLieferant.Open(sSQL, adocon, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            For Each sHeaderArr As String In allData

                ' The split ignores quoting, so a semicolon inside a field shifts every later
                ' column. A line needs at least 21 fields, and any extra fields are ignored. A
                ' blank line splits into one empty element, so Data_PL(1) throws before AddNew is
                ' reached.
                Dim Data_PL() As String = sHeaderArr.Split(";"c)
                Try
                    Console.WriteLine("  Artikelnr.: " & Data_PL(0) & ", Kreditorennr.: " & Data_PL(1) & "...")
                    ' The values are assigned as text. Conversion to the column types is left to
                    ' ADO and the database, and a value that cannot be converted throws and is
                    ' caught below.
                    adoLieferant.AddNew()
                    adoLieferant.Fields("Artikelnr").Value = Data_PL(0)
                    adoLieferant.Fields("Kreditorennr").Value = Data_PL(1)
                    adoLieferant.Fields("Waehrungscode").Value = Data_PL(2)
                    adoLieferant.Fields("Startdatum").Value = Data_PL(3)
                    adoLieferant.Fields("EKPreis").Value = Data_PL(4)
                    adoLieferant.Fields("Mindestmenge").Value = Data_PL(5)
                    adoLieferant.Fields("Enddatum").Value = Data_PL(6)
                    adoLieferant.Fields("Einheitencode").Value = Data_PL(7)
                    adoLieferant.Fields("Variantencode").Value = Data_PL(8)
                    adoLieferant.Fields("aktiv").Value = Data_PL(9)
                    adoLieferant.Fields("ErstelltAm").Value = Data_PL(10)
                    adoLieferant.Fields("Sonderpreis").Value = Data_PL(11)
                    adoLieferant.Fields("erstelltVon").Value = Data_PL(12)
                    adoLieferant.Fields("letzteAenderungVon").Value = Data_PL(13)
                    adoLieferant.Fields("geaendertAm").Value = Data_PL(14)
                    adoLieferant.Fields("PreisGeaendert").Value = Data_PL(15)
                    adoLieferant.Fields("Beschreibung").Value = Data_PL(16)
                    adoLieferant.Fields("Haupgruppe").Value = Data_PL(17)
                    adoLieferant.Fields("Untergruppe").Value = Data_PL(18)
                    adoLieferant.Fields("HistoriePreisGeaendert").Value = Data_PL(19)
                    adoLieferant.Fields("ArchivierteDokumente").Value = Data_PL(20)
                    adoLieferant.Update()
                Catch ex As Exception
                    ' Data_PL(0) always exists because Split returns at least one element.
                    ' Data_PL(1) is therefore guarded by the length check.
                    altatecWriteLine(getErr(ex) & vbNewLine & "Artikelnr.: " & Data_PL(0) & ", Kreditorennr.: " & If(Data_PL.Length > 1, Data_PL(1), ""), "rot", 600, True, CStr(0), "", "", "FENVAVEL_NAV_Lieferanten_PL", False, True, False, "", "", 0L)
                    ' Discards the half-filled new row so that the next AddNew starts clean. The
                    ' loop then continues with the next line.
                    If Not adoLieferant.EOF AndAlso adoLieferant.EditMode = ADODB.EditModeEnum.adEditAdd Then adoLieferant.CancelUpdate()
                End Try

            Next
            adoLieferant.Close()
            adocon.Close()
            altatecWriteLine("Ende Import NaviKredPL.TXT ('" & gFENVAVEL_NaviKredPLPfad & "'). Dauer: " & DateDiff("n", dDATE_, Now.ToString()) & " Minuten.", "cyan", 5000, True, CStr(0), "", "", "FENVAVEL_NAV_Lieferanten_PL", False, True, False, "", "", 0L)


        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_NAV_Lieferanten_PL", False, True, False, "", "", 0L)
            CloseQuietly(adoLieferant, adocon)
        End Try


    End Sub
#End Region

#Region "Import"

    ''' <summary>
    ''' Inserts one Adressen row and one matching fenvavel_adressenzusatz row from a split import
    ''' line. Both rows share the number returned by getZählerID, and the array must hold at least
    ''' 132 elements because index 131 is read. Some values are fixed: MwSt 19, SteuerSchluessel 1,
    ''' Adressgruppe "CIS-Interessent" and SonstigesText09 "NavINT.txt".
    ''' </summary>
    Public Shared Sub FENVAVEL_NAV_INT2ADR(ByVal Data_INT As String())
        Try
            Dim adoAdressen As New ADODB.Recordset
            Dim adocon As New ADODB.Connection
            Dim sSQL As String = ""
            Dim iNextID As String = ""

            adocon.Open(mySQL_ConnString, "", "", -1)

            ' ALTATECNummer -1 must match no row, because the empty recordset only serves AddNew.
            sSQL = "SELECT * FROM Adressen Where ALTATECNummer=-1;"
            adoAdressen.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            adoAdressen.Open(sSQL, adocon, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            adoAdressen.AddNew()
            ' The new address number comes from getZählerID and is reused for the
            ' fenvavel_adressenzusatz row below.
            iNextID = getZählerID("Adressenzaehler", "")

            adoAdressen.Fields("ALTATECNummer").Value = iNextID
            adoAdressen.Fields("SonstigesText01").Value = Data_INT(0)
            ' MatchCode takes index 2 and falls back to index 1 when index 2 is empty. If index 1
            ' is blank as well, both FB1 and MatchCode end up as "o.A.".
            If Data_INT(2) = "" Then
                adoAdressen.Fields("MatchCode").Value = Data_INT(1)
            Else
                adoAdressen.Fields("MatchCode").Value = Data_INT(2)
            End If
            adoAdressen.Fields("FB1").Value = Data_INT(1)
            If adoAdressen.Fields("FB1").Value.trim = "" Then adoAdressen.Fields("FB1").Value = "o.A."
            If adoAdressen.Fields("MatchCode").Value.trim = "" Then adoAdressen.Fields("MatchCode").Value = "o.A."
            adoAdressen.Fields("FB2").Value = Data_INT(3)
            adoAdressen.Fields("Strasse").Value = Data_INT(4)
            adoAdressen.Fields("Strasse2").Value = Data_INT(5)
            adoAdressen.Fields("PLZ").Value = Data_INT(19)
            adoAdressen.Fields("Ort").Value = Data_INT(6)
            Dim sBasisNr As String = ""
            ' sBasisNr is passed to getLandISO2 and then stored as BasisNr. Land falls back first
            ' to the raw value at index 13, then to "DE" when both are blank.
            adoAdressen.Fields("Land").Value = getLandISO2(Data_INT(13), sBasisNr)
            If adoAdressen.Fields("Land").Value.ToString.Trim = "" Then adoAdressen.Fields("Land").Value = Data_INT(13)
            If adoAdressen.Fields("Land").Value.ToString.Trim = "" Then adoAdressen.Fields("Land").Value = "DE"
            adoAdressen.Fields("BasisNr").Value = sBasisNr
            adoAdressen.Fields("Angelegt_Von").Value = Data_INT(97)
            ' Angelegt_am takes index 98 only when it parses as a date and otherwise uses the
            ' current time. Geändert_am, by contrast, takes index 15 without a check.
            If IsDate(Data_INT(98)) = True Then adoAdressen.Fields("Angelegt_am").Value = Data_INT(98) Else adoAdressen.Fields("Angelegt_am").Value = Now
            adoAdressen.Fields("SonstigesText10").Value = Data_INT(93)
            adoAdressen.Fields("SonstigesText02").Value = Data_INT(94)
            adoAdressen.Fields("SonstigesText03").Value = Data_INT(95)
            adoAdressen.Fields("SonstigesText04").Value = Data_INT(130)
            adoAdressen.Fields("SonstigesText05").Value = Data_INT(131)
            adoAdressen.Fields("SonstigesText06").Value = Data_INT(9)
            adoAdressen.Fields("SonstigesText07").Value = Data_INT(11)
            adoAdressen.Fields("SonstigesText08").Value = Data_INT(24)
            adoAdressen.Fields("SonstigesText09").Value = "NavINT.txt"
            adoAdressen.Fields("MwSt").Value = "19"
            adoAdressen.Fields("SteuerSchluessel").Value = "1"
            adoAdressen.Fields("Geändert_von").Value = "System"
            adoAdressen.Fields("Geändert_am").Value = Data_INT(15)
            adoAdressen.Fields("Internet").Value = Data_INT(22)
            adoAdressen.Fields("Telefon").Value = Data_INT(7)
            adoAdressen.Fields("Telefax").Value = Data_INT(16)
            adoAdressen.Fields("E-Mail").Value = Data_INT(21)
            adoAdressen.Fields("Adressgruppe").Value = "CIS-Interessent"

            adoAdressen.Update()
            adoAdressen.Close()

            'Adressenzusatz
            sSQL = "SELECT * FROM fenvavel_adressenzusatz Where ALTATECNummer=-1;"
            ' The two inserts are separate. If this part fails, the address stays without its
            ' fenvavel_adressenzusatz row, and FENVAVEL_KundenDatenExport then leaves it out.
            adoAdressen.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            adoAdressen.Open(sSQL, adocon, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            adoAdressen.AddNew()
            adoAdressen.Fields("ALTATECNummer").Value = iNextID
            ' The tour numbers are set only when the text is numeric. Otherwise the columns keep
            ' their defaults.
            If IsNumeric(Data_INT(75)) Then adoAdressen.Fields("vertreter_tour_nummer").Value = Data_INT(75)
            If IsNumeric(Data_INT(76)) Then adoAdressen.Fields("lkw_tour_nummer").Value = Data_INT(76)
            adoAdressen.Fields("kunden_klasse").Value = Data_INT(83)
            ' The fax date is set only when it parses as a date. The call date below is assigned
            ' without that check.
            If IsDate(Data_INT(86)) = True Then adoAdressen.Fields("Letztes_Fax_Datum").Value = Data_INT(86)
            adoAdressen.Fields("Letztes_Fax_Von").Value = Data_INT(87)
            adoAdressen.Fields("Letzter_Anruf_Datum").Value = Data_INT(81)
            adoAdressen.Fields("Letzter_Anruf_Von").Value = Data_INT(82)
            ' Only the text NEIN, in any case and trimmed, gives False. Any other value, including
            ' an empty one, gives True. For example, " nein " gives False and "" gives True.
            If Data_INT(90).ToUpper.Trim = "NEIN" Then
                adoAdressen.Fields("Deutsch").Value = False
            Else
                adoAdressen.Fields("Deutsch").Value = True
            End If
            ' Same rule as for Deutsch: only NEIN gives False.
            If Data_INT(78).ToUpper.Trim = "NEIN" Then
                adoAdressen.Fields("Besuch_vor_Ort").Value = False
            Else
                adoAdressen.Fields("Besuch_vor_Ort").Value = True
            End If

            adoAdressen.Update()
            adoAdressen.Close()
            adocon.Close()

        Catch ex As Exception
            ' Each insert is committed as soon as its Update runs. An error in the second part
            ' therefore leaves the address saved without its fenvavel_adressenzusatz row.
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_NAV_INT2ADR", False, True, False, "", "", 0L)
        End Try

    End Sub
#End Region

End Class
