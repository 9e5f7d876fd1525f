Imports MySql.Data.MySqlClient

''' <summary>
''' Look-ups of altatecClass in the altatec tables (adressen, ansprechpartner, s_user, auftrag,
''' artikel ...) and the server's clean-up jobs.
''' </summary>
Partial Public Class altatecClass

    ''' <summary>ALTATECNummer used for "no address".</summary>
    Private Const KEINE_ADRESSE As Long = 999999999

    ''' <summary>An object's text for a text parameter (Nothing as "").</summary>
    Private Shared Function Txt(ByVal o As Object) As String
        Return If(o Is Nothing, "", CStr(o))
    End Function

    ''' <summary>The first row of a query with parameters @p0, @p1 ...; Nothing when none.</summary>
    Private Shared Function ErsteZeile(ByVal sSQL As String, ByVal ParamArray oWerte() As Object) As DataRow
        Dim sErr As String = ""
        Dim dt = TabelleP(sSQL, "", sErr, oWerte)
        If dt.Rows.Count = 0 Then Return Nothing
        Return dt.Rows(0)
    End Function

#Region "Addresses and contacts"

    ''' <summary>"Vorname Nachname" of contact lASPNummer; lALTATECNummer receives its address, sEmail its e-mail address.</summary>
    Public Shared Function getASPName(ByVal lASPNummer As Long, Optional ByRef lALTATECNummer As Long = 0, Optional ByRef sEmail As String = "") As String
        Dim r = ErsteZeile("SELECT ALTATECNummer, AnsprechpartnerVorname, AnsprechpartnerNachname, `E-Mail` FROM ansprechpartner WHERE `Zähler`=@p0;", lASPNummer)
        If r Is Nothing Then Return ""
        lALTATECNummer = CLng(NullConverterZahl3(r("ALTATECNummer")))
        sEmail = NullConverter3(r("E-Mail"))
        Return (NullConverter3(r("AnsprechpartnerVorname")) & " " & NullConverter3(r("AnsprechpartnerNachname"))).Trim
    End Function

    ''' <summary>FB1 (and FB2) of the address; without one "Vorname Nachname".</summary>
    Public Shared Function getFirmaName(ByVal lALTATECNummer As Long, Optional ByVal sNachname As String = "", Optional ByVal sVorname As String = "") As String
        Dim r = ErsteZeile("SELECT FB1, FB2 FROM adressen WHERE ALTATECNummer=@p0;", lALTATECNummer)
        If r Is Nothing Then Return (sVorname & " " & sNachname).Trim
        Return (NullConverter3(r("FB1")) & " " & NullConverter3(r("FB2"))).Trim
    End Function

    Public Shared Function getFirma(ByVal sALTATECNummer As String) As String
        If Not IsNumeric(sALTATECNummer) Then Return ""
        Return getFirmaName(CLng(sALTATECNummer), "", "")
    End Function

    ''' <summary>
    ''' ALTATECNummer of the contact or address that has the e-mail address (sArt "E") or fax number
    ''' (sArt "F"); lASPNummer and sASPName receive the contact. 999999999 when none is found.
    ''' </summary>
    Public Shared Function getALTATECNummerFromEmailFax(ByVal sWert As String, Optional ByRef lASPNummer As Object = Nothing, Optional ByRef sASPName As Object = Nothing,
                                                        Optional ByVal sArt As String = "E", Optional ByVal bAuchAdressen As Boolean = True) As Long
        sWert = If(sWert, "").Trim
        If sWert.Contains("<") AndAlso sWert.Contains(">") Then sWert = sWert.Substring(sWert.IndexOf("<") + 1).Split(">"c)(0)
        lASPNummer = 0 : sASPName = ""
        If sWert = "" Then Return KEINE_ADRESSE
        Dim sFeld As String = If(sArt.ToUpper = "F", "Telefax", "`E-Mail`")
        Dim r = ErsteZeile("SELECT `Zähler`, ALTATECNummer, AnsprechpartnerVorname, AnsprechpartnerNachname FROM ansprechpartner WHERE " & sFeld & "=@p0 LIMIT 1;", sWert)
        If r IsNot Nothing Then
            lASPNummer = CLng(NullConverterZahl3(r("Zähler")))
            sASPName = (NullConverter3(r("AnsprechpartnerVorname")) & " " & NullConverter3(r("AnsprechpartnerNachname"))).Trim
            Return CLng(NullConverterZahl3(r("ALTATECNummer")))
        End If
        If bAuchAdressen Then
            r = ErsteZeile("SELECT ALTATECNummer FROM adressen WHERE " & sFeld & "=@p0 LIMIT 1;", sWert)
            If r IsNot Nothing Then Return CLng(NullConverterZahl3(r("ALTATECNummer")))
        End If
        Return KEINE_ADRESSE
    End Function

    ''' <summary>ALTATECNummer of an e-mail address (contacts first); sStandard when none.</summary>
    Public Shared Function GetAltatecNummerByEmail(ByVal sEmail As String, Optional ByRef lASPNummer As Object = Nothing, Optional ByVal sStandard As String = "0") As Long
        Dim lNr = getALTATECNummerFromEmailFax(sEmail, lASPNummer, Nothing, "E", True)
        If lNr = KEINE_ADRESSE Then Return CLng(Val(sStandard))
        Return lNr
    End Function

    ''' <summary>Zähler of the contact "Vorname Nachname" (or "Nachname") at the address, -1 when none.</summary>
    Public Shared Function getASPNummerByNameAndEMISnr(ByVal sName As String, ByVal lALTATECNummer As Long) As Long
        Dim r = ErsteZeile("SELECT `Zähler` FROM ansprechpartner WHERE ALTATECNummer=@p0 AND (TRIM(CONCAT(COALESCE(AnsprechpartnerVorname,''),' ',COALESCE(AnsprechpartnerNachname,'')))=@p1 OR AnsprechpartnerNachname=@p1) LIMIT 1;", lALTATECNummer, If(sName, "").Trim)
        If r Is Nothing Then Return -1
        Return CLng(NullConverterZahl3(r("Zähler")))
    End Function

    Public Shared Function getEmailByASPNummer(ByVal lASPNummer As Object) As String
        If Not IsNumeric(lASPNummer) Then Return ""
        Return WertP("SELECT `E-Mail` FROM ansprechpartner WHERE `Zähler`=@p0;", "", CLng(lASPNummer))
    End Function

    ''' <summary>Letter salutation of the contact ("Sehr geehrte Frau X," / "Sehr geehrter Herr X,").</summary>
    Public Shared Function Anrede_Zusammenbasteln(ByVal lASPNummer As Long, Optional ByVal sALTATECNummer As String = "-1") As String
        Dim r = ErsteZeile("SELECT Anrede, Titel, AnsprechpartnerNachname FROM ansprechpartner WHERE `Zähler`=@p0;", lASPNummer)
        If r Is Nothing Then Return "Sehr geehrte Damen und Herren,"
        Dim sAnrede = NullConverter3(r("Anrede")).Trim
        Dim sName = (NullConverter3(r("Titel")) & " " & NullConverter3(r("AnsprechpartnerNachname"))).Trim
        Select Case sAnrede.ToLower
            Case "frau" : Return "Sehr geehrte Frau " & sName & ","
            Case "herr" : Return "Sehr geehrter Herr " & sName & ","
            Case Else : Return "Sehr geehrte Damen und Herren,"
        End Select
    End Function

    ''' <summary>Puts the contact into the address group sGruppe (gruppen, Gruppe 'ASPGruppe') once.</summary>
    Public Shared Sub setAdressgruppe3(ByVal sZähler As String, ByVal sGruppe As String)
        If ExistsP("SELECT Nummer FROM gruppen WHERE Gruppe='ASPGruppe' AND Gruppennummer=@p0 AND Gruppenname=@p1;", sZähler, sGruppe) Then Return
        Dim lNr = getZählerID("gruppen", "")
        InsertP("gruppen", "", "L" & C & "Nummer" & C & lNr, "T" & C & "Gruppe" & C & "ASPGruppe", "T" & C & "Gruppennummer" & C & sZähler,
                "T" & C & "Gruppenname" & C & sGruppe)
    End Sub

    ''' <summary>"M", "W" or "" for a first name, from s_vornamen.</summary>
    Public Shared Function Vorname_M_W(ByVal sVorname As String) As String
        sVorname = If(sVorname, "").Trim.Split(" "c, "-"c)(0)
        If sVorname = "" Then Return ""
        Return WertP("SELECT W_M FROM s_vornamen WHERE Vorname=@p0 LIMIT 1;", "", sVorname).Trim.ToUpper
    End Function

    ''' <summary>"Herr", "Frau" or "" for a first name.</summary>
    Public Shared Function getGeschlecht(ByVal sVorname As String) As String
        Select Case Vorname_M_W(sVorname)
            Case "M" : Return "Herr"
            Case "W" : Return "Frau"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>Fills a combo box with the column ComboFeld of the query.</summary>
    Public Shared Sub ComboFuellen(ByVal sSQL As String, ByVal Combo As Object, Optional ByVal bLeerEintrag As Boolean = False)
        Dim sErr As String = ""
        Dim dt = getDataTable(sSQL, sErr, "")
        Combo.Items.Clear()
        If bLeerEintrag Then Combo.Items.Add("")
        If dt Is Nothing Then Return
        For Each r As DataRow In dt.Rows
            Combo.Items.Add(NullConverter3(r("ComboFeld")))
        Next
    End Sub

#End Region

#Region "Users"

    ''' <summary>Security level (SicherheitsStufe) of a user, "0" when unknown.</summary>
    Public Shared Function getSicherheitsstufe(ByVal sAnwender As String) As String
        Dim s = WertP("SELECT SicherheitsStufe FROM s_user WHERE Username=@p0;", "", sAnwender)
        Return If(s = "", "0", s)
    End Function

    ''' <summary>The user's folder gWAVPfad\UserHome\&lt;user&gt;\ (created when missing), where the SMTP service finds "USERHOME\" files.</summary>
    Public Shared Function getUserHome(ByVal sUser As String) As String
        Dim sPfad As String = MitBackslash(If(gWAVPfad <> "", gWAVPfad, gLocalUserPath) & "UserHome\" & If(sUser, ""))
        DirExists(sPfad, True)
        Return sPfad
    End Function

    ''' <summary>
    ''' True when the absence reply of mailbox sPop3User may go to sMailFrom: each sender gets one
    ''' a day. The reply is noted in s_mail_log (Betreff 'Abwesenheitsnotiz').
    ''' </summary>
    Public Shared Function getAbwesenheit(ByVal sMailFrom As String, ByVal sPop3User As String) As Boolean
        Dim sNotiz As String = If(sMailFrom, "").Trim.ToLower & " | " & If(sPop3User, "").Trim.ToLower
        If ExistsP("SELECT Nummer FROM s_mail_log WHERE Betreff='Abwesenheitsnotiz' AND Messages=@p0 AND Uhrzeit > @p1 LIMIT 1;", sNotiz, Now.AddDays(-1)) Then Return False
        WriteLineToDBLog(sNotiz, "0", "Abwesenheitsnotiz", "EmailAntworten", sPop3User)
        Return True
    End Function

#End Region

#Region "Countries"

    ''' <summary>ISO code of a country name (or the code itself).</summary>
    Public Shared Function getLandISOCode(ByVal sLand As String) As String
        sLand = If(sLand, "").Trim
        If sLand.Length = 2 Then Return sLand.ToUpper
        For Each ci In Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.SpecificCultures)
            Try
                Dim ri As New Globalization.RegionInfo(ci.Name)
                If String.Equals(ri.DisplayName, sLand, StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(ri.EnglishName, sLand, StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(ri.NativeName, sLand, StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(ri.ThreeLetterISORegionName, sLand, StringComparison.OrdinalIgnoreCase) Then Return ri.TwoLetterISORegionName
            Catch
            End Try
        Next
        Select Case sLand.ToLower
            Case "deutschland", "d" : Return "DE"
            Case "österreich", "a" : Return "AT"
            Case "schweiz", "ch" : Return "CH"
        End Select
        Return ""
    End Function

    ''' <summary>ISO code of a country from the table laender (ISO_Long, ISO_3), else getLandISOCode.</summary>
    Public Shared Function getLandISOCodeDB(ByVal sLand As String) As String
        Dim s = WertP("SELECT ISO_2 FROM laender WHERE ISO_Long=@p0 OR ISO_3=@p0 OR ISO_2=@p0 LIMIT 1;", "", sLand)
        Return If(s <> "", s, getLandISOCode(sLand))
    End Function

    ''' <summary>Federal state of a postcode, from s_wgs84 (ZIPCODE, COUNTRYCODE, STATE).</summary>
    Public Shared Function getBundesland(ByVal sPLZ As String, Optional ByVal sLand As String = "") As String
        sPLZ = If(sPLZ, "").Replace(" ", "")
        If sPLZ = "" Then Return ""
        Dim sISO As String = getLandISOCode(sLand)
        Return WertP("SELECT STATE FROM s_wgs84 WHERE ZIPCODE=@p0" & If(sISO <> "", " AND COUNTRYCODE=@p1", "") & " LIMIT 1;", "", sPLZ, sISO)
    End Function

    Public Shared Function ErmittleBundesland(ByVal sPLZ As String, Optional ByVal sLand As String = "") As String
        Return getBundesland(sPLZ, sLand)
    End Function

    ''' <summary>
    ''' Coordinates of a postcode from the Bing Maps locations service (key in the setting
    ''' bing_maps_key); they stay as they are when there is no key or no answer.
    ''' </summary>
    Public Shared Sub Bing_RESTAbfrage2(ByVal sPLZ As String, ByVal sLand As String, ByRef dLatitude As Double, ByRef dLongitude As Double)
        Dim sKey As String = getSVariable("bing_maps_key", "Schlüssel für die Bing Maps REST-Abfrage (Koordinaten einer PLZ)", "", e_altatec_return_type.rt_string, False, False, "", False)
        If sKey.Trim = "" OrElse If(sPLZ, "").Trim = "" Then Return
        Try
            Dim sURL As String = "https://dev.virtualearth.net/REST/v1/Locations?postalCode=" & Uri.EscapeDataString(sPLZ.Trim) &
                                 "&countryRegion=" & Uri.EscapeDataString(If(getLandISOCode(sLand) <> "", getLandISOCode(sLand), "DE")) & "&key=" & Uri.EscapeDataString(sKey.Trim)
            Using wc As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
                Dim jo = Newtonsoft.Json.Linq.JObject.Parse(wc.DownloadString(sURL))
                Dim coords = jo.SelectToken("resourceSets[0].resources[0].point.coordinates")
                If coords IsNot Nothing Then
                    dLatitude = CDbl(coords(0)) : dLongitude = CDbl(coords(1))
                End If
            End Using
        Catch ex As Exception
            WriteErrLog(ex, "Bing_RESTAbfrage2", "")
        End Try
    End Sub

    ''' <summary>
    ''' Tax key and VAT rate an address in sLand gets: the values of the own firm's country stay
    ''' (home: key 1, gMwSt); another EU country with a VAT id gets key 2 and 0 %, any other country key 3 and 0 %.
    ''' </summary>
    Public Shared Sub getStSchl_MwSt(ByVal sLand As String, ByVal sUstID As String, ByRef sStSchl As String, ByRef sMwSt As String)
        Dim sISO As String = getLandISOCode(sLand)
        Dim sHeim As String = getLandISOCode(If(gFirmaLand <> "", gFirmaLand, "DE"))
        If sISO = "" OrElse sISO = sHeim Then
            sStSchl = "1" : sMwSt = gMwSt
        ElseIf {"AT", "BE", "BG", "CY", "CZ", "DE", "DK", "EE", "ES", "FI", "FR", "GR", "HR", "HU", "IE", "IT", "LT", "LU", "LV", "MT", "NL", "PL", "PT", "RO", "SE", "SI", "SK"}.Contains(sISO) Then
            If If(sUstID, "").Trim <> "" Then
                sStSchl = "2" : sMwSt = "0"
            Else
                sStSchl = "1" : sMwSt = gMwSt
            End If
        Else
            sStSchl = "3" : sMwSt = "0"
        End If
    End Sub

#End Region

#Region "Orders and articles"

    Public Shared Function getAuftragsNummer(ByVal sInterneNummer As String) As String
        Return WertP("SELECT Auftragsnummer FROM auftrag0 WHERE Nummer=@p0;", "", sInterneNummer)
    End Function

    Public Shared Function getALTATECNummerFromBestell(ByVal sBestellnummer As String) As Long
        Return CLng(Val(WertP("SELECT Lieferantennummer FROM bestell WHERE Nummer=@p0;", "", sBestellnummer)))
    End Function

    ''' <summary>True for invoices (RE), credit notes (GS) and service reports (SR).</summary>
    Public Shared Function IsAuftrag_RE_GS_SR_JN(ByVal sAuftragsnummer As String) As Boolean
        Dim s = If(sAuftragsnummer, "").Trim.ToUpper
        Return s.StartsWith("RE") OrElse s.StartsWith("GS") OrElse s.StartsWith("SR")
    End Function

    ''' <summary>Description of a project (projektgruppen.Projektbeschreibung).</summary>
    Public Shared Function getProjektbezeichnung(ByVal sProjektNr As String) As String
        Return WertP("SELECT Projektbeschreibung FROM projektgruppen WHERE Projektnummer=@p0 LIMIT 1;", "", sProjektNr)
    End Function

    ''' <summary>Address, contact number and contact name of the order whose number stands in the text (auftrag0).</summary>
    Public Shared Sub getALTATECNummer_ASPNummer_ASPName_From_Auftrag(ByVal sText As String, ByRef ALTATECNummer As Object, ByRef ASPNummer As Object, ByRef ASPName As Object)
        Dim m = Text.RegularExpressions.Regex.Match(If(sText, ""), "\d{4,}")
        If Not m.Success Then Return
        Dim r = ErsteZeile("SELECT ALTATECNummer, ASP, ASPNummer FROM auftrag0 WHERE Auftragsnummer=@p0 LIMIT 1;", m.Value)
        If r Is Nothing Then Return
        ALTATECNummer = CLng(NullConverterZahl3(r("ALTATECNummer")))
        ASPNummer = CLng(NullConverterZahl3(r("ASPNummer")))
        ASPName = NullConverter3(r("ASP"))
    End Sub

    ''' <summary>True when the article is kept in stock (artikel.LagerJN).</summary>
    Public Shared Function IsArtikelLagerpflichtigJN(ByVal sArtikelNummer As Object, Optional ByVal sConn As String = "") As Boolean
        Return DBNullConverterBoolean(WertP("SELECT LagerJN FROM artikel WHERE Nummer=@p0;", OdbcZuMySql(sConn), Txt(sArtikelNummer)))
    End Function

    ''' <summary>True for a set article, the main article of a set (artikel.HauptArtikelJN).</summary>
    Public Shared Function IsArtikelSETArtikelJN(ByVal sArtikelNummer As Object, Optional ByVal sConn As String = "") As Boolean
        Return DBNullConverterBoolean(WertP("SELECT HauptArtikelJN FROM artikel WHERE Nummer=@p0;", OdbcZuMySql(sConn), Txt(sArtikelNummer)))
    End Function

    ''' <summary>Creates the storage place sStellplatz of the article (artikellagerort); its number, -1 on failure.</summary>
    Public Shared Function ArtikelLagerOrtAdd(ByVal sArtikelNummer As Object, ByVal sStellplatz As String, ByVal dBestand As Double, ByVal sBemerkung As String, Optional ByVal sConn As String = "") As Long
        Dim sMy = OdbcZuMySql(sConn)
        Dim s = WertP("SELECT Nummer FROM artikellagerort WHERE Artikelnummer=@p0 AND Stellplatz=@p1;", sMy, Txt(sArtikelNummer), sStellplatz)
        If s <> "" Then Return CLng(s)
        Dim lNr = getZählerID("ArtikelLagerort", sMy)
        If lNr < 0 Then Return -1
        Dim e = InsertP("artikellagerort", sMy, "L" & C & "Nummer" & C & lNr, "T" & C & "Artikelnummer" & C & CStr(sArtikelNummer),
                        "T" & C & "Stellplatz" & C & sStellplatz, "DO" & C & "Besand" & C & CStr(dBestand),
                        "T" & C & "Bemerkung" & C & sBemerkung, "T" & C & "Angelegt_Von" & C & Username, "DZ" & C & "Angelegt_Am" & C & "")
        Return If(e = "", lNr, -1)
    End Function

    ''' <summary>Sets the stock of the article at sStellplatz; 1 when done, 0 otherwise.</summary>
    Public Shared Function ArtikelLagerbestandEdit(ByVal sArtikelNummer As Object, ByVal sStellplatz As String, ByVal dBestand As Double, Optional ByVal sConn As String = "") As Integer
        Dim e = ExecuteP("UPDATE artikellagerort SET Besand=@p0 WHERE Artikelnummer=@p1 AND Stellplatz=@p2;", OdbcZuMySql(sConn), dBestand, Txt(sArtikelNummer), sStellplatz)
        Return If(e = "", 1, 0)
    End Function

    ''' <summary>Books a stock movement (lagerbewegung): storage place, article, order, order of purchase, quantity, kind, user, remark.</summary>
    Public Shared Function AddToLagerbewegung(ByVal lStellplatz As Object, ByVal sArtikelNummer As Object, ByVal sAuftrag As Object, ByVal sAuftragPos As Object,
                                              ByVal sBestellung As Object, ByVal sBestellPos As Object, ByVal dMenge As Double, ByVal sSerienNr As String,
                                              ByVal sBelegart As String, ByVal sAnwender As String, ByVal sBemerkung As String, Optional ByVal sConn As String = "") As String
        Dim sMy = OdbcZuMySql(sConn)
        Return InsertP("lagerbewegung", sMy, "L" & C & "Nummer" & C & getZählerID("Lagerbewegung", sMy), "L" & C & "StellplatzNo" & C & CStr(lStellplatz),
                       "T" & C & "Artikelnummer" & C & CStr(sArtikelNummer), "T" & C & "AuftragsNo" & C & CStr(sAuftrag), "T" & C & "BestellNo" & C & CStr(sBestellung),
                       "DO" & C & "Bewegung" & C & CStr(dMenge), "T" & C & "Belegart" & C & sBelegart, "T" & C & "User" & C & sAnwender,
                       "T" & C & "Bemerkung" & C & sBemerkung, "DZ" & C & "Datum" & C & "")
    End Function

    ''' <summary>An ODBC-style string (mySQL_ConnString) as MySql.Data string; others pass through.</summary>
    Private Shared Function OdbcZuMySql(ByVal sConn As String) As String
        If sConn Is Nothing OrElse sConn = "" OrElse sConn = mySQL_ConnString Then Return ""
        If Not sConn.ToUpper.Contains("DRIVER=") Then Return sConn
        Dim b As New Data.Common.DbConnectionStringBuilder(True) With {.ConnectionString = sConn}
        Dim g = Function(k As String) If(b.ContainsKey(k), CStr(b(k)), "")
        Return String.Format("server={0};user id={1}; password={2}; database={3}; port={4}; pooling=false", g("SERVER"), g("UID"), g("PWD"), g("DATABASE"), If(g("PORT") = "", "3306", g("PORT")))
    End Function

    ''' <summary>Printer the report is assigned to on this computer (druckerzuordnung); sKopien receives AnzahlSeiten.</summary>
    Public Shared Function getDruckerAusDruckerzuordnung(ByVal sRPTDatei As String, ByRef sKopien As String) As String
        Dim r = ErsteZeile("SELECT DruckerName, AnzahlSeiten FROM druckerzuordnung WHERE ReportName=@p0 AND (Computername=@p1 OR COALESCE(Computername,'')='') ORDER BY Computername DESC LIMIT 1;", System.IO.Path.GetFileName(sRPTDatei), Computer)
        If r Is Nothing Then sKopien = "" : Return ""
        sKopien = NullConverter3(r("AnzahlSeiten"))
        Return NullConverter3(r("DruckerName"))
    End Function

#End Region

#Region "Correspondence"

    ''' <summary>Lists the attachments ("|"-separated names, files in sPfad) of a correspondence row in dateianhang (WAS 'Korrespondenz').</summary>
    Public Shared Sub KorrAttachments(ByVal sKorrNummer As String, ByVal sAttachments As String, ByVal sPfad As String, ByVal sZusatz As String)
        For Each sDatei In If(sAttachments, "").Split({"|"c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim lNr = getZählerID("dateianhang", "")
            InsertP("dateianhang", "", "L" & C & "Nummer" & C & lNr, "L" & C & "DSNummer" & C & sKorrNummer,
                    "T" & C & "Datei" & C & System.IO.Path.GetFileName(sDatei.Trim),
                    "T" & C & "DateiPfad" & C & System.IO.Path.Combine(If(sPfad, ""), System.IO.Path.GetFileName(sDatei.Trim)),
                    "T" & C & "Anwender" & C & Username, "T" & C & "WAS" & C & "Korrespondenz")
        Next
    End Sub

    ''' <summary>Sets the contact name of each correspondence row from its contact.</summary>
    Public Shared Sub ReOrgASPNameInKorrespondenz()
        Dim e = SQLExecute("UPDATE korrespondenz k INNER JOIN ansprechpartner a ON k.ASPNr = a.`Zähler` " &
                           "SET k.ASP = TRIM(CONCAT(COALESCE(a.AnsprechpartnerVorname,''),' ',COALESCE(a.AnsprechpartnerNachname,''))) " &
                           "WHERE k.ASPNr > 0;", "", False)
        If e <> "" Then altatecWriteLine("ReOrgASPNameInKorrespondenz | " & e, "rot", 0, True, "0", "", "", "ReOrgASPNameInKorrespondenz", False, True, False, "", "", 0L)
    End Sub

    ''' <summary>Deletes mails moved to spam or deleted items more than 30 days ago.</summary>
    Public Shared Sub DeleteSpamAndDeletedEmails()
        Dim e = ExecuteP("DELETE FROM korrespondenz WHERE ePfad IN ('Spam','Gelöschte Objekte') AND Uhrzeit < @p0;", "", Now.AddDays(-30))
        If e <> "" Then altatecWriteLine("DeleteSpamAndDeletedEmails | " & e, "rot", 0, True, "0", "", "", "DeleteSpamAndDeletedEmails", False, True, False, "", "", 0L)
    End Sub

#End Region

End Class
