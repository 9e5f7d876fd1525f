' Imports supplier and customer data from semicolon-separated text exports into the MySQL database
' through ADODB recordsets, and adds contact persons from an interest-record array. The statistics
' and order imports work the same way: they read the whole file, empty their table, then append
' one row per line, logging and skipping any line that fails. The supplier master import looks up
' each supplier by number and either updates the address it finds or creates one with a new
' counter, opening one connection per line. The customer import passes each line to two further
' routines in a fixed order. Every routine logs its failures through altatecWriteLine rather than
' throwing, and Option Compare Text makes each = and <> on strings here ignore case.
Option Compare Text
Imports Newtonsoft.Json
Imports ADODB
Imports System.Net.Http
Imports System.Text
Imports System.IO
Imports brinoFen.altatecClass

Partial Public Class FENVAVEL

    ''' <summary>
    ''' Looks up an address number from field 25 of the record via
    ''' getALTATECNummerFromInteressentennummerNAV, and adds a contact only when that result is
    ''' numeric. An empty or non-numeric result ends the call without any log entry.
    ''' </summary>
    Public Shared Sub FENVAVEL_NAV_INT2ASP(Data_INT() As String)
        Try
            Dim Sprache As String = ""
            ' Sprache starts empty, is passed to the lookup, and is then handed to
            ' FENVAVEL_NAV_INT3ASP. There a blank value selects the German salutation.
            Dim ALTATECNummer As String = getALTATECNummerFromInteressentennummerNAV(Data_INT(25), Sprache)

            If IsNumeric(ALTATECNummer) Then
                FENVAVEL_NAV_INT3ASP(Data_INT, ALTATECNummer, Sprache)
            End If

        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, "0", "", "", "FENVAVEL_NAV_INT2ASP", False, True, False, "", "", 0)
        End Try
    End Sub
    ''' <summary>
    ''' Appends one row to Ansprechpartner for the given address number, copying fields from fixed
    ''' positions of Data_INT2. The array must reach index 129; otherwise the
    ''' IndexOutOfRangeException is caught and logged before Update runs.
    ''' </summary>
    Public Shared Sub FENVAVEL_NAV_INT3ASP(Data_INT2() As String, sALTATECNummer As String, sSprache As String)
        Dim ADODB As New ADODB.Connection
        Try
            Dim oRecordset As New ADODB.Recordset
            Dim SQL As String = ""
            Dim NewZähler As String = ""

            Call ADODB.Open(mySQL_ConnString)
            ' ALTATECNummer=-1 gives the recordset the table's column layout, normally with no
            ' rows. The recordset is used only to append.
            SQL = "SELECT * FROM Ansprechpartner Where ALTATECNummer=-1;"

            oRecordset.CursorLocation = CursorLocationEnum.adUseClient
            Call oRecordset.Open(SQL, ADODB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            ' The counter is taken before AddNew and kept in NewZähler because the same value is
            ' needed afterwards to attach the address group.
            NewZähler = getZählerID("Ansprechpartner", "")

            oRecordset.AddNew()
            oRecordset.Fields("Zähler").Value = NewZähler
            oRecordset.Fields("ALTATECNummer").Value = sALTATECNummer
            oRecordset.Fields("AnsprechpartnerVorname").Value = Data_INT2(28)
            oRecordset.Fields("AnsprechpartnerNachname").Value = Data_INT2(30)
            oRecordset.Fields("Titel").Value = Data_INT2(31)
            ' Birthday is written only when field 88 parses as a date; otherwise the column keeps
            ' its default.
            If IsDate(Data_INT2(88)) Then
                oRecordset.Fields("Geburtstag").Value = Data_INT2(88)
            End If
            oRecordset.Fields("SkypeAdresse").Value = Data_INT2(129)
            oRecordset.Fields("Mobiltelefon").Value = Data_INT2(34)
            oRecordset.Fields("Telefon").Value = Data_INT2(7)
            oRecordset.Fields("Telefax").Value = Data_INT2(16)
            oRecordset.Fields("E-Mail").Value = Data_INT2(21)
            oRecordset.Fields("P_E-Mail").Value = Data_INT2(74)
            oRecordset.Fields("SonstigesText09").Value = "NavINT.txt"

            ' The result of the first-name check picks the salutation, and any value other than W
            ' gets the male form. German wording is used when the language is deutsch or blank,
            ' English otherwise.
            If Vorname_M_W(Data_INT2(28)) = "W" Then
                If LCase(sSprache) = "deutsch" Or sSprache.Trim() = "" Then
                    oRecordset.Fields("Anrede").Value = "Frau"
                    oRecordset.Fields("Anrede_Brief").Value = "Sehr geehrte"
                Else
                    oRecordset.Fields("Anrede").Value = "Ms."
                    oRecordset.Fields("Anrede_Brief").Value = "Dear"
                End If
            Else
                If LCase(sSprache) = "deutsch" Or sSprache.Trim() = "" Then
                    oRecordset.Fields("Anrede").Value = "Herr"
                    oRecordset.Fields("Anrede_Brief").Value = "Sehr geehrter"
                Else
                    oRecordset.Fields("Anrede").Value = "Mr."
                    oRecordset.Fields("Anrede_Brief").Value = "Dear"
                End If

            End If


            oRecordset.Fields("Angelegt_Von").Value = "System"
            oRecordset.Fields("Geändert_Von").Value = "System"
            oRecordset.Fields("Angelegt_Am").Value = Now.ToString
            oRecordset.Fields("Geändert_Am").Value = Now.ToString

            oRecordset.Fields("AnsprechpartnerVorname_verwenden").Value = False

            ' If field 89 is NEIN, in any case and ignoring surrounding spaces, SonstigesJN01 is
            ' cleared. Every other value, including empty, sets it.
            If Data_INT2(89).ToUpper.Trim = "NEIN" Then
                oRecordset.Fields("SonstigesJN01").Value = False
            Else
                oRecordset.Fields("SonstigesJN01").Value = True
            End If


            ' Update must run before setAdressgruppe3 so that the contact with NewZähler is stored
            ' when the group is assigned.
            oRecordset.Update()
            oRecordset.Close()

            ' This is the same test as for SonstigesJN01, which keeps the flag and the
            ' Hauptansprechspartner group in step. Change both together.
            If Data_INT2(89).ToUpper.Trim <> "NEIN" Then
                Call setAdressgruppe3(NewZähler, "Hauptansprechspartner")
            End If
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, "0", "", "", "FENVAVEL_ImportAddAnsprechpartner", False, True, False, "", "", 0)
        Finally
            ' Closing the connection in Finally means an exception after Open does not leave it
            ' open.
            If ADODB.State <> ObjectStateEnum.adStateClosed Then ADODB.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole content of fenvavel_kredstatistik with ExportVendorStatistic.TXT, one row per
    ''' line.
    ''' </summary>
    Public Shared Sub FENVAVEL_NAV_Lieferanten_Statistik()
        Dim oRecordset As New ADODB.Recordset
        Dim ADODB As New ADODB.Connection
        Try
            Dim sStartzeit = Now.ToString
            Dim SQL As String = ""
            ' The export is decoded as code page 850, the DOS Western European code page.
            Dim CodePage As Integer = 850

            altatecWriteLine("Start Import ExportVendorStatistic.TXT ('" & gFENVAVEL_NaviExportVendorStatisticPfad & "')...", "cyan", 0, True, "0", "", "", "FENVAVEL_NAV_Lieferanten_Statistik", False, True, False, "", "", 0)

            ' The file is read before the table is emptied. If reading the file fails, the outer
            ' Catch logs it and the table keeps the rows of the last run.
            Dim oEncoding As Encoding = Encoding.GetEncoding(CodePage)
            Dim allLines() As String = System.IO.File.ReadAllLines(gFENVAVEL_NaviExportVendorStatisticPfad, oEncoding)
            SQLExecute("TRUNCATE `fenvavel_kredstatistik`;", "", False)

            Call ADODB.Open(mySQL_ConnString)
            SQL = "SELECT * FROM fenvavel_kredstatistik;"

            oRecordset.CursorLocation = CursorLocationEnum.adUseClient
            Call oRecordset.Open(SQL, ADODB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            For Each Data As String In allLines
                ' Fields are split on every semicolon with no quoting, so a semicolon inside a
                ' description shifts all later fields.
                Dim Daten() As String = Data.Split(";"c)
                Try
                    ' This runs inside the per-line Try, so a line with fewer than two fields
                    ' throws here and is logged and skipped.
                    Console.WriteLine("  Lieferant: " & Daten(0) & ", Artikelnr.: " & Daten(1) & "...")
                    oRecordset.AddNew()
                    oRecordset.Fields("lieferantennummer").Value = Daten(0)
                    oRecordset.Fields("artikel_nummer").Value = Daten(1)
                    oRecordset.Fields("artikel_bezeichnung_1").Value = Daten(2)

                    ' For each quantity, a numeric field has any plus sign removed, goes through
                    ' NurZahlen and is formatted with two decimals. A non-numeric or empty field
                    ' is stored as 0,00.
                    If IsNumeric(Daten(3)) Then
                        oRecordset.Fields("menge_laufende_per").Value = FormatNumber(NurZahlen(Daten(3).Replace("+", ""), True), 2)
                    Else
                        oRecordset.Fields("menge_laufende_per").Value = "0,00"
                    End If
                    If IsNumeric(Daten(4)) Then
                        oRecordset.Fields("menge_laufendes_jahr").Value = FormatNumber(NurZahlen(Daten(4).Replace("+", ""), True), 2)
                    Else
                        oRecordset.Fields("menge_laufendes_jahr").Value = "0,00"
                    End If
                    If IsNumeric(Daten(5)) Then
                        oRecordset.Fields("menge_vorjahr").Value = FormatNumber(NurZahlen(Daten(5).Replace("+", ""), True), 2)
                    Else
                        oRecordset.Fields("menge_vorjahr").Value = "0,00"
                    End If


                    ' Swaps the decimal and thousands separators through a placeholder: 1.234,56
                    ' becomes 1.234!56, then 1,234!56, then 1,234.56. Amounts are stored as text
                    ' with no numeric check.
                    oRecordset.Fields("umsatz_laufende_per").Value = Daten(6).Replace(",", "!").Replace(".", ",").Replace("!", ".")
                    oRecordset.Fields("umsatz_laufendes_jahr").Value = Daten(7).Replace(",", "!").Replace(".", ",").Replace("!", ".")
                    oRecordset.Fields("umsatz_vorjahr").Value = Daten(8).Replace(",", "!").Replace(".", ",").Replace("!", ".")
                    oRecordset.Fields("letzter_vk").Value = Daten(9).Replace(",", "!").Replace(".", ",").Replace("!", ".")

                    oRecordset.Fields("stammartikel_nummer").Value = Daten(10)

                    oRecordset.Fields("Version").Value = 1

                    oRecordset.Update()
                    ' DoEvents lets the window process messages during a long import.
                    System.Windows.Forms.Application.DoEvents()
                Catch ex As Exception
                    ' Cancels the pending AddNew so the failed row is discarded and the next
                    ' AddNew starts from a clean state.
                    If Not oRecordset.EOF AndAlso oRecordset.EditMode = EditModeEnum.adEditAdd Then oRecordset.CancelUpdate()
                    ' FeldOderLeer keeps this log call from throwing a second time when the line
                    ' is too short.
                    altatecWriteLine(getErr(ex) & " | Loop" & vbCrLf & "Lieferant: " & FeldOderLeer(Daten, 0) & ", Artikelnr.: " & FeldOderLeer(Daten, 1), "rot", 600, True, "0", "", "", "FENVAVEL_NAV_Lieferanten_Statistik", False, True, False, "", "", 0)
                End Try
            Next

            oRecordset.Close()
            ADODB.Close()


            ' The start time was kept as a string and DateDiff converts it back. This import
            ' reports its duration in minutes; the order import uses seconds.
            altatecWriteLine("Ende Import ExportVendorStatistic.TXT ('" & gFENVAVEL_NaviExportVendorStatisticPfad & "'). Dauer: " & DateDiff("n", sStartzeit, Now.ToString) & " Minuten.", "cyan", 5000, True, "0", "", "", "FENVAVEL_NAV_Lieferanten_Statistik", False, True, False, "", "", 0)
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, "0", "", "", "FENVAVEL_NAV_Lieferanten_Statistik", False, True, False, "", "", 0)
        Finally
            ' CloseQuietly is called on every path, including after a failure, with both the
            ' recordset and the connection.
            CloseQuietly(oRecordset, ADODB)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole content of fenvavel_kredorder with the lines of NaviKredOrder.TXT.
    ''' </summary>
    Public Shared Sub FENVAVEL_NAV_Lieferanten_Order()
        ' NaviKredOrder.TXT
        Dim ADODB As New ADODB.Connection
        Try
            Dim sStartzeit = Now.ToString
            Dim oRecordset As New ADODB.Recordset
            Dim SQL As String = ""
            Dim CodePage As Integer = 850

            altatecWriteLine("Start Import NaviKredOrder.TXT ('" & gFENVAVEL_NaviKredOrderPfad & "')...", "cyan", 0, True, "0", "", "", "FENVAVEL_NAV_Lieferanten_Order", False, True, False, "", "", 0)

            ' Same full-replace rule as the statistics import: the file is read before the
            ' truncate, so a read failure leaves fenvavel_kredorder as it was.
            Dim oEncoding As Encoding = Encoding.GetEncoding(CodePage)
            Dim allLines() As String = System.IO.File.ReadAllLines(gFENVAVEL_NaviKredOrderPfad, oEncoding)
            SQLExecute("TRUNCATE `fenvavel_kredorder`;", "", False)

            Call ADODB.Open(mySQL_ConnString)
            SQL = "SELECT * FROM fenvavel_kredorder;"

            oRecordset.CursorLocation = CursorLocationEnum.adUseClient
            Call oRecordset.Open(SQL, ADODB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            For Each Data As String In allLines
                ' Same splitting rule as the statistics import: no quoting, so an embedded
                ' semicolon shifts later columns.
                Dim Daten() As String = Data.Split(";"c)
                Try
                    ' At least 20 fields are expected. A shorter line throws at the first missing
                    ' index and is logged and skipped.
                    Console.WriteLine("  Bestrellnr.: " & Daten(1) & ", Artikelnr.: " & Daten(3) & ", Kreditorennr.: " & Daten(0) & "...")
                    oRecordset.AddNew()
                    oRecordset.Fields("KreditorNr").Value = Daten(0)
                    oRecordset.Fields("BestrellNr").Value = Daten(1)
                    oRecordset.Fields("Zeilennummer").Value = Daten(2)
                    oRecordset.Fields("Artikelnummer").Value = Daten(3)
                    oRecordset.Fields("Artikelbezeichnung").Value = Daten(4)
                    ' Quantities and prices here are stored exactly as read, without the numeric
                    ' checks or separator swap used by the statistics import.
                    oRecordset.Fields("Menge").Value = Daten(5)
                    oRecordset.Fields("Gebindeart").Value = Daten(6)
                    oRecordset.Fields("Verpackungsart").Value = Daten(7)
                    oRecordset.Fields("Verpackungsart2").Value = Daten(8)
                    oRecordset.Fields("gelieferteMenge").Value = Daten(9)
                    oRecordset.Fields("EKPreisWaehrung").Value = Daten(10)
                    oRecordset.Fields("Einkaeufer").Value = Daten(11)
                    ' An unparsable expected receipt date is replaced by the fixed date
                    ' 01.01.1999, so rows with a bad date are still written.
                    If IsDate(Daten(12)) Then
                        oRecordset.Fields("erwartetesWareneingangsdatum").Value = Daten(12)
                    Else
                        oRecordset.Fields("erwartetesWareneingangsdatum").Value = "01.01.1999"
                    End If
                    oRecordset.Fields("EKPreis").Value = Daten(13)
                    oRecordset.Fields("Herkunft").Value = Daten(14)
                    oRecordset.Fields("ProduktionsNr").Value = Daten(15)
                    oRecordset.Fields("Bestelltyp").Value = Daten(16)
                    oRecordset.Fields("Einheitcode").Value = Daten(17)
                    oRecordset.Fields("Einzelpreis").Value = Daten(18)
                    oRecordset.Fields("gesMenge").Value = Daten(19)

                    oRecordset.Update()
                    System.Windows.Forms.Application.DoEvents()
                Catch ex As Exception
                    ' Discards the half-built row so that the next line's AddNew starts clean.
                    If Not oRecordset.EOF AndAlso oRecordset.EditMode = EditModeEnum.adEditAdd Then oRecordset.CancelUpdate()
                    altatecWriteLine(getErr(ex) + vbCrLf & "Bestrellnr.: " & FeldOderLeer(Daten, 1) & ", Artikelnr.: " & FeldOderLeer(Daten, 3) & ", Kreditorennr.: " & FeldOderLeer(Daten, 0), "rot", 600, True, "0", "", "", "FENVAVEL_NAV_Lieferanten_Order", False, True, False, "", "", 0)
                End Try
            Next

            oRecordset.Close()
            ADODB.Close()


            altatecWriteLine("Ende Import NaviKredOrder.TXT ('" & gFENVAVEL_NaviKredOrderPfad & "'). Dauer: " & DateDiff("s", sStartzeit, Now.ToString) & " Sekunden.", "cyan", 5000, True, "0", "", "", "FENVAVEL_NAV_Lieferanten_Order", False, True, False, "", "", 0)
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, "0", "", "", "FENVAVEL_NAV_Lieferanten_Order", False, True, False, "", "", 0)
            ' The success path closes the connection above; after a failure it is closed here.
            If ADODB.State <> ObjectStateEnum.adStateClosed Then ADODB.Close()
        End Try
    End Sub
    Public Shared Sub FENVAVEL_NAV_Lieferanten_altatec()
        ' NaviKred.TXT
        Try
            Dim sStartzeit = Now.ToString
            Dim CodePage As Integer = 850

            altatecWriteLine("Start Import NaviKred.TXT nach altatec ('" & gFENVAVEL_NaviKredPfad & "')...", "cyan", 0, True, "0", "", "", "FENVAVEL_NAV_Lieferanten_altatec", False, True, False, "", "", 0)

            Dim oEncoding As Encoding = Encoding.GetEncoding(CodePage)

            ' The whole file is read at once, and each line goes to
            ' FENVAVEL_NAV_Lieferanten_altatec2, which catches its own errors, so a bad record
            ' there does not stop later lines.
            For Each Data As String In System.IO.File.ReadAllLines(gFENVAVEL_NaviKredPfad, oEncoding)
                Dim Daten() As String = Data.Split(";"c)
                ' This call sits outside any per-line Try. A line with fewer than two fields
                ' therefore ends the whole import in the outer Catch, and the remaining lines are
                ' skipped.
                Console.WriteLine("  Lieferant: " & Daten(0) & " " & Daten(1) & "...")
                ' Each supplier line opens and closes its own connection inside
                ' FENVAVEL_NAV_Lieferanten_altatec2.
                FENVAVEL_NAV_Lieferanten_altatec2(Daten)
            Next
            altatecWriteLine("Ende Import NaviKred.TXT nach altatec ('" & gFENVAVEL_NaviKredPfad & "'). Dauer: " & DateDiff("n", sStartzeit, Now.ToString) & " Minuten.", "cyan", 5000, True, "0", "", "", "FENVAVEL_NAV_Lieferanten_altatec", False, True, False, "", "", 0)

        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, "0", "", "", "FENVAVEL_NAV_Lieferanten_altatec", False, True, False, "", "", 0)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts or updates the Adressen row for the supplier number in field 0. Fields 1 to 5, 18,
    ''' 21, 25 and 26 are read on both paths, so a line needs at least 27 fields.
    ''' </summary>
    Public Shared Sub FENVAVEL_NAV_Lieferanten_altatec2(Daten As String())
        Dim oRecordset As New ADODB.Recordset
        Dim ADODB As New ADODB.Connection
        Try
            Dim LKZ As String = ""
            Dim SQL As String = ""
            Dim ALTATECNummer As String = ""
            Dim PLZ_Ort As String = ""
            Dim PLZ As String = ""
            Dim Ort As String = ""

            Call ADODB.Open(mySQL_ConnString)

            ' Backslashes and single quotes are doubled so that the supplier number stays inside
            ' the MySQL string literal.
            SQL = "SELECT * FROM Adressen Where Lieferantennummer='" & Daten(0).Replace("\", "\\").Replace("'", "''") & "';"

            oRecordset.CursorLocation = CursorLocationEnum.adUseClient
            Call oRecordset.Open(SQL, ADODB, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            ' With no match, a new address is created with a fresh number and creation and change
            ' stamps. With one or more matches, the client cursor stays on the first row, which is
            ' updated; Geändert_Am is then left unchanged.
            If oRecordset.RecordCount = 0 Then
                oRecordset.AddNew()
                ALTATECNummer = getZählerID("Adressenzaehler", "")
                oRecordset.Fields("ALTATECNummer").Value = ALTATECNummer
                oRecordset.Fields("Lieferantennummer").Value = Daten(0)
                oRecordset.Fields("Angelegt_Von").Value = "System"
                oRecordset.Fields("Angelegt_Am").Value = Now.ToString
                oRecordset.Fields("Geändert_Von").Value = "System"
                oRecordset.Fields("Geändert_Am").Value = Now.ToString
            End If

            ' From here on, the values are written for new and existing suppliers alike,
            ' overwriting what an existing row held.
            oRecordset.Fields("MatchCode").Value = Daten(18)
            oRecordset.Fields("FB1").Value = Daten(1)
            oRecordset.Fields("FB2").Value = Daten(2)
            oRecordset.Fields("Strasse").Value = Daten(3)

            PLZ_Ort = Daten(4)

            '35088 Battenberg /Eder
            ' Iran, Teheran

            If InStr(PLZ_Ort, " ") <> 0 Then
                ' InStr is 1-based. For 35088 Battenberg /Eder the first space is at 6, so Left
                ' gives 35088 (trimmed) for NurZahlen, and Right takes the last 16 characters,
                ' Battenberg /Eder. For Iran, Teheran the text Iran, goes to NurZahlen and Ort
                ' becomes Teheran.
                PLZ = Left(PLZ_Ort, InStr(PLZ_Ort, " ")).Trim
                PLZ = NurZahlen(PLZ, False)
                Ort = Right(PLZ_Ort, PLZ_Ort.Length - InStr(PLZ_Ort, " ")).Trim
            Else
                PLZ = ""
                ' Without a space, the whole value becomes the town and the postcode is blank.
                Ort = PLZ_Ort
            End If
            oRecordset.Fields("PLZ").Value = PLZ
            oRecordset.Fields("Ort").Value = Ort
            ' getLandISO2 receives the country text from field 5 together with LKZ, and the LKZ
            ' value afterwards is stored as BasisNr.
            oRecordset.Fields("Land").Value = getLandISO2(Daten(5), LKZ)
            oRecordset.Fields("BasisNr").Value = LKZ

            ' Under Option Compare Text this test ignores case. DE suppliers get MwSt 19 and key
            ' 1; all others get 0 and key 4.
            If oRecordset.Fields("Land").Value = "DE" Then
                oRecordset.Fields("MwSt").Value = "19"
                oRecordset.Fields("SteuerSchluessel").Value = "1"
            Else
                oRecordset.Fields("MwSt").Value = "0"
                oRecordset.Fields("SteuerSchluessel").Value = "4"
            End If

            oRecordset.Fields("Adressgruppe").Value = "Lieferant"
            ' Ue48 is raised by one on every import of the supplier, for new rows as well as
            ' existing ones.
            oRecordset.Fields("Ue48").Value = DBNullConverterLong(oRecordset.Fields("Ue48").Value) + 1
            oRecordset.Fields("Zahlungsbedingungen").Value = Daten(26)

            oRecordset.Fields("Waehrung").Value = Daten(21)
            oRecordset.Fields("USTID").Value = Daten(25)

            oRecordset.Update()
            oRecordset.Close()
            ADODB.Close()
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, "0", "", "", "FENVAVEL_NAV_Lieferanten_altatec2", False, True, False, "", "", 0)
        Finally
            ' Runs on success and failure alike, so the per-line connection is released before the
            ' next supplier.
            CloseQuietly(oRecordset, ADODB)
        End Try
    End Sub
    Public Shared Sub FENVAVEL_NAV_Kunden_altatec()
        ' NaviKunden.TXT
        Try
            Dim sStartzeit = Now.ToString
            Dim CodePage As Integer = 850

            altatecWriteLine("Start Import NaviKunden.TXT nach altatec ('" & gFENVAVEL_NaviKundenPfad & "')...", "cyan", 0, True, "0", "", "", "FENVAVEL_NAV_Kunden_altatec", False, True, False, "", "", 0)

            Dim oEncoding As Encoding = Encoding.GetEncoding(CodePage)

            ' Each line is passed first to FENVAVEL_NAV_Kunden_altatec2 and then to
            ' FENVAVEL_NAV_Kunden_altatec3, always in that order.
            For Each Data As String In System.IO.File.ReadAllLines(gFENVAVEL_NaviKundenPfad, oEncoding)
                Dim Daten() As String = Data.Split(";"c)
                ' This is outside any per-line Try, so a line with fewer than two fields aborts
                ' the remaining customers through the outer Catch.
                Console.WriteLine("  Kunde: " & Daten(0) & " " & Daten(1) & "...")
                FENVAVEL_NAV_Kunden_altatec2(Daten)
                FENVAVEL_NAV_Kunden_altatec3(Daten)
            Next

            altatecWriteLine("Ende Import NaviKunden.TXT nach altatec ('" & gFENVAVEL_NaviKundenPfad & "'). Dauer: " & DateDiff("n", sStartzeit, Now.ToString) & " Minuten.", "cyan", 5000, True, "0", "", "", "FENVAVEL_NAV_Kunden_altatec", False, True, False, "", "", 0)
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, "0", "", "", "FENVAVEL_NAV_Kunden_altatec", False, True, False, "", "", 0)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the field at Index, or an empty string when the line has fewer fields, so that error
    ''' messages can show whatever the line held.
    ''' </summary>
    Private Shared Function FeldOderLeer(Daten() As String, Index As Integer) As String
        If Index < Daten.Length Then Return Daten(Index)
        Return ""
    End Function

End Class
