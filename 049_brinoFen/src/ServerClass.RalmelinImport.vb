' Reads a semicolon-delimited CSV file row by row. For each row it draws an address number and a
' contact number, creates an address record and a contact-person record from the same fields, and
' also creates an order header when column 90 is "1". RALMELIN_getZaehlerID supplies every number
' by calling a database function, and the shared numbers link the three records. Each insert opens
' its own ADODB connection, adds one row through AddNew/Update and closes it. Failures are logged
' through altatecClass.altatecWriteLine and reported as False or -1 rather than rethrown. Option
' Compare Text makes every =/<> string comparison here case-insensitive.
Option Compare Text

Imports System.IO
Imports ADODB
Imports Telerik.Windows

Partial Public Class ServerClass

    ''' <summary>
    ''' Imports one CSV file. A row needs at least 91 fields: 0 first name, 1 last name, 2 phone, 3
    ''' mobile, 4 postcode, 5 town, 6 street, 7 e-mail, 8 message, 9–88 twenty groups of
    ''' width/length/silk/repair, 89 price and 90 request type. A shorter row throws and is handled
    ''' by the per-row catch.
    ''' </summary>
    Public Shared Sub RALMELIN_TP_CSV_Einlesen_Importieren(sDateiname As String, sConnStr As String)
        ' Declared outside the Try so the outer catch can still dispose it when setup or reading
        ' fails.
        Dim parser As Microsoft.VisualBasic.FileIO.TextFieldParser = Nothing
        Try
            ' The constructor opens the file, so a missing file goes straight to the outer catch
            ' and nothing is deleted.
            parser = New Microsoft.VisualBasic.FileIO.TextFieldParser(sDateiname)
            parser.TextFieldType = FileIO.FieldType.Delimited
            ' TextFieldParser handles double-quoted fields itself. Single quotes around values are
            ' removed by hand below.
            parser.Delimiters = New String() {";"}
            While Not parser.EndOfData
                Try
                    Dim currentRow As String() = parser.ReadFields
                    Dim i As Integer = 0
                    For i = 0 To UBound(currentRow)
                        ' Removes at most one trailing quote and then at most one leading quote,
                        ' so "'12345'" becomes "12345". Empty fields pass unchanged because
                        ' Right/Left of "" return "".
                        If Microsoft.VisualBasic.Right(currentRow(i), 1) = "'" Then
                            currentRow(i) = Microsoft.VisualBasic.Left(currentRow(i), Len(currentRow(i)) - 1)
                        End If
                        If Microsoft.VisualBasic.Left(currentRow(i), 1) = "'" Then
                            currentRow(i) = Microsoft.VisualBasic.Right(currentRow(i), Len(currentRow(i)) - 1)
                        End If
                    Next

                    ' Both numbers are drawn for every row before any insert is attempted. The
                    ' Long results become strings here, so a failed counter shows up as the text
                    ' "-1".
                    Dim sALTATECNummer As String = RALMELIN_getZaehlerID("ADR", sConnStr)
                    Dim sASPNummer As String = RALMELIN_getZaehlerID("ASP", sConnStr)
                    If sALTATECNummer = "-1" Or sASPNummer = "-1" Then
                        altatecClass.altatecWriteLine("Adresse '" & currentRow(0) & " " & currentRow(1) & "': keine gültige ALTATEC- bzw. ASP-Nummer erhalten, Zeile wird übersprungen!", "rot", 0, False, 0, "", "", "RALMELIN_TP_CSV_Einlesen_Importieren", False, True, False, "", "", 0L)
                        ' Skips the rest of this row, so it gets no address, contact or order.
                        Continue While
                    End If

                    altatecClass.altatecWriteLine("Neue Adresse '" & currentRow(0) & " " & currentRow(1) & "' mit ALTATEC-Nummer '" & sALTATECNummer & "' anlegen...", "gelb", 0, False, 0, "", "", "RALMELIN_TP_CSV_Einlesen_Importieren", False, True, False, "", "", 0L)

                    ' The contact insert below runs whatever this result is, so a contact can be
                    ' written when its address failed, and the reverse.
                    Dim bErgebnis As Boolean = RALMELIN_Erstelle_Adr_bzw_ASP(sALTATECNummer, sASPNummer, "adressen", sConnStr, currentRow)
                    If bErgebnis = True Then
                        altatecClass.altatecWriteLine("Neue Adresse '" & currentRow(0) & " " & currentRow(1) & "' mit ALTATEC-Nummer '" & sALTATECNummer & "' erfolgreich angelegt!", "blau", 0, False, 0, "", "", "RALMELIN_TP_CSV_Einlesen_Importieren", False, True, False, "", "", 0L)
                    Else
                        altatecClass.altatecWriteLine("Neue Adresse '" & currentRow(0) & " " & currentRow(1) & "' mit ALTATEC-Nummer '" & sALTATECNummer & "' fehlgeschlagen!", "rot", 0, False, 0, "", "", "RALMELIN_TP_CSV_Einlesen_Importieren", False, True, False, "", "", 0L)
                    End If
                    '===============================================================================
                    bErgebnis = RALMELIN_Erstelle_Adr_bzw_ASP(sALTATECNummer, sASPNummer, "ansprechpartner", sConnStr, currentRow)
                    If bErgebnis = True Then
                        altatecClass.altatecWriteLine("Neuer Ansprechpartner '" & currentRow(0) & " " & currentRow(1) & "' mit ASP-Nummer '" & sASPNummer & "' erfolgreich angelegt!", "blau", 0, False, 0, "", "", "RALMELIN_TP_CSV_Einlesen_Importieren", False, True, False, "", "", 0L)
                    Else
                        altatecClass.altatecWriteLine("Neuer Ansprechpartner '" & currentRow(0) & " " & currentRow(1) & "' mit ASP-Nummer '" & sASPNummer & "' fehlgeschlagen!", "rot", 0, False, 0, "", "", "RALMELIN_TP_CSV_Einlesen_Importieren", False, True, False, "", "", 0L)
                    End If
                    '===============================================================================
                    If currentRow(90) = "1" Then
                        ' This function checks column 90 again itself; here it runs only for "1"
                        ' (order), not for "2" (enquiry).
                        bErgebnis = RALMELIN_Erstelle_Auftrag_Kopf_und_POS(sALTATECNummer, sASPNummer, sConnStr, currentRow)
                        If bErgebnis = True Then
                            altatecClass.altatecWriteLine("Neuer Auftrag inkl. Position(en) erfolgreich angelegt!", "blau", 0, False, 0, "", "", "RALMELIN_TP_CSV_Einlesen_Importieren", False, True, False, "", "", 0L)
                        Else
                            altatecClass.altatecWriteLine("Neuer Auftrag inkl. Position(en) fehlgeschlagen!", "rot", 0, False, 0, "", "", "RALMELIN_TP_CSV_Einlesen_Importieren", False, True, False, "", "", 0L)
                        End If
                    End If
                Catch ex As Exception
                    ' Any exception inside one row, including a malformed line from ReadFields, is
                    ' logged here and the loop moves on to the next row.
                    altatecClass.altatecWriteLine(altatecClass.getErr(ex), "rot", 100, True, 0, "", "", "RALMELIN_TP_CSV_Einlesen_Importieren", False, True, False, "", "", 0L)
                End Try
            End While
            ' Reached only when the whole loop finishes. Per-row errors are caught inside it, so
            ' the file is deleted even when some rows failed.
            parser.Close()
            parser.Dispose()
            If System.IO.File.Exists(sDateiname) = True Then
                System.IO.File.Delete(sDateiname)
            End If
        Catch ex As Exception
            ' Handles errors outside the row loop, such as an unreadable file. The file is kept in
            ' this case.
            altatecClass.altatecWriteLine(altatecClass.getErr(ex), "rot", 6000, True, 0, "", "", "RALMELIN_TP_CSV_Einlesen_Importieren", False, True, False, "", "", 0L)
            ' Dispose is also called here because the normal Close/Dispose path above was skipped.
            If parser IsNot Nothing Then parser.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the next counter value by selecting a database function whose name ends in sTabelle.
    ''' The callers pass "ADR", "ASP", "AUFKId" or "AUFKNr", so "ADR" runs SELECT
    ''' getZaehlerID_ADR(). Any failure yields -1, which every caller treats as "no number".
    ''' </summary>
    Public Shared Function RALMELIN_getZaehlerID(sTabelle As String, sConnStr As String) As Long
        Dim lResult As Long = -1
        Dim rs As Recordset = Nothing
        Dim cn As Connection = Nothing
        Try
            rs = New Recordset
            cn = New Connection
            ' sTabelle is concatenated into the SQL unchanged, so it has to be one of the fixed
            ' suffixes above.
            Dim strQry As String = "SELECT getZaehlerID_" & sTabelle & "()"
            cn.Open(sConnStr)
            rs.CursorLocation = CursorLocationEnum.adUseClient
            rs.Open(strQry, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockReadOnly)
            ' An empty result or a NULL value throws on this line and the method returns -1. Once
            ' this line has run, lResult keeps the value even if a later Close throws.
            lResult = rs.Fields(0).Value
            rs.Close()
            cn.Close()
        Catch ex As Exception
            altatecClass.altatecWriteLine(altatecClass.getErr(ex), "rot", 600, True, 0, "", "", "RALMELIN_getZaehlerID", False, True, False, "", "", 0L)
            ' Either object may still be Nothing here, depending on where the exception occurred.
            CloseQuietly(rs, cn)
        End Try
        Return lResult
    End Function

    ''' <summary>
    ''' Builds one remark text from the carpet columns and then inserts a single new row into
    ''' "adressen" or "ansprechpartner", depending on sTabelle. It returns True only after Update
    ''' succeeds. Any other sTabelle builds the remark, touches no database and returns False.
    ''' </summary>
    Public Shared Function RALMELIN_Erstelle_Adr_bzw_ASP(sALTATECNummer As String, sASPNummer As String, sTabelle As String, sConnStr As String, sDaten() As String) As Boolean
        Dim bErgebnis As Boolean = False
        Dim iCounter As Integer = 0
        ' 9 is the width column of the first of the twenty four-column carpet groups.
        Dim iZaehler As Integer = 9
        Dim rs_upd As Recordset = Nothing
        Dim cn_upd As Connection = Nothing

        Try
            ' Bemerkung Start
            Dim sBemerkung As String = "Ihre Nachricht:" & vbNewLine & sDaten(8) & vbNewLine & vbNewLine ' Aber zuerst die Nachricht
            ' Walks carpets 1 to 20, advancing iZaehler by 4 each time over width, length, silk
            ' flag and repair flag.
            iCounter = 1
            ' ===========================================
            Do While iCounter <= 20
                ' A group is left out only when width and length are both "0" or both blank. A
                ' mixed pair such as "0" and "" is still listed.
                If (sDaten(iZaehler).Trim = "0" And sDaten(iZaehler + 1).Trim = "0") Or (sDaten(iZaehler).Trim = "" And sDaten(iZaehler + 1).Trim = "") Then

                Else
                    ' Example: "200", "300", "nein", "ja" adds "Teppich 1:", "Breite: 200, Länge:
                    ' 300" and the repair line. Any flag other than NEIN, including a blank one,
                    ' adds its line.
                    sBemerkung = sBemerkung & "Teppich " & iCounter & ":" & vbNewLine
                    sBemerkung = sBemerkung & "Breite: " & sDaten(iZaehler) & ", "
                    sBemerkung = sBemerkung & "Länge: " & sDaten(iZaehler + 1) & vbNewLine
                    If sDaten(iZaehler + 2).ToUpper <> "NEIN" Then
                        sBemerkung = sBemerkung & "Aufpreis für Seidenteppiche!" & vbNewLine
                    End If
                    If sDaten(iZaehler + 3).ToUpper <> "NEIN" Then
                        sBemerkung = sBemerkung & "Kostenvoranschlag für Reparatur!" & vbNewLine & vbNewLine
                    End If
                End If
                ' Advances even for skipped groups, so carpet numbers in the text keep their
                ' column position.
                iZaehler = iZaehler + 4
                iCounter = iCounter + 1
            Loop
            ' Price comes from column 89. Column 90 adds "Bestellung" for "1" and "Anfrage" for
            ' "2"; any other value adds nothing.
            sBemerkung = sBemerkung & "Preis: " & sDaten(89) & vbNewLine
            If sDaten(90) = "1" Then
                sBemerkung = sBemerkung & "Bestellung" & vbNewLine
            End If
            If sDaten(90) = "2" Then
                sBemerkung = sBemerkung & "Anfrage" & vbNewLine
            End If
            ' Bemerkung Ende
            ' ========================================================================================

            If sTabelle = "adressen" Then
                rs_upd = New Recordset
                cn_upd = New Connection
                Dim strQry_upd As String = ""
                cn_upd.Open(sConnStr)

                ' The WHERE clause selects the row with the freshly drawn number, so the recordset
                ' only supplies the column layout for AddNew. The backtick-quoted `E-Mail` column
                ' is aliased and addressed below as "Email".
                strQry_upd = "SELECT ALTATECNummer, MatchCode, Kontakt, Sonstiges2, Firmengroesse, FB1, Attraktivitätsfaktor, Strasse, Land, PLZ, Ort, Telefon, `E-Mail` As Email, Bemerkung, Adressgruppe, Geändert_Von, Geändert_Am, Angelegt_Von, Angelegt_Am, Zahlungsbedingungen, Rabatt1, Rabatt2, Rabatt3, Rabatt4, Waehrung, Kundenart, MwSt FROM adressen WHERE ALTATECNummer=" & sALTATECNummer & ";"

                rs_upd.CursorLocation = CursorLocationEnum.adUseClient
                ' Optimistic locking with a client-side cursor makes the recordset updatable; a
                ' read-only lock would make AddNew fail.
                rs_upd.Open(strQry_upd, cn_upd, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                rs_upd.AddNew()
                rs_upd.Fields("ALTATECNummer").Value = sALTATECNummer
                ' MatchCode is the trimmed, upper-cased last name.
                rs_upd.Fields("MatchCode").Value = sDaten(1).ToUpper.Trim
                rs_upd.Fields("FB1").Value = Trim(altatecClass.ErsterBSgross(sDaten(0).Trim) & " " & altatecClass.ErsterBSgross(sDaten(1).Trim))
                rs_upd.Fields("Strasse").Value = altatecClass.ErsterBSgross(sDaten(6).Trim)
                ' The fields from here to Attraktivitätsfaktor get fixed defaults for every
                ' imported address.
                rs_upd.Fields("Land").Value = "DE"
                rs_upd.Fields("Kontakt").Value = "Internet"
                rs_upd.Fields("Sonstiges2").Value = "T"
                rs_upd.Fields("Firmengroesse").Value = "PW"
                rs_upd.Fields("Attraktivitätsfaktor").Value = "PW"
                rs_upd.Fields("PLZ").Value = sDaten(4)
                rs_upd.Fields("Ort").Value = altatecClass.ErsterBSgross(sDaten(5).Trim)
                rs_upd.Fields("Telefon").Value = altatecClass.CheckTelefonNummer(sDaten(2).Trim, "DE")
                rs_upd.Fields("Email").Value = sDaten(7)
                rs_upd.Fields("Adressgruppe").Value = "Anfragen"

                rs_upd.Fields("Geändert_Von").Value = "CSV Import"
                rs_upd.Fields("Angelegt_Von").Value = "CSV Import"
                ' Quote characters are stripped from the value getSQLDatum returns before it is
                ' stored as a field value.
                rs_upd.Fields("Geändert_Am").Value = altatecClass.getSQLDatum("").Replace("'", "")
                rs_upd.Fields("Angelegt_Am").Value = altatecClass.getSQLDatum("").Replace("'", "")
                rs_upd.Fields("Zahlungsbedingungen").Value = "Sofort ohne Abzug"
                ' Fixed discount tiers, payment terms, currency, customer type and VAT rate for
                ' every imported address.
                rs_upd.Fields("Rabatt1").Value = "3"
                rs_upd.Fields("Rabatt2").Value = "5"
                rs_upd.Fields("Rabatt3").Value = "7"
                rs_upd.Fields("Rabatt4").Value = "10"
                rs_upd.Fields("Waehrung").Value = "€"
                rs_upd.Fields("Kundenart").Value = "1"
                rs_upd.Fields("MwSt").Value = "19"
                rs_upd.Fields("Bemerkung").Value = sBemerkung
                ' Only after this write succeeds is True returned. An exception here reaches the
                ' catch and yields False.
                rs_upd.Update()
                rs_upd.Close()
                cn_upd.Close()
                bErgebnis = True
                Return bErgebnis
            End If
            ' ===============================================================================
            If sTabelle = "ansprechpartner" Then
                rs_upd = New Recordset
                cn_upd = New Connection
                Dim strQry_upd As String = ""
                cn_upd.Open(sConnStr)

                ' Keyed by Zähler, the contact number drawn by the caller. As for addresses, the
                ' query only provides the columns for AddNew.
                strQry_upd = "SELECT Zähler, ALTATECNummer, Anrede, AnsprechpartnerVorname, AnsprechpartnerNachname, Anrede_Brief, Telefon, Mobiltelefon, `E-Mail` As Email, Bemerkung, Geändert_Von, Geändert_Am, Angelegt_Von, Angelegt_Am FROM ansprechpartner WHERE Zähler=" & sASPNummer & ";"
                rs_upd.CursorLocation = CursorLocationEnum.adUseClient
                rs_upd.Open(strQry_upd, cn_upd, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                rs_upd.AddNew()
                rs_upd.Fields("Zähler").Value = sASPNummer
                rs_upd.Fields("ALTATECNummer").Value = sALTATECNummer

                ' The salutation is derived from the first name. "Herr" maps to "Sehr geehrter"
                ' and "Frau" to "Sehr geehrte". Any other result keeps its own Anrede with "Sehr
                ' geehrter", and an empty result becomes "Herr".
                Dim sGeschlecht As String = altatecClass.getGeschlecht(sDaten(0))
                Dim sAnredeBrief As String = ""
                If sGeschlecht = "Herr" Then
                    sAnredeBrief = "Sehr geehrter"
                ElseIf sGeschlecht = "Frau" Then
                    sAnredeBrief = "Sehr geehrte"
                Else
                    sAnredeBrief = "Sehr geehrter"
                    If sGeschlecht = "" Then sGeschlecht = "Herr"
                End If

                rs_upd.Fields("Anrede").Value = sGeschlecht
                rs_upd.Fields("AnsprechpartnerVorname").Value = sDaten(0)
                rs_upd.Fields("AnsprechpartnerNachname").Value = sDaten(1)
                rs_upd.Fields("Anrede_Brief").Value = sAnredeBrief
                ' The contact insert passes the raw column values to CheckTelefonNummer, whereas
                ' the address insert trims them first.
                rs_upd.Fields("Telefon").Value = altatecClass.CheckTelefonNummer(sDaten(2), "DE")
                rs_upd.Fields("Mobiltelefon").Value = altatecClass.CheckTelefonNummer(sDaten(3), "DE")
                rs_upd.Fields("Email").Value = sDaten(7)

                rs_upd.Fields("Geändert_Von").Value = "CSV Import"
                rs_upd.Fields("Angelegt_Von").Value = "CSV Import"
                rs_upd.Fields("Geändert_Am").Value = altatecClass.getSQLDatum("").Replace("'", "")
                rs_upd.Fields("Angelegt_Am").Value = altatecClass.getSQLDatum("").Replace("'", "")
                rs_upd.Fields("Bemerkung").Value = sBemerkung
                rs_upd.Update()
                rs_upd.Close()
                cn_upd.Close()
                bErgebnis = True
                Return bErgebnis
            End If
            ' ===============================================================================

        Catch ex As Exception
            ' The log source is "RALMELIN_Erstelle", the same name the order function uses, so the
            ' two cannot be told apart in the log.
            altatecClass.altatecWriteLine(altatecClass.getErr(ex), "rot", 600, True, 0, "", "", "RALMELIN_Erstelle", False, True, False, "", "", 0L)
            CloseQuietly(rs_upd, cn_upd)
            Return False
        End Try
        ' Reached only when sTabelle matched neither table, so the result is False.
        Return bErgebnis
    End Function

    ''' <summary>
    ''' Creates one order header in auftrag0 for an order row. bErgebnis starts True, so a row whose
    ''' column 90 is not "1" returns True without writing anything.
    ''' </summary>
    Public Shared Function RALMELIN_Erstelle_Auftrag_Kopf_und_POS(sALTATECNummer As String, sASPNummer As String, sConnStr As String, sDaten() As String) As Boolean
        Dim bErgebnis As Boolean = True
        Dim iCounter As Integer = 0
        Dim iZaehler As Integer = 9
        Dim rs_upd As Recordset = Nothing
        Dim cn_upd As Connection = Nothing

        Try
            ' ========================================================================================
            '        Neuen Auftrag und Position anlegen

            If sDaten(90) = "1" Then
                ' Ends up as the largest "shorter side" over all listed carpets. The carrier is
                ' chosen from this value.
                Dim dSpedGroesse As Double = 0
                iCounter = 1
                Do While iCounter <= 20
                    If (sDaten(iZaehler).Trim = "0" And sDaten(iZaehler + 1).Trim = "0") Or (sDaten(iZaehler).Trim = "" And sDaten(iZaehler + 1).Trim = "") Then
                    Else
                        ' These string-to-Double conversions use the current culture. A group with
                        ' "" and "0" is not skipped above, so CDbl("") throws and the order
                        ' returns False.
                        Dim _breite As Double = sDaten(iZaehler)
                        Dim _laenge As Double = sDaten(iZaehler + 1)
                        Dim _temp_SpedGroesse As Double = 0
                        ' Takes the shorter side of this carpet. Example: 300×200 gives 200 and
                        ' 180×250 gives 180, so dSpedGroesse becomes 200.
                        If _breite > _laenge Then
                            _temp_SpedGroesse = _laenge
                        Else
                            _temp_SpedGroesse = _breite
                        End If
                        If _temp_SpedGroesse > dSpedGroesse Then
                            dSpedGroesse = _temp_SpedGroesse
                        End If
                    End If
                    iZaehler = iZaehler + 4
                    iCounter = iCounter + 1
                Loop
                Dim sAbholer As String = "GLS"
                ' Up to 200 stays "GLS", above 200 up to 254 becomes "SPEDI", and above 254
                ' becomes "SPEDI ÜBERGRÖßE". The 200 from the example above stays "GLS".
                If dSpedGroesse > 200 Then
                    sAbholer = "SPEDI"
                    If dSpedGroesse > 254 Then
                        sAbholer = "SPEDI ÜBERGRÖßE"
                    End If
                End If
                '=======================================================================================
                rs_upd = New Recordset
                cn_upd = New Connection
                Dim strQry_upd As String = ""
                ' The order id and the order number are drawn before the connection opens. If
                ' either counter fails (-1), no order is written.
                Dim lNewAUFKNummer As Long = RALMELIN_getZaehlerID("AUFKId", sConnStr)
                Dim lNewAUFKNr As Long = RALMELIN_getZaehlerID("AUFKNr", sConnStr)
                If lNewAUFKNummer = -1 Or lNewAUFKNr = -1 Then Return False

                cn_upd.Open(sConnStr)

                ' SELECT * means every field named below must exist in auftrag0, otherwise
                ' Fields(...) throws and the order fails. The query only supplies the columns for
                ' AddNew.
                strQry_upd = "SELECT * FROM auftrag0 WHERE Nummer=-1;"
                rs_upd.CursorLocation = CursorLocationEnum.adUseClient
                rs_upd.Open(strQry_upd, cn_upd, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                rs_upd.AddNew()
                ' The internal id and the visible order number come from two separate counters.
                rs_upd.Fields("Nummer").Value = lNewAUFKNummer
                rs_upd.Fields("Auftragsnummer").Value = lNewAUFKNr
                rs_upd.Fields("Abholer").Value = sAbholer
                ' BestellDatumKunde is assigned again further down as a dd.MM.yyyy string, and
                ' that later value is the one written.
                rs_upd.Fields("BestellDatumKunde").Value = Now
                rs_upd.Fields("Mahnstufe").Value = "0"
                rs_upd.Fields("Auftragstext1").Value = "Aus WEB"
                rs_upd.Fields("ALTATECNummer").Value = sALTATECNummer
                rs_upd.Fields("FB1").Value = Trim(altatecClass.ErsterBSgross(sDaten(0).Trim) & " " & altatecClass.ErsterBSgross(sDaten(1).Trim))
                rs_upd.Fields("ASP").Value = Trim(sDaten(0) & " " & sDaten(1))
                ' A three-line address block: name, then street, then postcode and town.
                rs_upd.Fields("Adresse").Value = Trim(altatecClass.ErsterBSgross(sDaten(0).Trim) & " " & altatecClass.ErsterBSgross(sDaten(1).Trim)) & vbNewLine & altatecClass.ErsterBSgross(sDaten(6).Trim) & vbNewLine & sDaten(4) & " " & altatecClass.ErsterBSgross(sDaten(5).Trim)
                rs_upd.Fields("Telefon").Value = altatecClass.CheckTelefonNummer(sDaten(2).Trim, "DE")
                ' ===============================================================================================================
                Dim sGeschlecht As String = altatecClass.getGeschlecht(sDaten(0))
                Dim sAnredeBrief As String = ""
                If sGeschlecht = "Herr" Then
                    sAnredeBrief = "Sehr geehrter"
                ElseIf sGeschlecht = "Frau" Then
                    sAnredeBrief = "Sehr geehrte"
                Else
                    sAnredeBrief = "Sehr geehrter"
                    If sGeschlecht = "" Then sGeschlecht = "Herr"
                End If


                ' For example, "Frau" and a last name X give "Sehr geehrte Frau X".
                rs_upd.Fields("Anrede").Value = sAnredeBrief & " " & sGeschlecht & " " & sDaten(1)
                rs_upd.Fields("Telefax").Value = ""
                rs_upd.Fields("Zahlungsbedingungen").Value = "Sofort ohne Abzug"
                rs_upd.Fields("Kundenbestellnummer").Value = "PW"
                rs_upd.Fields("Lieferart").Value = "Anlieferung"
                ' Amounts are stored as formatted text with a decimal comma and euro sign, all
                ' zero for a new web order.
                rs_upd.Fields("Nettowert").Value = "0,00 €"
                rs_upd.Fields("NettowertEuro").Value = "0,00 €"
                rs_upd.Fields("Portowert").Value = "0,00 €"
                rs_upd.Fields("PortowertEuro").Value = "0,00 €"
                rs_upd.Fields("Bruttowert").Value = "0,00 €"
                rs_upd.Fields("Eurowert").Value = "0,00 €"
                rs_upd.Fields("MwSt").Value = "19"
                rs_upd.Fields("Bearbeiter").Value = "System"
                rs_upd.Fields("Geändert_Von").Value = "CSV Import"
                rs_upd.Fields("Angelegt_Von").Value = "CSV Import"
                rs_upd.Fields("Geändert_Am").Value = Now
                rs_upd.Fields("Angelegt_Am").Value = Now
                rs_upd.Fields("Angelegt_Am2").Value = Now
                rs_upd.Fields("Waehrung").Value = "€"
                rs_upd.Fields("KundeMatchCode").Value = sDaten(1).ToUpper().Trim
                ' Delivery and billing address and salutation are copied from fields already set
                ' on this new row, so Adresse and Anrede must be assigned before these lines.
                rs_upd.Fields("LiefAdresse").Value = rs_upd.Fields("Adresse").Value
                rs_upd.Fields("LiefAnrede").Value = rs_upd.Fields("Anrede").Value
                rs_upd.Fields("RechAdresse").Value = rs_upd.Fields("Adresse").Value
                rs_upd.Fields("RechAnrede").Value = rs_upd.Fields("Anrede").Value
                rs_upd.Fields("Mandant").Value = 0
                rs_upd.Fields("AuftragNrAlt").Value = sALTATECNummer
                rs_upd.Fields("DruckBetragNetto").Value = "0,00 €"
                rs_upd.Fields("DruckBetragBrutto").Value = "0,00 €"
                rs_upd.Fields("DruckBetragMwSt").Value = "0,00 €"
                rs_upd.Fields("DruckBetragPorto").Value = "0,00 €"
                rs_upd.Fields("Kundenart").Value = 1
                rs_upd.Fields("Bezahlung").Value = "PW"
                ' The tracking field is filled with today's date as text.
                rs_upd.Fields("Trackingnummer").Value = Now.ToString("dd.MM.yyyy")
                rs_upd.Fields("BestellDatumKunde").Value = Now.ToString("dd.MM.yyyy")
                rs_upd.Fields("LieferPLZ").Value = sDaten(4)
                rs_upd.Fields("Zahlung").Value = "Zahlung: Sofort ohne Abzug."
                rs_upd.Fields("EntfernungszuschlagEuro").Value = "0,00 €"

                ' The mobile number (column 3) is used when its checked form is longer than 3
                ' characters; otherwise the landline from column 2 is used.
                If Len(altatecClass.CheckTelefonNummer(sDaten(3), "DE")) > 3 Then
                    rs_upd.Fields("Tel").Value = altatecClass.CheckTelefonNummer(sDaten(3), "DE")
                Else
                    rs_upd.Fields("Tel").Value = altatecClass.CheckTelefonNummer(sDaten(2), "DE")
                End If

                rs_upd.Fields("AuftragKontakt").Value = "Internet"
                rs_upd.Fields("EMail").Value = sDaten(7)
                ' =================================================================================================================
                rs_upd.Update()
                ' bErgebnis is never changed after its initial True, so success here means
                ' reaching this point without an exception.
                rs_upd.Close()
                cn_upd.Close()
            End If
            ' ===============================================================================

        Catch ex As Exception
            ' Logs the error and releases any opened objects; the caller then reports the order as
            ' failed.
            altatecClass.altatecWriteLine(altatecClass.getErr(ex), "rot", 600, True, 0, "", "", "RALMELIN_Erstelle", False, True, False, "", "", 0L)
            CloseQuietly(rs_upd, cn_upd)
            Return False
        End Try
        Return bErgebnis
    End Function

End Class
