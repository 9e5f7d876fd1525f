Imports MySql.Data.MySqlClient

''' <summary>
''' Documents, messages and document (Beleg) look-ups of altatecClass: files filed into the
''' document store (dateianhang, infodb/infodbdatei, korrespondenz), messages to users and the
''' invoice data the ZUGFeRD export reads.
''' </summary>
Partial Public Class altatecClass

    ''' <summary>SMTP port of the service configuration ("" = take it from the mail account).</summary>
    Public Shared SMTP_Port As String = ""

    ''' <summary>A number for an "L" entry: "0" for nothing or a non-number.</summary>
    Public Shared Function NullZahlConverter2(ByVal o As Object) As String
        If o Is Nothing OrElse IsDBNull(o) OrElse Not IsNumeric(o) Then Return "0"
        Return getSQL_DBL_Convert(o)
    End Function

#Region "Document store"

    ''' <summary>Folder of the document store for sModul below gWAVPfad (created when missing).</summary>
    Private Shared Function DokumentPfad(ByVal sModul As String) As String
        Dim s As String = System.IO.Path.Combine(If(gWAVPfad <> "", gWAVPfad, gLocalUserPath), "Dokumente", sModul)
        DirExists(s, True)
        Return s
    End Function

    ''' <summary>Copies the file into the folder (a free name) and returns the new full name.</summary>
    Private Shared Function DateiAblegen(ByVal sDatei As String, ByVal sZiel As String) As String
        Dim sName As String = System.IO.Path.GetFileName(sDatei)
        Dim sNeu As String = System.IO.Path.Combine(sZiel, sName)
        Dim i As Integer = 1
        Do While System.IO.File.Exists(sNeu)
            sNeu = System.IO.Path.Combine(sZiel, System.IO.Path.GetFileNameWithoutExtension(sName) & "_" & i & System.IO.Path.GetExtension(sName))
            i += 1
        Loop
        System.IO.File.Copy(sDatei, sNeu)
        Return sNeu
    End Function

    Private Shared Function DateiListe(ByVal sDatei As String, ByVal sDateien As IEnumerable(Of String)) As List(Of String)
        Dim l As New List(Of String)
        If sDateien IsNot Nothing Then l.AddRange(sDateien.Where(Function(s) Not String.IsNullOrEmpty(s)))
        If Not String.IsNullOrEmpty(sDatei) Then l.Add(sDatei)
        Return l
    End Function

    ''' <summary>
    ''' Files documents to a record of sModul (Adresse, Angebot, Auftrag, Artikel, Bestell, Projekt) through
    ''' altatecSET_Dokument.RunSaveDokument, as DokumentenverwAuswahl's AdresseButton does: copied to gScannPfad\DA&lt;n&gt;\
    ''' and listed in dateianhang (DSNummer the record, WAS = sModul). The record is the caller's address
    ''' (gALTATECNummer) when it has one, else the one the user chooses. "" or the error text.
    ''' </summary>
    Public Shared Function SaveDokumentInDokument(ByVal sModul As String, ByVal sDatei As String, ByVal sDateien As IEnumerable(Of String), ByVal sBetreff As String) As String
        Try
            Dim sNr As String = If(sModul = "Adresse" AndAlso Val(gALTATECNummer) > 0, gALTATECNummer, DatensatzWaehlen(sModul))
            If Val(sNr) <= 0 Then Return "Kein Datensatz gewählt"
            For Each s In DateiListe(sDatei, sDateien)
                altatecSET_Dokument.Instance.sDSNummer = CStr(Val(sNr))
                altatecSET_Dokument.Instance.sBetreff = If(sBetreff = "betreff", System.IO.Path.GetFileNameWithoutExtension(s.Substring(s.LastIndexOf("\"c) + 1)), sBetreff)
                altatecSET_Dokument.Instance.sQuellDatei = s
                altatecSET_Dokument.Instance.sWAS = sModul
                altatecSET_Dokument.Instance.RunSaveDokument()
            Next
            Return ""
        Catch ex As Exception
            WriteErrLog(ex, "SaveDokumentInDokument", "")
            Return ex.Message
        End Try
    End Function

    ''' <summary>The record the user chooses for sModul: an address (as AdresseButton), a project, else its number; "" when cancelled.</summary>
    Private Shared Function DatensatzWaehlen(ByVal sModul As String) As String
        Select Case sModul
            Case "Adresse"
                AdressSuchMaske.mASPAuswahlJN = False
                Dim dlg As New AdressSuchMaske(0, "", "", "", "")
                dlg.ShowDialog()
                Return If(dlg.Abgebrochen, "", CStr(dlg.ALTATECNummer))
            Case "Projekt"
                Dim w As New ProjektAuswahlFenster
                w.ShowDialog()
                Return CStr(w.Nummer)
            Case Else
                Return InputBox("Bitte geben Sie die Nummer ein!", sModul, "")
        End Select
    End Function

    ''' <summary>Files documents into the information database: one infodb entry with its files (infodbdatei).</summary>
    Public Shared Function SaveDokumentInInfoDB(ByVal sKategorie As String, ByVal sDatei As String, ByVal sDateien As IEnumerable(Of String)) As String
        Try
            Dim l = DateiListe(sDatei, sDateien)
            If l.Count = 0 Then Return ""
            Dim lNr = getZählerID("InfoDB", "")
            Dim sErr = InsertP("infodb", "", "L" & C & "Nummer" & C & lNr, "T" & C & "Quelle" & C & System.IO.Path.GetFileName(l(0)),
                               "DZ" & C & "Datum" & C & "", "M" & C & "Beschreibung" & C & String.Join(vbCrLf, l.Select(Function(s) System.IO.Path.GetFileName(s))),
                               "T" & C & "Kategorie" & C & sKategorie, "T" & C & "Username" & C & Username, "T" & C & "Computername" & C & Computer)
            If sErr <> "" Then Return sErr
            For Each s In l
                Dim sNeu As String = DateiAblegen(s, DokumentPfad("InfoDB"))
                sErr = InsertP("infodbdatei", "", "L" & C & "Nummer" & C & getZählerID("InfoDBDatei", ""), "L" & C & "InfoDBNummer" & C & lNr,
                               "T" & C & "Datei" & C & sNeu, "J" & C & "IstImWAVVerzeichnis" & C & "True", "J" & C & "IstImSCANNVerzeichnis" & C & "False")
                If sErr <> "" Then Return sErr
            Next
            Return ""
        Catch ex As Exception
            WriteErrLog(ex, "SaveDokumentInInfoDB", "")
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Files a document at an address: copied into the address's folder and entered in
    ''' korrespondenz (KZ 'DO', path in WordPfad_TelefaxNummer). The correspondence number, -1 on failure.
    ''' </summary>
    Public Shared Function SaveAdressDokumentInDokument(ByVal sASPName As String, ByVal sASPNummer As String, ByVal sBetreff As String, ByVal sALTATECNummer As String,
                                                        ByVal sBemerkung As String, ByVal sDatei As String, ByVal sZusatz As String) As Long
        Try
            Dim sNeu As String = DateiAblegen(sDatei, DokumentPfad(System.IO.Path.Combine("Adressen", CStr(Val(sALTATECNummer)))))
            Dim lNr = getZählerID("korrespondenz", "")
            Dim sErr = InsertP("korrespondenz", "", "L" & C & "Nummer" & C & lNr, "L" & C & "ALTATECNummer" & C & CStr(Val(sALTATECNummer)),
                               "L" & C & "ASPNr" & C & CStr(Val(sASPNummer)), "T" & C & "ASP" & C & sASPName, "T" & C & "KZ" & C & "DO",
                               "T" & C & "Betreff" & C & sBetreff, "M" & C & "Bemerkungen" & C & sBemerkung,
                               "T" & C & "WordPfad_TelefaxNummer" & C & sNeu, "T" & C & "Anwender" & C & Username,
                               "L" & C & "SicherheitsStufe" & C & gStandardBStufe, "DZ" & C & "Uhrzeit" & C & "")
            Return If(sErr = "", lNr, -1)
        Catch ex As Exception
            WriteErrLog(ex, "SaveAdressDokumentInDokument", "")
            Return -1
        End Try
    End Function

#End Region

    ''' <summary>A message to an altatec user, delivered as a due follow-up (wiedervorlage).</summary>
    Public Shared Function MessagesSenden(ByVal sAnwender As String, ByVal sNachricht As String) As String
        Return InsertP("wiedervorlage", "", "T" & C & "von_mitarbeiter" & C & If(Username <> "", Username, "altatec"),
                       "T" & C & "an_mitarbeiter" & C & sAnwender, "T" & C & "text" & C & sNachricht, "M" & C & "TextM" & C & sNachricht,
                       "DZ" & C & "errinnern_am" & C & "", "DZ" & C & "Datum" & C & "", "T" & C & "Uhrzeit" & C & Now.ToString("HH:mm"),
                       "L" & C & "ALTATECNummer" & C & CStr(KEINE_ADRESSE))
    End Function

#Region "Articles and documents for ZUGFeRD"

    ''' <summary>Article text of the article iArtNo: Artikelbezeichnung, with a language other than German ArtikelbezeichnungE.</summary>
    Public Shared Function getArtikelbezeichnung(ByVal iArtNo As Long, Optional ByVal sSprache As String = "", Optional ByVal bTrim As Boolean = True,
                                                 Optional ByVal bOhneZeilenumbruch As Boolean = True, Optional ByVal bHTML As Boolean = False) As String
        Dim r = ErsteZeile("SELECT Artikelbezeichnung, ArtikelbezeichnungE FROM artikel WHERE Nummer=@p0;", iArtNo)
        If r Is Nothing Then Return ""
        Dim s As String = NullConverter3(r("Artikelbezeichnung"))
        If sSprache <> "" AndAlso Not sSprache.ToUpper.StartsWith("D") AndAlso NullConverter3(r("ArtikelbezeichnungE")) <> "" Then s = NullConverter3(r("ArtikelbezeichnungE"))
        If bOhneZeilenumbruch Then s = s.Replace(vbCrLf, " ").Replace(vbLf, " ")
        If bHTML Then s = Net.WebUtility.HtmlEncode(s)
        Return If(bTrim, s.Trim, s)
    End Function

    Public Shared Function getArtikelNummerKunde(ByVal iArtNo As Long) As String
        Return WertP("SELECT ArtikelnummerKunde FROM artikel WHERE Nummer=@p0;", "", iArtNo)
    End Function

    ''' <summary>Head data of the document ID (auftrag0); sBelegart stays "" when there is none.</summary>
    Public Shared Sub getBelegInformationen(ByVal ID As String, ByVal WAS As String, ByRef sBelegart As String, ByRef sALTATECNr As String, ByRef sBelegNummer As String,
                                            ByRef sDatum As String, ByRef sMandant As String, ByRef sWaehrung As String, ByRef sMwSt As String, ByRef sUstIDNrKunde As String,
                                            ByRef sNettowert As String, ByRef sBruttowert As String)
        Dim r = ErsteZeile("SELECT * FROM auftrag0 WHERE Nummer=@p0;", ID)
        If r Is Nothing Then sBelegart = "" : Return
        Dim f = Function(n As String) If(r.Table.Columns.Contains(n), NullConverter3(r(n)), "")
        sBelegart = If(WAS <> "", WAS, "RE")
        sALTATECNr = f("ALTATECNummer")
        sBelegNummer = If(f("Rechnungsnummer") <> "", f("Rechnungsnummer"), f("Auftragsnummer"))
        sDatum = If(f("RngDruckDatum") <> "", f("RngDruckDatum"), f("Angelegt_Am"))
        sMandant = f("Mandant")
        sWaehrung = If(f("Waehrung") <> "", f("Waehrung"), "EUR")
        sMwSt = f("MwSt")
        sUstIDNrKunde = f("UstIDNr_Kunde")
        sNettowert = f("NettowertEuro")
        sBruttowert = f("Eurowert")
    End Sub

    ''' <summary>Customer (auftrag0.ALTATECNummer) and shipping address (auftrag0zusatz.Vers_*) of the order with the internal number sAuftragsnummer.</summary>
    Public Shared Sub getAuftragZusatz(ByVal sAuftragsnummer As String, ByRef sALTATECNummer As String, ByRef sFirma As String, ByRef sVorname As String, ByRef sNachname As String,
                                       ByRef sStrasse As String, ByRef sPLZ As String, ByRef sOrt As String, ByRef sLand As String)
        Dim r = ErsteZeile("SELECT a.ALTATECNummer, z.Vers_Name1, z.Vers_Name2, z.Vers_Name3, z.Vers_Strasse, z.Vers_PLZ, z.Vers_Ort, z.Vers_Land FROM auftrag0 a " &
                           "LEFT JOIN auftrag0zusatz z ON z.Nummer = a.Nummer WHERE a.Nummer=@p0 LIMIT 1;", sAuftragsnummer)
        If r Is Nothing Then Return
        sALTATECNummer = NullConverter3(r("ALTATECNummer"))
        sFirma = NullConverter3(r("Vers_Name1")) : sVorname = NullConverter3(r("Vers_Name2")) : sNachname = NullConverter3(r("Vers_Name3"))
        sStrasse = NullConverter3(r("Vers_Strasse")) : sPLZ = NullConverter3(r("Vers_PLZ")) : sOrt = NullConverter3(r("Vers_Ort")) : sLand = NullConverter3(r("Vers_Land"))
    End Sub

    ''' <summary>Address and bank data of the firm (mandanten) sMandant, else of the own firm (firmaemis).</summary>
    Public Shared Sub getMandantAddress(ByVal sMandant As String, ByRef sFirma As String, ByRef sVorname As String, ByRef sStrasse As String, ByRef sLand As String,
                                        ByRef sPLZ As String, ByRef sOrt As String, ByRef sIBAN As String, ByRef sBIC As String, ByRef sUSTID As String, ByRef sBankName As String)
        Dim r = ErsteZeile("SELECT * FROM mandanten WHERE MandantenNummer=@p0 LIMIT 1;", sMandant)
        If r Is Nothing Then r = ErsteZeile("SELECT * FROM firmaemis WHERE Nummer=1;")
        If r Is Nothing Then Return
        Dim f = Function(n As String) If(r.Table.Columns.Contains(n), NullConverter3(r(n)), "")
        sFirma = f("FB1") : sVorname = f("FB2") : sStrasse = f("Strasse") : sLand = f("Land") : sPLZ = f("PLZ") : sOrt = f("Ort")
        sIBAN = f("IBAN") : sBIC = f("BIC") : sUSTID = f("UStIdNo") : sBankName = If(f("Bankname") <> "", f("Bankname"), f("Bank"))
    End Sub

    ''' <summary>Address and bank data of the customer sALTATECNr (adressen).</summary>
    Public Shared Sub getKundeAddress(ByVal sALTATECNr As String, ByRef sFirma As String, ByRef sVorname As String, ByRef sNachname As String, ByRef sStrasse As String,
                                      ByRef sLand As String, ByRef sPLZ As String, ByRef sOrt As String, ByRef sIBAN As String, ByRef sBIC As String, ByRef sUSTID As String,
                                      ByRef sBankName As String)
        Dim r = ErsteZeile("SELECT * FROM adressen WHERE ALTATECNummer=@p0;", sALTATECNr)
        If r Is Nothing Then Return
        Dim f = Function(n As String) If(r.Table.Columns.Contains(n), NullConverter3(r(n)), "")
        sFirma = f("FB1") : sVorname = f("FB2") : sNachname = f("FB3") : sStrasse = f("Strasse") : sLand = f("Land") : sPLZ = f("PLZ") : sOrt = f("Ort")
        sIBAN = f("IBAN") : sBIC = f("BIC") : sUSTID = f("USTID") : sBankName = f("Bank")
    End Sub

#End Region

End Class
