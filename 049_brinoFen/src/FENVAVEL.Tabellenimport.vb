' Loads five semicolon-separated text exports, decoded with code page 850, into database tables,
' with one Shared Sub per export. Each Sub follows the same order: read the whole file, truncate
' the target table, open a client-side ADODB recordset on that table, add one row per line, then
' close and log the duration. Five of the enums supply the zero-based column positions used to
' index each split line. Four imports hold rows under batch-optimistic locking and flush them
' every 1000 rows, so any exception stops the run. The invoice history import saves each row
' immediately, and it logs and skips lines that fail. The file paths, the connection string and
' the logging, SQL and field helpers are shared with the rest of the class.
Partial Public Class FENVAVEL

#Region "Enumeratians"

    ''' <summary>
    ''' Values are set explicitly, so reordering the members does not change their numbers 0 and 1.
    ''' </summary>
    Public Enum gFENVAVEL_IndexImportTyp
        GebundenerIndex = 0
        TemporaererIndex = 1
    End Enum
    ''' <summary>
    ''' Values 0 to 4 are set explicitly, so reordering the members keeps each number.
    ''' </summary>
    Public Enum gFENVAVEL_IndexImportModus
        ImportNurKundenstamm = 0
        ImportNurMehrwertsteuerDaten = 1
        ImportKundenUndMwStDaten = 2
        ImportNurFibuKontenAuswertung = 3
        Relationierung = 4
    End Enum
    ''' <summary>
    ''' Only the first member is numbered and each later one counts up by one, so inserting a member
    ''' shifts every value after it; as listed, kds_gerichtsstand is 26.
    ''' </summary>
    Public Enum gFENVAVEL_Kopfdaten
        kds_kundennummer = 0
        kds_firmenname1
        kds_besitzer
        kds_postfach
        kds_postleitzahlpostfach
        kds_ort
        kds_strasse
        kds_postleitzahlstrasse
        kds_ort2
        kds_telefon
        kds_geschaeftsfuehrer
        kds_faxnummer
        kds_handynummer
        kds_bankkunde
        kds_konzernkunde
        kds_kreditlimit
        kds_bearb_1
        kds_bearb_2
        kds_bearb_3
        kds_aussenstand
        kds_telefon2
        kds_kundenzusatz
        kds_pldt_nummerderpreisliste_zusatzpreisliste
        kds_godt_letzterumsatz
        kds_sot_branche
        kds_handelsregisternummer
        kds_gerichtsstand
    End Enum
    ''' <summary>
    ''' Counts up from 0, so vA1_lfd_nr is 1 and vA1_oekzwz is 2.
    ''' </summary>
    Public Enum gFENVAVEL_Versandanschrift_1
        vA1_kundennummer = 0
        vA1_lfd_nr
        vA1_oekzwz
    End Enum
    ''' <summary>
    ''' Counts up from 0 through vA2_anrede at 10, so inserting a member renumbers everything after
    ''' it.
    ''' </summary>
    Public Enum gFENVAVEL_Versandanschrift_2
        vA2_kundennummer = 0
        vA2_lfd_nr
        vA2_firmenname1
        vA2_firmenname2
        vA2_postfach
        vA2_postleitzahl_postfach
        vA2_ort_postfach
        vA2_postleitzahl_strasse
        vA2_ort_strasse
        vA2_strasse
        vA2_anrede
    End Enum
    ''' <summary>
    ''' Counts up from 0, so vzo_nummer_der_liste is 5.
    ''' </summary>
    Public Enum gFENVAVEL_Vertreterzuordnung
        vzo_datum = 0
        vzo_adressnummer
        vzo_versandanschriftlfd
        vzo_stachwort
        vzo_memotext
        vzo_nummer_der_liste
    End Enum
    ''' <summary>
    ''' pl_Preislisten follows at 1.
    ''' </summary>
    Public Enum gFENVAVEL_Preislisten
        pl_Kundennummer = 0
        pl_Preislisten
    End Enum
    ''' <summary>
    ''' Counts up from 0, so ead_varbeschriftung is 4.
    ''' </summary>
    Public Enum gFENVAVEL_eigeneArtikeldaten
        ead_kundennummer = 0
        ead_artikelnummer
        ead_fullname
        ead_matchcode
        ead_varbeschriftung
    End Enum
    ''' <summary>
    ''' Field positions in one split line of the packaging export, used by FENVAVEL_Artikel_Gebinde
    ''' as array indexes. Each member is numbered explicitly from 0 to 8, so every line needs nine
    ''' fields.
    ''' </summary>
    Public Enum gFENVAVEL_Artikel_Gebinde
        MNG_ArtikelNummer = 0
        MNG_Verpackungsart = 1
        MNG_MengeGrEimer = 2
        MNG_MengeKlEimer = 3
        MNG_MengeDose = 4
        MNG_MengeFass = 5
        MNG_MengePalette = 6
        MNG_MengeKarton = 7
        MNG_MengeE2 = 8     '150516
    End Enum
    ''' <summary>
    ''' Field positions in the price export that FENVAVEL_Artikel_Preise reads, from 0 for the
    ''' article number to 8 for MindestVK, so a line needs nine fields.
    ''' </summary>
    Public Enum gFENVAVEL_Artikel_Preise
        PRS_Artikelnummer = 0
        PRS_Lagerbestand
        PRS_VerfuegbarerBestand
        PRS_MengeBestellt
        PRS_Herkunft
        PRS_ProdNr          'ProduktionsNr
        PRS_PreisPL1        'Großhandel
        PRS_PreisPL26
        PRS_MindestVK
    End Enum
    ''' <summary>
    ''' Field positions in the invoice history export used by FENVAVEL_RechHist.
    ''' RHI_Artikelbezeichnung1 (5) also serves as the length threshold that decides how a failing
    ''' line is logged there.
    ''' </summary>
    Public Enum gFENVAVEL_Rech_Hist
        RHI_Rechnungsnummer = 0
        RHI_Rechnungsdatum      '1
        RHI_Kundennummer        '2
        RHI_StammVersandart     '3
        RHI_Artikelnummer       '4
        RHI_Artikelbezeichnung1 '5
        RHI_Menge               '6
        RHI_Preis               '7
        RHI_Versandart          '8
        RHI_VT_Tourenummer      '9
        RHI_Waehrung            '10
        RHI_KursFW              '11
        RHI_KndPreis_EK         '12
        RHI_KursLW              '13
        RHI_GebindeArt          '14
        RHI_Verpackungsart1     '15
        RHI_Verpackungsart2     '16
        RHI_Herkunft            '17
        RHI_ProduktionsNr       '18
    End Enum
    ''' <summary>
    ''' Field positions in the open-order export read by FENVAVEL_AuftrBest. ABT_Herkunft is 16, so
    ''' a line needs 17 fields or the import stops with an index error.
    ''' </summary>
    Public Enum gFENVAVEL_Auftr_Bestand
        ABT_KundenNummer = 0
        ABT_AuftragsNummer
        ABT_PositionsNummer
        ABT_ArtikelNummer
        ABT_ArtikelBezeichnung
        ABT_MengeBestellt
        ABT_GebindeArt
        ABT_Verpackungsart1
        ABT_Verpackungsart2
        ABT_MengeGeliefert
        ABT_PreisMW             '10
        ABT_StammVersandart
        ABT_Versandart
        ABT_Verkaeufer
        ABT_Liefertermin        '14
        ABT_PreisKndwaehrung   '15
        ABT_Herkunft
    End Enum
    ''' <summary>
    ''' Field positions in the statistics export read by FENVAVEL_Statistik. STA_Stammartikelnummer
    ''' is 10, so a line needs eleven fields.
    ''' </summary>
    Public Enum gFENVAVEL_Statistik
        STA_KundenNummer = 0
        STA_ArtikelNummer
        STA_ArtikelBezeichnung1
        STA_MengeLaufendePer
        STA_MengeLaufendes1Jahr
        STA_MengeLaufendes2Jahr
        STA_UmsatzLaufendePer
        STA_UmsatzLaufende1Jahr
        STA_UmsatzLaufende2Jahr
        STA_LetzterVK '9
        STA_Stammartikelnummer
    End Enum


#End Region

#Region "FENVAVEL_Artikel_Gebinde"

    ''' <summary>
    ''' Replaces the contents of fenvavel_artikelmenge with the packaging export. Any exception ends the
    ''' import and is only logged, leaving just the batches already written since the truncate.
    ''' </summary>
    Public Shared Sub FENVAVEL_Artikel_Gebinde()
        ' Both objects are declared outside the Try so that the Catch can still reach and close
        ' them after a failure at any step.
        Dim mySQL_RS As New ADODB.Recordset
        Dim mySQL_Connection As New ADODB.Connection
        Try
            ' The start time is kept as text and converted back by DateDiff in the closing log, so
            ' fractions of a second are lost and a short run can report 0 minutes.
            Dim IMP_start As String = Now.ToString
            Dim mySQL_String As String = ""
            Dim count As Integer = 0
            ' Code page 850 is the DOS Western European code page, and it decides how umlauts and
            ' other non-ASCII characters in the export are decoded.
            Dim FENVAVEL_Encoding As Integer = 850 'DOS/850

            altatecWriteLine("Start Import NaviGebinde.TXT ('" & gFENVAVEL_NaviGebindePfad & "')...", "cyan", 0, True, CStr(0), "", "", "fenvavel_Artikel_Gebinde", False, True, False, "", "", 0L)

            'Encoding
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(FENVAVEL_Encoding)
            ' The whole file is read before the truncate, so a missing or unreadable file raises
            ' an error here and leaves the current table contents untouched.
            Dim allLines() As String = System.IO.File.ReadAllLines(gFENVAVEL_NaviGebindePfad, enc)

            'Artikel (Gebindegröße) löschen
            SQLExecute("TRUNCATE `fenvavel_artikelmenge`;", "", False)

            ' The connection is opened only after the truncate, so the recordset below starts on
            ' an empty table and only collects new rows.
            mySQL_Connection.Open(mySQL_ConnString)
            mySQL_String = "SELECT * FROM fenvavel_artikelmenge;"
            mySQL_RS.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            ' Client-side cursor with batch-optimistic locking: rows added with AddNew stay in
            ' memory until UpdateBatch sends them, which is what allows the 1000-row flushing
            ' below.
            mySQL_RS.Open(mySQL_String, mySQL_Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockBatchOptimistic)

            'TextDatei einlesen und jede Zeile splitten
            For Each myLine As String In allLines
                ' This is a plain split with no quote handling, so a semicolon inside a value
                ' shifts every later column. A line with fewer than nine fields throws at its
                ' first missing index, and that ends the import.
                Dim values As String() = myLine.Split(";")

                ' Progress for every line goes to the console, separately from the
                ' altatecWriteLine log.
                System.Console.WriteLine("  Artikel (Gebinde): " & values(gFENVAVEL_Artikel_Gebinde.MNG_ArtikelNummer) & "...")

                'Datensatz anlegen und eintragen
                mySQL_RS.AddNew()
                ' Raw field text is assigned with no trimming or length cap, and conversion to
                ' each column's type is left to ADODB.
                mySQL_RS.Fields("ArtikelNummer").Value = values(gFENVAVEL_Artikel_Gebinde.MNG_ArtikelNummer)
                mySQL_RS.Fields("Verpackungsart").Value = values(gFENVAVEL_Artikel_Gebinde.MNG_Verpackungsart)
                mySQL_RS.Fields("MengeGrEimer").Value = values(gFENVAVEL_Artikel_Gebinde.MNG_MengeGrEimer)
                mySQL_RS.Fields("MengeKlEimer").Value = values(gFENVAVEL_Artikel_Gebinde.MNG_MengeKlEimer)
                mySQL_RS.Fields("MengeDose").Value = values(gFENVAVEL_Artikel_Gebinde.MNG_MengeDose)
                mySQL_RS.Fields("MengeFass").Value = values(gFENVAVEL_Artikel_Gebinde.MNG_MengeFass)
                mySQL_RS.Fields("MengePalette").Value = values(gFENVAVEL_Artikel_Gebinde.MNG_MengePalette)
                mySQL_RS.Fields("MengeKarton").Value = values(gFENVAVEL_Artikel_Gebinde.MNG_MengeKarton)
                mySQL_RS.Fields("MengeE2").Value = values(gFENVAVEL_Artikel_Gebinde.MNG_MengeE2)

                ' count reaches 1000 on the thousandth added row. A 2500-line file is therefore
                ' flushed after rows 1000 and 2000, and the last 500 rows go in the UpdateBatch
                ' after the loop.
                count += 1
                If count > 999 Then
                    mySQL_RS.UpdateBatch()
                    count = 0
                    ' Lets the Windows Forms message loop run between batches so the user
                    ' interface keeps responding during long imports.
                    System.Windows.Forms.Application.DoEvents()
                End If
            Next

            'auch letzte gesammelten Datensätze eintragen
            mySQL_RS.UpdateBatch()

            'RS schließen
            mySQL_RS.Close()
            mySQL_Connection.Close()

            ' Runs as its own statement after the recordset is closed, so it sees all written rows
            ' and stores the text '0' wherever MengeE2 ended up NULL.
            SQLExecute("UPDATE fenvavel_artikelmenge SET MengeE2='0' WHERE MengeE2 Is NULL;", "", False)

            ' This log line is reached only when every step above succeeded, so it marks a
            ' complete import.
            altatecWriteLine("Ende Import NaviGebinde.TXT ('" & gFENVAVEL_NaviGebindePfad & "'). Dauer: " & DateDiff("n", IMP_start, Now.ToString) & " Minuten.", "cyan", 5000, True, CStr(0), "", "", "fenvavel_Artikel_Gebinde", False, True, False, "", "", 0L)
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "fenvavel_Artikel_Gebinde", False, True, False, "", "", 0L)
            ' The success path closes both objects itself, so this call only runs after a failure
            ' and may see them in any state.
            CloseQuietly(mySQL_RS, mySQL_Connection)
        End Try
    End Sub

#End Region

#Region "FENVAVEL_Artikel_Preise"

    ''' <summary>
    ''' Replaces the contents of fenvavel_artikelpreise with the price export, using the same flow, batch
    ''' size and failure behaviour as FENVAVEL_Artikel_Gebinde.
    ''' </summary>
    Public Shared Sub FENVAVEL_Artikel_Preise()
        Dim mySQL_RS As New ADODB.Recordset     'Lager-Bestand
        Dim mySQL_Connection As New ADODB.Connection
        Try
            Dim IMP_start As String = Now.ToString
            Dim mySQL_String As String = ""
            Dim count As Integer = 0
            Dim FENVAVEL_Encoding As Integer = 850 'DOS/850

            altatecWriteLine("Start Import NaviPreise.TXT ('" & gFENVAVEL_NaviPreisePfad & "')...", "cyan", 0, True, CStr(0), "", "", "fenvavel_Artikel_Preise", False, True, False, "", "", 0L)

            'Encoding
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(FENVAVEL_Encoding)
            ' As in FENVAVEL_Artikel_Gebinde, the file is read completely before the table is
            ' emptied.
            Dim allLines() As String = System.IO.File.ReadAllLines(gFENVAVEL_NaviPreisePfad, enc)

            'Artikel (Lager und Preise) löschen
            SQLExecute("TRUNCATE `fenvavel_artikelpreise`;", "", False)

            mySQL_Connection.Open(mySQL_ConnString)
            mySQL_String = "SELECT * FROM fenvavel_artikelpreise;"
            mySQL_RS.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            mySQL_RS.Open(mySQL_String, mySQL_Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockBatchOptimistic)

            'TextDatei einlesen und jede Zeile splitten
            For Each myLine As String In allLines
                Dim values As String() = myLine.Split(";")

                System.Console.WriteLine("  Artikel (Preise): " & values(gFENVAVEL_Artikel_Preise.PRS_Artikelnummer) & "...")

                'Datensatz anlegen und eintragen
                mySQL_RS.AddNew()
                ' Left caps each text at the given length (50 for the article number, 20 for the
                ' other columns) and passes shorter values through unchanged. ProdNr is not
                ' capped.
                mySQL_RS.Fields("ArtikelNummer").Value = Left(values(gFENVAVEL_Artikel_Preise.PRS_Artikelnummer), 50)
                mySQL_RS.Fields("Lagerbestand").Value = Left(values(gFENVAVEL_Artikel_Preise.PRS_Lagerbestand), 20)
                mySQL_RS.Fields("VerfuegbarerBestand").Value = Left(values(gFENVAVEL_Artikel_Preise.PRS_VerfuegbarerBestand), 20)
                mySQL_RS.Fields("MengeBestellt").Value = Left(values(gFENVAVEL_Artikel_Preise.PRS_MengeBestellt), 20)
                mySQL_RS.Fields("Herkunft").Value = Left(values(gFENVAVEL_Artikel_Preise.PRS_Herkunft), 20)
                ' An empty production number is stored as 0, and any other text is stored as read.
                ' For example, '' gives 0 and '4711' gives '4711'.
                If Len(values(gFENVAVEL_Artikel_Preise.PRS_ProdNr)) > 0 Then
                    mySQL_RS.Fields("ProdNr").Value = values(gFENVAVEL_Artikel_Preise.PRS_ProdNr)
                Else
                    mySQL_RS.Fields("ProdNr").Value = 0
                End If
                mySQL_RS.Fields("PreisPL1").Value = Left(values(gFENVAVEL_Artikel_Preise.PRS_PreisPL1), 20)
                mySQL_RS.Fields("PreisPL26").Value = Left(values(gFENVAVEL_Artikel_Preise.PRS_PreisPL26), 20)
                mySQL_RS.Fields("MindestVK").Value = Left(values(gFENVAVEL_Artikel_Preise.PRS_MindestVK), 20)

                ' Same flush rule as the packaging import: one UpdateBatch per 1000 rows, plus the
                ' final one after the loop for the remainder.
                count += 1
                If count > 999 Then
                    mySQL_RS.UpdateBatch()
                    count = 0
                    System.Windows.Forms.Application.DoEvents()
                End If
            Next

            'auch letzte gesammelten Datensätze eintragen
            mySQL_RS.UpdateBatch()

            'RS schließen
            mySQL_RS.Close()
            mySQL_Connection.Close()

            altatecWriteLine("Ende Import NaviPreise.TXT ('" & gFENVAVEL_NaviPreisePfad & "'). Dauer: " & DateDiff("n", IMP_start, Now.ToString) & " Minuten.", "cyan", 5000, True, CStr(0), "", "", "fenvavel_Artikel_Preise", False, True, False, "", "", 0L)
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "fenvavel_Artikel_Preise", False, True, False, "", "", 0L)
            ' Reached only on failure, because the normal path closes the recordset and connection
            ' before logging the end.
            CloseQuietly(mySQL_RS, mySQL_Connection)
        End Try
    End Sub

#End Region

#Region "FENVAVEL_RechHist"

    ''' <summary>
    ''' Replaces fenvavel_rechnungshistorie with the invoice history export. Unlike the other
    ''' imports, each line runs in its own Try and is saved with Update. A failing line is
    ''' cancelled, logged and skipped while the remaining lines are still written, and only errors
    ''' outside the loop end the import.
    ''' </summary>
    Public Shared Sub FENVAVEL_RechHist()
        Dim mySQL_RS As New ADODB.Recordset
        Dim mySQL_Connection As New ADODB.Connection
        Try
            Dim IMP_start As String = Now.ToString
            Dim mySQL_String As String = ""
            Dim FENVAVEL_Encoding As Integer = 850 'DOS/850

            altatecWriteLine("Start Import NaviReHistorie.TXT ('" & gFENVAVEL_NaviReHistoriePfad & "')...", "cyan", 0, True, CStr(0), "", "", "FENVAVEL_RechHist", False, True, False, "", "", 0L)

            'Encoding
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(FENVAVEL_Encoding)
            Dim allLines() As String = System.IO.File.ReadAllLines(gFENVAVEL_NaviReHistoriePfad, enc)

            'alle Datensätze löschen
            SQLExecute("TRUNCATE `fenvavel_rechnungshistorie`;", "", False)

            mySQL_Connection.Open(mySQL_ConnString)
            mySQL_String = "SELECT * FROM fenvavel_rechnungshistorie;"
            mySQL_RS.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            ' Plain optimistic locking instead of batch mode, so each Update writes its row at
            ' once and there is no 1000-row counter in this method.
            mySQL_RS.Open(mySQL_String, mySQL_Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            'TextDatei einlesen und jede Zeile splitten
            For Each myLine As String In allLines
                ' A line too short for the indexes used fails inside the inner Try and is handled
                ' per line rather than ending the import.
                Dim values As String() = myLine.Split(";")

                Try
                    ' Left(..., 70) shortens only the console text; the stored description is
                    ' passed to FieldUpdate in full.
                    System.Console.WriteLine("  Kunde: '" & values(gFENVAVEL_Rech_Hist.RHI_Kundennummer) & "', Artikel: '" & values(gFENVAVEL_Rech_Hist.RHI_Artikelnummer) & " " & Left(values(gFENVAVEL_Rech_Hist.RHI_Artikelbezeichnung1), 70) & "'...")

                    'Datensatz anlegen und eintragen
                    mySQL_RS.AddNew()

                    ' FieldUpdate fills the text columns, while the five numeric columns below are
                    ' assigned through Fields directly.
                    FieldUpdate(mySQL_RS, "rechnungsnummer", values(gFENVAVEL_Rech_Hist.RHI_Rechnungsnummer), False)
                    FieldUpdate(mySQL_RS, "rechnungsdatum", values(gFENVAVEL_Rech_Hist.RHI_Rechnungsdatum), False)
                    FieldUpdate(mySQL_RS, "Kundennummer", values(gFENVAVEL_Rech_Hist.RHI_Kundennummer), False)
                    FieldUpdate(mySQL_RS, "stammversandart", values(gFENVAVEL_Rech_Hist.RHI_StammVersandart), False)
                    FieldUpdate(mySQL_RS, "ArtikelNummer", values(gFENVAVEL_Rech_Hist.RHI_Artikelnummer), False)
                    FieldUpdate(mySQL_RS, "artikelbezeichnung_1", values(gFENVAVEL_Rech_Hist.RHI_Artikelbezeichnung1), False)
                    FieldUpdate(mySQL_RS, "versandart", values(gFENVAVEL_Rech_Hist.RHI_Versandart), False)
                    FieldUpdate(mySQL_RS, "vertretertournummer", values(gFENVAVEL_Rech_Hist.RHI_VT_Tourenummer), False)
                    FieldUpdate(mySQL_RS, "Waehrung", values(gFENVAVEL_Rech_Hist.RHI_Waehrung), False)

                    ' A numeric value loses any '+' sign, passes through NurZahlen and is
                    ' formatted by FormatNumber with two decimals in the current culture. Empty or
                    ' non-numeric text, which IsNumeric rejects, is stored as the literal '0,00'.
                    If IsNumeric(values(gFENVAVEL_Rech_Hist.RHI_Menge)) Then
                        mySQL_RS.Fields("menge").Value = FormatNumber(NurZahlen(values(gFENVAVEL_Rech_Hist.RHI_Menge).Replace("+", ""), True), 2)
                    Else
                        mySQL_RS.Fields("menge").Value = "0,00"
                    End If

                    If IsNumeric(values(gFENVAVEL_Rech_Hist.RHI_Preis)) Then
                        mySQL_RS.Fields("nettopreis").Value = FormatNumber(NurZahlen(values(gFENVAVEL_Rech_Hist.RHI_Preis).Replace("+", ""), True), 2)
                    Else
                        mySQL_RS.Fields("nettopreis").Value = "0,00"
                    End If

                    If IsNumeric(values(gFENVAVEL_Rech_Hist.RHI_KursFW)) Then
                        mySQL_RS.Fields("KursFW").Value = FormatNumber(NurZahlen(values(gFENVAVEL_Rech_Hist.RHI_KursFW).Replace("+", ""), True), 2)
                    Else
                        mySQL_RS.Fields("KursFW").Value = "0,00"
                    End If

                    If IsNumeric(values(gFENVAVEL_Rech_Hist.RHI_KursLW)) Then
                        mySQL_RS.Fields("KursLW").Value = FormatNumber(NurZahlen(values(gFENVAVEL_Rech_Hist.RHI_KursLW).Replace("+", ""), True), 2)
                    Else
                        mySQL_RS.Fields("KursLW").Value = "0,00"
                    End If

                    If IsNumeric(values(gFENVAVEL_Rech_Hist.RHI_KndPreis_EK)) Then
                        ' The RHI_KndPreis_EK column is written to the KdnPreis field with the
                        ' same number handling.
                        mySQL_RS.Fields("KdnPreis").Value = FormatNumber(NurZahlen(values(gFENVAVEL_Rech_Hist.RHI_KndPreis_EK).Replace("+", ""), True), 2)
                    Else
                        mySQL_RS.Fields("KdnPreis").Value = "0,00"
                    End If

                    FieldUpdate(mySQL_RS, "Gebindeart", values(gFENVAVEL_Rech_Hist.RHI_GebindeArt), False)
                    FieldUpdate(mySQL_RS, "Verpackungsart1", values(gFENVAVEL_Rech_Hist.RHI_Verpackungsart1), False)
                    FieldUpdate(mySQL_RS, "Verpackungsart2", values(gFENVAVEL_Rech_Hist.RHI_Verpackungsart2), False)
                    FieldUpdate(mySQL_RS, "Herkunft", values(gFENVAVEL_Rech_Hist.RHI_Herkunft), False)
                    FieldUpdate(mySQL_RS, "ProduktionsNr", values(gFENVAVEL_Rech_Hist.RHI_ProduktionsNr), False)

                    ' Writes this row immediately. If it fails, the row is still pending when the
                    ' Catch below runs.
                    mySQL_RS.Update()

                Catch ex As Exception
                    ' Discards the pending AddNew only while an edit is in progress, so the next
                    ' line's AddNew starts from a clean state.
                    If Not mySQL_RS.EOF AndAlso mySQL_RS.EditMode <> ADODB.EditModeEnum.adEditNone Then mySQL_RS.CancelUpdate()
                    ' At least six fields (index 5) guarantee that the customer, article and
                    ' description indexes exist. For example, a two-field line '123;45' takes the
                    ' Else branch and logs the raw line instead.
                    If values.Length > gFENVAVEL_Rech_Hist.RHI_Artikelbezeichnung1 Then
                        altatecWriteLine(getErr(ex) & vbNewLine & "Kunde: '" & values(gFENVAVEL_Rech_Hist.RHI_Kundennummer) & "', Artikel: '" & values(gFENVAVEL_Rech_Hist.RHI_Artikelnummer) & " " & Left(values(gFENVAVEL_Rech_Hist.RHI_Artikelbezeichnung1), 70), "rot", 600, True, CStr(0), "", "", "FENVAVEL_RechHist", False, True, False, "", "", 0L)
                    Else
                        altatecWriteLine(getErr(ex) & vbNewLine & "Zeile: '" & myLine & "'", "rot", 600, True, CStr(0), "", "", "FENVAVEL_RechHist", False, True, False, "", "", 0L)
                    End If
                End Try

            Next

            'RS schließen
            mySQL_RS.Close()
            mySQL_Connection.Close()

            altatecWriteLine("Ende Import NaviReHistorie.TXT ('" & gFENVAVEL_NaviReHistoriePfad & "'). Dauer: " & DateDiff("n", IMP_start, Now.ToString) & " Minuten.", "cyan", 5000, True, CStr(0), "", "", "FENVAVEL_RechHist", False, True, False, "", "", 0L)
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_RechHist", False, True, False, "", "", 0L)
            ' Covers failures outside the per-line Try, such as reading the file, the truncate or
            ' opening the recordset.
            CloseQuietly(mySQL_RS, mySQL_Connection)
        End Try
    End Sub

#End Region

#Region "FENVAVEL_AuftrBest"

    ''' <summary>
    ''' Replaces the contents of fenvavel_auftragsbestand with the open-order export. It uses batch
    ''' writes like the article imports, so one bad line ends the whole import after the truncate.
    ''' </summary>
    Public Shared Sub FENVAVEL_AuftrBest()
        Dim mySQL_RS As New ADODB.Recordset
        Dim mySQL_Connection As New ADODB.Connection
        Try
            Dim IMP_start As String = Now.ToString
            Dim mySQL_String As String = ""
            Dim count As Integer = 0
            Dim FENVAVEL_Encoding As Integer = 850 'DOS/850

            altatecWriteLine("Start Import NaviAuftrBest.TXT ('" & gFENVAVEL_NaviAuftrBestPfad & "')...", "cyan", 0, True, CStr(0), "", "", "FENVAVEL_AuftrBest", False, True, False, "", "", 0L)


            'Encoding
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(FENVAVEL_Encoding)
            Dim allLines() As String = System.IO.File.ReadAllLines(gFENVAVEL_NaviAuftrBestPfad, enc)

            'alle Datensätze löschen
            SQLExecute("TRUNCATE `fenvavel_auftragsbestand`;", "", False)

            mySQL_Connection.Open(mySQL_ConnString)
            mySQL_String = "SELECT * FROM fenvavel_auftragsbestand;"
            mySQL_RS.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            ' Batch-optimistic again, so rows are cached until the UpdateBatch calls below, unlike
            ' FENVAVEL_RechHist.
            mySQL_RS.Open(mySQL_String, mySQL_Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockBatchOptimistic)

            'TextDatei einlesen und jede Zeile splitten
            For Each myLine As String In allLines
                Dim values As String() = myLine.Split(";")

                ' A line with fewer than 17 fields throws from an index here or in the assignments
                ' below, reaches the outer Catch and stops the import.
                System.Console.WriteLine("  Kunde: '" & values(gFENVAVEL_Auftr_Bestand.ABT_KundenNummer) & "', Artikel: '" & values(gFENVAVEL_Auftr_Bestand.ABT_ArtikelNummer) & " " & Left(values(gFENVAVEL_Auftr_Bestand.ABT_ArtikelBezeichnung), 70) & "'...")

                'Datensatz anlegen und eintragen
                mySQL_RS.AddNew()
                FieldUpdate(mySQL_RS, "Kundennummer", values(gFENVAVEL_Auftr_Bestand.ABT_KundenNummer), False)
                FieldUpdate(mySQL_RS, "Auftragsnummer", values(gFENVAVEL_Auftr_Bestand.ABT_AuftragsNummer), False)
                FieldUpdate(mySQL_RS, "Positionsnummer", values(gFENVAVEL_Auftr_Bestand.ABT_PositionsNummer), False)
                FieldUpdate(mySQL_RS, "Artikelnummer", values(gFENVAVEL_Auftr_Bestand.ABT_ArtikelNummer), False)
                FieldUpdate(mySQL_RS, "Artikelbezeichnung", values(gFENVAVEL_Auftr_Bestand.ABT_ArtikelBezeichnung), False)
                ' The Replace chain swaps commas and dots, using '!' as a temporary placeholder.
                ' '1.234,50' becomes '1,234.50' and '12,5' becomes '12.5', and any '!' already in
                ' the text also ends up as '.'.
                FieldUpdate(mySQL_RS, "MengeBestellt", values(gFENVAVEL_Auftr_Bestand.ABT_MengeBestellt).Replace(",", "!").Replace(".", ",").Replace("!", "."), False)
                FieldUpdate(mySQL_RS, "Gebindeart", values(gFENVAVEL_Auftr_Bestand.ABT_GebindeArt), False)
                FieldUpdate(mySQL_RS, "Verpackungsart1", values(gFENVAVEL_Auftr_Bestand.ABT_Verpackungsart1), False)
                FieldUpdate(mySQL_RS, "Verpackungsart2", values(gFENVAVEL_Auftr_Bestand.ABT_Verpackungsart2), False)
                FieldUpdate(mySQL_RS, "MengeGeliefert", values(gFENVAVEL_Auftr_Bestand.ABT_MengeGeliefert).Replace(",", "!").Replace(".", ",").Replace("!", "."), False)
                FieldUpdate(mySQL_RS, "PreisMW", values(gFENVAVEL_Auftr_Bestand.ABT_PreisMW).Replace(",", "!").Replace(".", ",").Replace("!", "."), False)
                FieldUpdate(mySQL_RS, "StammVersandart", values(gFENVAVEL_Auftr_Bestand.ABT_StammVersandart), False)
                FieldUpdate(mySQL_RS, "Versandart", values(gFENVAVEL_Auftr_Bestand.ABT_Versandart), False)
                FieldUpdate(mySQL_RS, "Verkaeufer", values(gFENVAVEL_Auftr_Bestand.ABT_Verkaeufer), False)
                ' The delivery date is passed as read, with no date conversion in this method.
                FieldUpdate(mySQL_RS, "Liefertermin", values(gFENVAVEL_Auftr_Bestand.ABT_Liefertermin), False)
                FieldUpdate(mySQL_RS, "PreisKndwaehrung", values(gFENVAVEL_Auftr_Bestand.ABT_PreisKndwaehrung).Replace(",", "!").Replace(".", ",").Replace("!", "."), False)
                FieldUpdate(mySQL_RS, "Herkunft", values(gFENVAVEL_Auftr_Bestand.ABT_Herkunft), False)

                ' Flushes once per 1000 rows like the article imports, and the UpdateBatch after
                ' the loop writes the remainder.
                count += 1
                If count > 999 Then
                    mySQL_RS.UpdateBatch()
                    count = 0
                    System.Windows.Forms.Application.DoEvents()
                End If
            Next

            'auch letzte gesammelten Datensätze eintragen
            mySQL_RS.UpdateBatch()

            'RS schließen
            mySQL_RS.Close()
            mySQL_Connection.Close()

            altatecWriteLine("Ende Import NaviAuftrBest.TXT ('" & gFENVAVEL_NaviAuftrBestPfad & "'). Dauer: " & DateDiff("n", IMP_start, Now.ToString) & " Minuten.", "cyan", 5000, True, CStr(0), "", "", "FENVAVEL_AuftrBest", False, True, False, "", "", 0L)
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_AuftrBest", False, True, False, "", "", 0L)
            ' Reached only on failure; rows from batches flushed before the error stay in the
            ' table.
            CloseQuietly(mySQL_RS, mySQL_Connection)
        End Try
    End Sub

#End Region

#Region "FENVAVEL_Statistik"

    ''' <summary>
    ''' Replaces the contents of fenvavel_statistik with the statistics export, with batch writes and the
    ''' same failure behaviour as FENVAVEL_AuftrBest.
    ''' </summary>
    Public Shared Sub FENVAVEL_Statistik()
        Dim mySQL_RS As New ADODB.Recordset
        Dim mySQL_Connection As New ADODB.Connection
        Try
            Dim IMP_start As String = Now.ToString
            Dim mySQL_String As String = ""
            Dim count As Integer = 0
            Dim FENVAVEL_Encoding As Integer = 850 'DOS/850

            altatecWriteLine("Start Import NaviStatistik.TXT ('" & gFENVAVEL_NaviStatistikPfad & "')...", "cyan", 0, True, CStr(0), "", "", "FENVAVEL_Statistik", False, True, False, "", "", 0L)


            'Encoding
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(FENVAVEL_Encoding)
            Dim allLines() As String = System.IO.File.ReadAllLines(gFENVAVEL_NaviStatistikPfad, enc)

            'alle Datensätze löschen
            SQLExecute("TRUNCATE `fenvavel_statistik`;", "", False)

            mySQL_Connection.Open(mySQL_ConnString)
            mySQL_String = "SELECT * from fenvavel_statistik;"
            mySQL_RS.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            mySQL_RS.Open(mySQL_String, mySQL_Connection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockBatchOptimistic)

            'TextDatei einlesen und jede Zeile splitten
            For Each myLine As String In allLines
                Dim values As String() = myLine.Split(";")

                ' Unlike the other imports, the description is not shortened for the console line.
                System.Console.WriteLine("  Kunde: '" & values(gFENVAVEL_Statistik.STA_KundenNummer) & "', Artikel: '" & values(gFENVAVEL_Statistik.STA_ArtikelNummer) & " " & values(gFENVAVEL_Statistik.STA_ArtikelBezeichnung1) & "'...")

                'Datensatz anlegen und eintragen
                mySQL_RS.AddNew()

                FieldUpdate(mySQL_RS, "kundennummer", values(gFENVAVEL_Statistik.STA_KundenNummer), False)
                FieldUpdate(mySQL_RS, "artikel_nummer", values(gFENVAVEL_Statistik.STA_ArtikelNummer), False)
                mySQL_RS.Fields("Version").Value = 1 '1=FENVAVEL / 2=altatec
                FieldUpdate(mySQL_RS, "artikel_bezeichnung_1", values(gFENVAVEL_Statistik.STA_ArtikelBezeichnung1), False)

                ' Quantities use the same IsNumeric, NurZahlen and FormatNumber path as
                ' FENVAVEL_RechHist but are written through FieldUpdate. Column 4 goes to
                ' menge_laufendes_jahr and column 5 to menge_vorjahr.
                If IsNumeric(values(gFENVAVEL_Statistik.STA_MengeLaufendePer)) Then
                    FieldUpdate(mySQL_RS, "menge_laufende_per", FormatNumber(NurZahlen(values(gFENVAVEL_Statistik.STA_MengeLaufendePer).Replace("+", ""), True), 2), False)
                Else
                    FieldUpdate(mySQL_RS, "menge_laufende_per", "0,00", False)
                End If
                If IsNumeric(values(gFENVAVEL_Statistik.STA_MengeLaufendes1Jahr)) Then
                    FieldUpdate(mySQL_RS, "menge_laufendes_jahr", FormatNumber(NurZahlen(values(gFENVAVEL_Statistik.STA_MengeLaufendes1Jahr).Replace("+", ""), True), 2), False)
                Else
                    FieldUpdate(mySQL_RS, "menge_laufendes_jahr", "0,00", False)
                End If
                If IsNumeric(values(gFENVAVEL_Statistik.STA_MengeLaufendes2Jahr)) Then
                    FieldUpdate(mySQL_RS, "menge_vorjahr", FormatNumber(NurZahlen(values(gFENVAVEL_Statistik.STA_MengeLaufendes2Jahr).Replace("+", ""), True), 2), False)
                Else
                    FieldUpdate(mySQL_RS, "menge_vorjahr", "0,00", False)
                End If

                ' Same separator swap as in FENVAVEL_AuftrBest, with no numeric check, so empty or
                ' non-numeric text is passed to FieldUpdate unchanged.
                FieldUpdate(mySQL_RS, "umsatz_laufendes_jahr", values(gFENVAVEL_Statistik.STA_UmsatzLaufende1Jahr).Replace(",", "!").Replace(".", ",").Replace("!", "."), False)
                ' Column 8 (STA_UmsatzLaufende2Jahr) fills umsatz_vorjahr, matching how the
                ' quantity columns map the second year to the previous-year field.
                FieldUpdate(mySQL_RS, "umsatz_vorjahr", values(gFENVAVEL_Statistik.STA_UmsatzLaufende2Jahr).Replace(",", "!").Replace(".", ",").Replace("!", "."), False)
                FieldUpdate(mySQL_RS, "letzter_vk", values(gFENVAVEL_Statistik.STA_LetzterVK).Replace(",", "!").Replace(".", ",").Replace("!", "."), False)
                FieldUpdate(mySQL_RS, "stammartikel_nummer", values(gFENVAVEL_Statistik.STA_Stammartikelnummer), False)

                ' Same 1000-row flush as the other batch imports; the rows after the last full
                ' batch are written after the loop.
                count += 1
                If count > 999 Then
                    mySQL_RS.UpdateBatch()
                    count = 0
                    System.Windows.Forms.Application.DoEvents()
                End If
            Next

            'auch letzte gesammelten Datensätze eintragen
            mySQL_RS.UpdateBatch()

            'RS schließen
            mySQL_RS.Close()
            mySQL_Connection.Close()

            altatecWriteLine("Ende Import NaviStatistik.TXT ('" & gFENVAVEL_NaviStatistikPfad & "'). Dauer: " & DateDiff("n", IMP_start, Now.ToString) & " Minuten.", "cyan", 5000, True, CStr(0), "", "", "FENVAVEL_Statistik", False, True, False, "", "", 0L)
        Catch ex As Exception
            altatecWriteLine(getErr(ex), "rot", 6000, True, CStr(0), "", "", "FENVAVEL_Statistik", False, True, False, "", "", 0L)
            ' Reached only after a failure, since the success path already closed both objects.
            CloseQuietly(mySQL_RS, mySQL_Connection)
        End Try
    End Sub

#End Region

End Class
