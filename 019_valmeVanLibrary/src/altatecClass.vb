Imports Microsoft.WindowsAzure.Mobile.Service
Imports Microsoft.WindowsAzure.Mobile.Service.Tables
Imports System.Net.Http
Imports System.Threading.Tasks
Imports valmeVan.Library.altatec.mobile.Helpers
Imports System.Linq
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient


Partial Public Class altatecClass

#Region "Properties / Variables"

    ''' <summary>
    ''' Switches on diagnostic messages to GUIMessenger: when True, ReadReg announces itself and
    ''' SQLExecute echoes every statement before running it.
    ''' </summary>
    Public Shared ConsoleJN As Boolean = False
    Public Shared DEVELOPMENT_MODE As Boolean = False

    ''' <summary>
    ''' Limit for the recent-number list: getLetzteALTATECNummern keeps the newest
    ''' gAnzahlLetzteALTATECNummern + 1 rows and deletes all older ones.
    ''' </summary>
    Private Shared _gAnzahlLetzteALTATECNummern As Integer
    Private Shared _TPUser As String
    Public Shared LogFile As Logger = Nothing
    ''' <summary>
    ''' Suffix appended to every registry value name read by ReadReg, so several database profiles
    ''' can sit side by side under the same key (for example "ODBCServer2" when DBParam is "2").
    ''' </summary>
    Public Shared DBParam As String = ""
    Private Shared _Username As String
    Private Shared _ClientConnectionString As ConnectionString
    ''' <summary>
    ''' Shared backing field for the instance property DatenLetzteALTATECNummer, so every instance
    ''' sees the result of the last recent-number query.
    ''' </summary>
    Private Shared _datenLetzteALTATECNummer As Table
    Private Shared _terminKat As Table(Of TerminplanergrupppenEntity)
    Private Shared _mitarbeiter As Table(Of S_userEntity)

    ''' <summary>
    ''' Column list for address SELECTs; the hyphenated `E-Mail` column is aliased to `Email` so the
    ''' result column is a plain identifier.
    ''' </summary>
    Private Const ADRESSEN_FELDER As String = "ALTATECNummer,Kundennummer,Lieferantennummer,FB1,FB2,FB3,Strasse,Strasse2,Ort,PLZ,Land,Bemerkung,Telefon,Telefax,`E-Mail` as `Email`,Internet,Adressgruppe,Vertreter,MatchCode,Privat,Bundesland,Kundenstatus,Chance,Kontakt,Firmengroesse,Adressart,Brachne,Angelegt_von,Angelegt_am,Geändert_von,Geändert_am "
    ''' <summary>
    ''' Contact-person columns; `Zähler` is quoted because of the umlaut, and both e-mail columns
    ''' are aliased to names without the hyphen.
    ''' </summary>
    Private Const ANSPRECHPARTNER_FELDER As String = "`Zähler`,ALTATECNummer,Anrede,AnsprechpartnerVorname,AnsprechpartnerNachname,Telefon,Mobiltelefon,Telefax,`E-Mail` As `EMail`,Bemerkung,Funktion,Abteilung,Geburtstag,Bild,`P_E-Mail` As `P_EMail`,P_Telefon,P_Mobil,P_Telefax,P_Internet,SkypeAdresse,`P_Strasse`,`P_Land`,`P_PLZ`,`P_Ort`"
    Private Const S_USER_FELDER As String = "Nummer,Unterschrift,Username,Anrede,Passwort,Telefon,Telefax,Mobil,UserEMail,AnwenderInaktiv,SMSAntwort,SMSUsername,SMSKennwort,SicherheitsStufe,SSicherheitsstufe,NurVtrAdressenJN,Recht18"
    Private Const TERMINPLANER_FELDER As String = "Nummer,Datum,Von,Bis,Anwender,Betreff,Ort,ASP,Bemerkung,ALTATECNummer,Fahrt,Ue49,Ue50,Kategorie,Telefonnummer,Privat,Errinnern"
    Private Const TERMINPLANERGRUPPEN_FELDER As String = "Nummer,GNummer,Kategorie"
    Private Const WIEDERVORLAGE_FELDER As String = "`Nummer`,`von_mitarbeiter`,`an_mitarbeiter`,`Ue50`,`ALTATECNummer`,`Kunden_Name_1`,`ASP`,`text`,`TextM`,`errinnern_am`,`Projektnummer`,`Uhrzeit`,`erledigt`,`ASPNummer`,`Datum`,FaelligBis"
    Private Const G_NOTIZ_FELDER As String = "Nummer,ALTATECNummer,ASP,Bemerkungen, Anwender, Uhrzeit, Betreff, SicherheitsStufe, ArtDesAnrufs, ASP, ASPNummer, ProjektNaechsteAktionDurch"
    Private Const KORRESPONDENZ_FELDER As String = "`Nummer`, `AltatecNummer`, `Betreff`, `Uhrzeit`, `Anwender`, `KZ`, `ASP`, `ASPNr`, `eText`, DruckArt, Anwender_Telefax, WordPfad_TelefaxNummer,`Cc`,eFrom,eTo,eCc,eBCc,eHTMLText,Bemerkungen,UnGelesenJN,`Status`,GeantwortetJN,WeitergeleitetJN,attachmentjn,`DATUM_Erstelle`, `eReturnPath`, `eReplyTo`,`SMTP_USER`,`SMTP_PWD`, `SMTP_SERVER`, `SMTP_EMAIL`,`SMTP_EMAILANTWORT`, ePfad, `Profilname`,`EMAIL_HTML_JN`,`SicherheitsStufe`, `Ue49`, `Ue50`,`HohePrio`,`Importance`,`Computer`, `AttachmentFiles`"
    Private Const AUFTRAG0_FELDER As String = "`Nummer`,`Auftragsnummer`,`Rechnungsnummer`,`Auftragstext1`,`ALTATECNummer`,`ASP`,`ASPNummer`,  `RngDruckDatum`,  `Abgeschlossen`,`Geliefert`,`Berechnet`,`Bezahlt`,`Angelegt_Am`,  `Vertreter`,`dblDruckBrutto`,`dblDruckNetto`,  `dblDruckOffen`, `MwStBetragEuro`, `MwSt`, `Eurowert`, `PortowertEuro`, `NettowertEuro`,`Lieferart`, `Lieferbedingungen`,`Lieferwoche`,`Liefertag`, `Mahnstufe`, `Zahlungsbedingungen`, `LieferDruckDatum`, `BezahltBetragEuro`, `Bezahlt_Am`, `Waehrung`, `OffenBetragEuro`, `Kurs`,`Rabatt1`, `Rabatt2`, `Rabatt3`, `Rabatt4`, `FB1`"
    Private Const AUFTRAGPOS0_FELDER As String = "`Nummer`,`Positionsnummer`, `ArtikelnummerKunde`, `InterneArtikelnummer`,`InterneAuftragsnummer`, `Artikelbezeichnung`, `NachText`, `EinzelPreisEuro`, `GesamtPreisEuro`, `Menge`, `MengenEinheit`"
    Private Const BESTELL_FELDER As String = "`Nummer`,`AngelegtVon`,`Lieferantennummer`,`LieferantASP`,`ASPNummer`,`AngeliefertJN`,`AngeschlossenJN`,`BestelltJN`,  `BestellungGedrucktAm`,`Beschreibung`,`dblNettoEuro`,`dblBruttoEuro`, AngeschlossenJN, InKasseUebernommenJN, BestelltJN, Bezahlung, `Währung`, NettoEuro, BruttoEuro, PortoEuro, DruckMwSt,MwSt,Lieferantenrabatt, Kurs, Zahlungsbedingungen, Lieferart, Liefertermin, AuftragNo, ABTermin, Lieferbedingungen,dblSkontoTage,dblSkontoProzent, dblNettoTage"
    ''' <summary>
    ''' Order-position columns are aliased (Position As Positionsnummer, Artikelnummer as
    ''' ArtikelnummerKunde) so they come out under the same names that AUFTRAGPOS0_FELDER and
    ''' ANGEBOTPOS_FELDER use.
    ''' </summary>
    Private Const BESTELLPOS_FELDER As String = "`Nummer`,BestellNummer,Position As Positionsnummer, Artikelnummer as ArtikelnummerKunde, ArtikelnummerIntern, Artikelbezeichnung, Menge, Mengeneinheit, EinzelPreisEuro, GesamtPreisEuro, NachText"
    Private Const ANGEBOTKOPF_FELDER As String = "Nummer, ALTATECNummer,AuftragstextIntern, MwSt, Abgeschlossen, GültigBis, NettoEuro, BruttoEuro, MwStEuro, Kurs, Währung, Lost, Zahlungsbedingungen, Lieferart, Liefertermin,Lieferbedingungen, Porto, Vertreter, Rabatt1, Rabatt2, Rabatt3, Rabatt4, ZahlungsbedingungLang, AuftragNo, `dblNettoEuro`,  `dblBruttoEuro`"
    Private Const ANGEBOTPOS_FELDER As String = "Nummer,Positionsnummer, ArtikelnummerKunde, InterneArtikelnummer,InterneAngebotNummer, Artikelbezeichnung, NachText, Menge, MengenEinheit, EinzelPreisEuro, GesamtPreisEuro"
    Private Const BESUCHSBERICHT_FELDER As String = "Nummer,ALTATECNummer,Betreff,Bemerkungen,Anwender,Besucht_Am,Uhrzeit,ASP,Erstbesuch,Laufender_Besuch,Anfrage_erhalten,Auftrag_erhalten,Abteilung,SonstigesText01,SonstigesText02,SonstigesText03,SonstigesText04,Projektnummer,ASPNummer,SicherheitsStufe"
    Private Const FIRMAEMIS_FELDER As String = "`Nummer`,`FB1`, `FB2`, `Strasse`, `PLZ`, `Land`, `Ort`, `Telefon`, `Telefax`, `EMail`, `URL`,Sprache4"
    Private Const GRUPPEN_FELDER As String = "Nummer,Datum,Gruppennummer,Gruppenname,Gruppe,GruppennameE,TEMP,Gruppennummer2,Gruppennummer3,Gruppennummer4,SMTPUsername,SMTPKennwort,SMTPComputer,URL,Beschreibung,Name1,Name2,Name3,Strasse,PLZ,Ort,Homepage,SonstigesMemo01,SonstigesMemo02"

    ''' <summary>
    ''' Shared constructor that gives ClientConnectionString a default before any member runs;
    ''' ReadReg overwrites it with the values stored in the registry.
    ''' </summary>
    Shared Sub New()
        ClientConnectionString = New ConnectionString("203.0.113.10", "altatec", "root", "YOUR_DB_PASSWORD", "3306")
    End Sub

    Public Shared Property gAnzahlLetzteALTATECNummern() As Integer
        Get
            Return _gAnzahlLetzteALTATECNummern
        End Get
        Set(ByVal value As Integer)
            _gAnzahlLetzteALTATECNummern = value
        End Set
    End Property

    Public Shared Property TPUser() As String
        Get
            Return _TPUser
        End Get
        Set(ByVal value As String)
            _TPUser = value
        End Set
    End Property


    ''' <summary>
    ''' Rebuilds ClientConnectionString from the current user's registry settings; every later call
    ''' to GetConnectionString then uses these values.
    ''' </summary>
    Public Overloads Shared Sub ReadReg()
        If DEVELOPMENT_MODE Then GUIMessenger.Instance.RegisterMessage("altatecClass", "ReadReg wird aufgerufen...")


        ' GetSetting returns the default "" when a value is missing, so an unconfigured profile
        ' yields empty server, name, user and port.
        Dim sDBName As String = GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "ODBCDBName" & altatecClass.DBParam, "")

        Dim sPassWort As String = GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "ODBCKennwort" & altatecClass.DBParam, "")

        Dim sDBPort As String = GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "ODBCPORT" & altatecClass.DBParam, "")

        Dim sDBServer As String = GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "ODBCSERVER" & altatecClass.DBParam, "")

        Dim sDBUser As String = GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "ODBCUser" & altatecClass.DBParam, "")

        ' The stored password is kept in the encoded form produced by Verschlüsseln and is decoded
        ' here; an empty stored value decodes to "".
        ClientConnectionString = New ConnectionString(sDBServer, sDBName, sDBUser, Entschlüsseln(sPassWort), sDBPort)

    End Sub

    ''' <summary>
    ''' Used as Gruppenname in the gruppen table, so each user keeps a separate recent-number list;
    ''' Nothing is treated as "" in the SQL.
    ''' </summary>
    Public Shared Property Username() As String
        Get
            Return _Username
        End Get
        Set(ByVal value As String)
            _Username = value
        End Set
    End Property

    Public Shared Property ClientConnectionString() As ConnectionString
        Get
            Return _ClientConnectionString
        End Get
        Set(ByVal value As ConnectionString)
            _ClientConnectionString = value
        End Set
    End Property

    Public Shared Function getURLFromEmail(sEmailAdr As String) As String

        Dim URL As String = ""
        Dim i As Integer

        i = sEmailAdr.IndexOf("@")
        If i <> -1 Then
            URL = "http://www." & sEmailAdr.Substring(i + 1, sEmailAdr.Length - (i + 1)).Trim
        End If

        Return URL

    End Function

    Public Shared Function getEmailFromUrl(ByVal sURL As String) As String
        Dim sEmail As String = ""

        sEmail = sURL.ToLower
        sEmail = sEmail.Replace("http://", "")
        sEmail = sEmail.Replace("https://", "")
        sEmail = sEmail.Replace("ftp://", "")
        sEmail = sEmail.Replace("news://", "")
        sEmail = sEmail.Replace("gopher://", "")
        sEmail = sEmail.Replace("telnet://", "")
        sEmail = sEmail.Replace("https://", "")
        sEmail = sEmail.Replace("www.", "")

        sEmail = "info@" & sEmail

        Return sEmail

    End Function

    Public Shared Function getCompleteUrl(ByVal sURL As String) As String
        Dim sHome As String = sURL
        Dim bt As Boolean = False

        If sURL.Length > 0 Then
            sHome = sURL.ToLower

            If sHome.StartsWith("http://", StringComparison.Ordinal) Then bt = True
            If sHome.StartsWith("https://", StringComparison.Ordinal) Then bt = True
            If sHome.StartsWith("ftp://", StringComparison.Ordinal) Then bt = True
            If sHome.StartsWith("news://", StringComparison.Ordinal) Then bt = True
            If sHome.StartsWith("gopher://", StringComparison.Ordinal) Then bt = True
            If sHome.StartsWith("telnet://", StringComparison.Ordinal) Then bt = True

            If bt = False Then
                sHome = "http://" & sHome
            End If
        End If

        Return sHome

    End Function

    Public Property DatenLetzteALTATECNummer() As Table
        Get
            Return _datenLetzteALTATECNummer
        End Get
        Set(ByVal value As Table)
            _datenLetzteALTATECNummer = value
        End Set
    End Property

    ''' <summary>
    ''' Records a number in the user's recent list only if that user has no row with that number
    ''' yet, so repeated calls do not create duplicates.
    ''' </summary>
    Public Sub saveLetzteALTATECNummer(ByVal sALTATECNummer As String)
        Dim sSQL As String = "SELECT `Nummer` FROM gruppen Where `Gruppennummer`='" & MySqlHelper.EscapeString(If(sALTATECNummer, "")) & "' And `Gruppe`='LetzteALTATECNummer' And `Gruppenname`='" & MySqlHelper.EscapeString(If(Username, "")) & "' Order By `Nummer` LIMIT 1000;"
        DatenLetzteALTATECNummer = New Table(sSQL, GetConnectionString)

        If DatenLetzteALTATECNummer.Values.Count = 0 Then
            ' The new row's key comes from the stored procedure getZaehlerID_GRP, run on the
            ' default connection because the second argument is empty.
            Dim sNummer As String = CStr(getZaehler_ID("getZaehlerID_GRP", ""))
            SQLExecute("INSERT INTO `gruppen` (`Nummer`, `Gruppennummer`, `Gruppenname`, `Gruppe`) VALUES (" & sNummer & ", '" & MySqlHelper.EscapeString(If(sALTATECNummer, "")) & "', '" & MySqlHelper.EscapeString(If(Username, "")) & "', 'LetzteALTATECNummer');")
        End If
    End Sub

    ''' <summary>
    ''' Returns the user's recent numbers newest first (highest Nummer first) and prunes the table
    ''' in the same pass.
    ''' </summary>
    Public Function getLetzteALTATECNummern() As ObservableCollection(Of String)
        Dim liste As New ObservableCollection(Of String)
        Dim sSQL As String = "SELECT `Nummer`, `Gruppennummer` FROM gruppen Where `Gruppe`='LetzteALTATECNummer' And `Gruppenname`='" & MySqlHelper.EscapeString(If(Username, "")) & "' Order By `Nummer` DESC LIMIT 1000;"
        DatenLetzteALTATECNummer = New Table(sSQL, GetConnectionString)

        For i As Integer = 0 To DatenLetzteALTATECNummer.Values.Count - 1
            ' Rows with index 0 to gAnzahlLetzteALTATECNummern are kept; e.g. with a limit of 5
            ' and 8 rows, rows 0–5 are returned and rows 6 and 7 are deleted one by one by their
            ' Nummer.
            If i >= gAnzahlLetzteALTATECNummern + 1 Then
                SQLExecute("DELETE FROM gruppen WHERE  `Nummer`=" & getDBWert("Nummer", i, DatenLetzteALTATECNummer) & " LIMIT 1;")
            Else
                liste.Add(getDBWert("Gruppennummer", i, DatenLetzteALTATECNummer))
            End If
        Next

        Return liste
    End Function

    ''' <summary>
    ''' Builds the connection string from the current ClientConnectionString, so it reflects the
    ''' last ReadReg call or the constructor default.
    ''' </summary>
    Public Shared ReadOnly Property GetConnectionString() As String
        Get
            Return ClientConnectionString.getConnectionString()
        End Get
    End Property

    ''' <summary>
    ''' Encodes each character as its code plus one, padded to at least three digits, with the
    ''' digits reversed; e.g. "A" (65) becomes 66, then "066", then "660". Nothing yields "", and
    ''' Entschlüsseln reverses the process.
    ''' </summary>
    Public Shared Function Verschlüsseln(ByVal sWert As String) As String
        Dim sErg As String

        If sWert Is Nothing Then
            sErg = ""
        Else
            Dim i As Long
            Dim j As Long
            Dim sZeichen As String
            Dim sAlles As String = ""
            Dim sUmgedreht As String

            For i = 1 To sWert.Length
                sZeichen = sWert.Substring(CInt(i - 1), 1)
                sZeichen = CStr(AscW(sZeichen) + 1)
                sZeichen = CDbl(sZeichen).ToString("000")
                sUmgedreht = ""
                For j = 1 To sZeichen.Length
                    sUmgedreht = sZeichen.Substring(CInt(j - 1), 1) & sUmgedreht
                Next
                sAlles &= sUmgedreht
            Next

            sErg = sAlles
        End If

        Return sErg
    End Function

    ''' <summary>
    ''' Inverse of Verschlüsseln: reads three-digit blocks, reverses each, subtracts one and
    ''' converts the code back to a character, e.g. "660" gives "066", then 65, then "A". The input
    ''' length must be a multiple of three, or Substring throws on the last block.
    ''' </summary>
    Public Shared Function Entschlüsseln(ByVal sWert As String) As String
        Dim i As Long
        Dim sBlock As String
        Dim sZeichen As String
        Dim j As Long
        Dim sUmgedreht As String
        Dim sErg As String = ""

        For i = 1 To sWert.Length Step 3
            sBlock = sWert.Substring(CInt(i - 1), 3).ToString
            sUmgedreht = ""
            For j = 1 To sBlock.Length
                sUmgedreht = sBlock.Substring(CInt(j - 1), 1) & sUmgedreht
            Next
            sZeichen = CStr(CInt(sUmgedreht) - 1)
            sZeichen = CStr(ChrW(CInt(sZeichen)))
            sErg &= sZeichen
        Next

        Return sErg
    End Function

    ''' <summary>
    ''' Example: "  hallo welt" is trimmed to "hallo welt" and becomes "Hallo Welt". Only a–z
    ''' directly after a space is upper-cased later on, so accented letters there stay as they are.
    ''' </summary>
    Public Shared Function WortanfangGross(ByVal sText As String) As String
        'Funktion, die ein großes erstes Zeichen am Wortanfang erzwingt.
        Dim sErg As String = ""
        Dim i As Long
        Dim iAsc As Integer

        sText = sText.Trim
        'leerer Text?
        If sText <> "" Then
            sErg = ""
            ' Leading characters outside A–Z, a–z and code points 192–255 are copied unchanged; if
            ' the text has no such letter at all, the whole text is copied and the loop ends with
            ' sText empty.
            Do
                'Erstes Char als AscW()
                iAsc = AscW(sText.Substring(0, 1))
                Select Case iAsc
                    Case 65 To 90, 97 To 122, 192 To 255
                        'Zeichen gefunden, Rest kopieren
                        Exit Do
                    Case Else
                        'nervige Sonderzeichen (Leerzeichen etc. kopieren)
                        sErg = sErg & sText.Substring(0, 1)
                        sText = sText.Substring(1, sText.Length - 1)
                End Select
            Loop Until sText = ""

            If sText <> "" Then
                'großen Buchstaben erzwingen, falls kleiner
                sErg = sErg & sText.ToUpper.Substring(0, 1)
                sText = sText.Substring(1, sText.Length - 1)
                'Alle kleinen Buchstaben nach weiteren Leerzeichen
                'abfangen
                i = 0
                Do While i < sText.Length
                    i = i + 1

                    ' The check i < sText.Length stops a trailing space from reading past the end;
                    ' the character after the space is replaced in place, so the string length
                    ' never changes.
                    If sText.Substring(i - 1, 1) = " " And i < sText.Length Then
                        iAsc = AscW(sText.Substring(i, 1))
                        If iAsc >= 97 And iAsc <= 122 Then
                            'großen Buchstaben nach Leerzeichen erzwingen
                            sText = sText.Substring(0, i - 1) & " " & ChrW(iAsc).ToString.ToUpper & sText.Substring(i + 1, (sText.Length - (i + 1)))
                        End If
                    End If
                Loop

                sErg = sErg & sText
            End If
        End If
        WortanfangGross = sErg
    End Function

    ''' <summary>
    ''' Empty or blank input counts as valid. Otherwise the first ten characters must be laid out as
    ''' dd?mm?yyyy: day "01"–"31", month "01"–"12", year "1800"–"2200". The fields are compared as
    ''' strings and checked independently, and the separator characters are not checked.
    ''' </summary>
    Public Shared Function isDate(sWert As String) As Boolean
        'Prüft ob ein Wert ein gültiges Datum ist
        Dim bt As Boolean = True

        sWert = sWert.Trim
        'Länge < 10
        If sWert = "" Then isDate = True : Exit Function
        If sWert.Length < 10 Then isDate = False : Exit Function
        'Ende leider UE - Angaben abschneiden
        If sWert.Length > 10 Then
            sWert = sWert.Substring(0, 10)
        End If
        'Jetzt Länge 10 - Prüfung auf Datum
        If sWert.Length = 10 Then
            Dim s As String = sWert.Substring(0, 2)
            '01 -31
            If s < "01" Or s > "31" Then isDate = False : Exit Function
            s = sWert.Substring(3, 2)
            If s < "01" Or s > "12" Then isDate = False : Exit Function
            s = sWert.Substring(6, 4)
            If s < "1800" Or s > "2200" Then isDate = False : Exit Function
        End If
        isDate = bt
    End Function

    Public Overloads Shared Function GetSternzeichen(sGeburtstag As String) As String
        Dim sWert As String = ""

        ' The isDate check alone lets empty input through, so the blank test that follows is still
        ' needed before the substrings are parsed.
        If isDate(sGeburtstag) = False Then Return ""
        If sGeburtstag.Trim = "" Then Return ""

        If sGeburtstag.Length = 10 Then
            Dim p As Integer = CInt(sGeburtstag.Substring(0, 2))
            Dim m As Integer = CInt(sGeburtstag.Substring(3, 2))
            ' VB's And binds tighter than Or, so each line reads (day after the boundary in month
            ' m1) Or (day before the boundary in month m2). The first matching line wins; e.g.
            ' 20.01 fails the Wassermann test (20 > 20 is false) and falls through to Steinbock.
            If p > 20 And m = 1 Or p < 20 And m = 2 Then Return "Wassermann"
            If p > 19 And m = 2 Or p < 21 And m = 3 Then Return "Fische"
            If p > 20 And m = 3 Or p < 21 And m = 4 Then Return "Widder"
            If p > 20 And m = 4 Or p < 21 And m = 5 Then Return "Stier"
            If p > 20 And m = 5 Or p < 22 And m = 6 Then Return "Zwillinge"
            If p > 20 And m = 6 Or p < 23 And m = 7 Then Return "Krebs"
            If p > 22 And m = 7 Or p < 24 And m = 8 Then Return "Löwe"
            If p > 23 And m = 8 Or p < 24 And m = 9 Then Return "Jungfrau"
            If p > 23 And m = 9 Or p < 24 And m = 10 Then Return "Waage"
            If p > 23 And m = 10 Or p < 23 And m = 11 Then Return "Skorpion"
            If p > 22 And m = 11 Or p < 22 And m = 12 Then Return "Schütze"
            If p > 21 And m = 12 Or p < 21 And m = 1 Then Return "Steinbock"
            Return ""
        Else
            Return ""
        End If
    End Function


    ''' <summary>
    ''' Turns upper- or lower-case &lt;br&gt; into CRLF and decodes &amp;lt;, &amp;gt; and
    ''' &amp;nbsp;. Mixed-case spellings such as &lt;Br&gt; are left alone, and any exception (e.g.
    ''' on Nothing) returns the input unchanged.
    ''' </summary>
    Public Shared Function RepairHTMLTag(str As String) As String
        Dim s As String = str
        Try
            str = str.Replace("<BR>", vbCrLf)
            str = str.Replace("<br>", vbCrLf)
            str = str.Replace("&lt;", "<")
            str = str.Replace("&LT;", "<")
            str = str.Replace("&gt;", ">")
            str = str.Replace("&GT;", ">")
            str = str.Replace("&nbsp;", " ")

            Return str
        Catch ex As Exception

        End Try
        Return s
    End Function

    ''' <summary>
    ''' Prefix is the configured database name plus a module suffix, e.g. database "altatec" with
    ''' adressen gives "altatec_adr"; every module not listed falls back to "_img".
    ''' </summary>
    Public Shared Function GetPrefix(modulname As Modules) As String
        Dim bp = ClientConnectionString.DatabaseName
        Select Case modulname
            Case Modules.adressen
                Return bp & "_adr"
            Case Modules.ansprechpartner
                Return bp & "_asp"
            Case Modules.s_user
                Return bp & "_usr"
            Case Modules.artikel
                Return bp & "_art"
        End Select
        Return bp & "_img"
    End Function

    Public Shared Function GetEnumValueFromModulesAsString(modul As Modules) As String

        Dim str As String = String.Empty

        Try
            ' Enum.GetName returns Nothing for a value with no named member; the Catch leaves ""
            ' only when GetName itself throws.
            str = [Enum].GetName(GetType(Modules), modul)
        Catch ex As Exception
        End Try

        Return str

    End Function

    ''' <summary>
    ''' Typ must be an enum type; otherwise GetName throws and the method returns String.Empty.
    ''' </summary>
    Public Shared Function GetEnumValueAsString(modul As Integer, ByVal typ As Type) As String

        Dim str As String = String.Empty

        Try
            str = [Enum].GetName(typ, modul)
        Catch ex As Exception
        End Try

        Return str

    End Function

    ''' <summary>
    ''' On a parse failure this returns Nothing, which for an enum T is its zero value, not a
    ''' distinguishable error; Enum.Parse also accepts numeric strings.
    ''' </summary>
    Public Shared Function GetEnumValue(Of T)(value As String, ByVal typ As Type) As T
        Try
            Return DirectCast([Enum].Parse(typ, value), T)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Unparseable names map to Modules.Unbekannt, giving callers an explicit fallback value.
    ''' </summary>
    Public Shared Function GetEnumValueFromModulesAsEnum(value As String) As Modules
        Try
            Return DirectCast([Enum].Parse(GetType(Modules), value), Modules)
        Catch ex As Exception
            Return Modules.Unbekannt
        End Try
    End Function

    ''' <summary>
    ''' Case-insensitive text between two markers; the length term simplifies to endIndex − s. E.g.
    ''' "SELECT a FROM t" with "SELECT " and " FROM" gives s = 7, end index 8, length 1, result "a".
    ''' Both markers must be present, with the end marker after the start marker.
    ''' </summary>
    Public Shared Function GetStringBetweenString(ByVal sqlString As String, ByVal StartString As String, ByVal EndString As String) As String

        Dim c As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        Dim s As Integer = c.CompareInfo.IndexOf(sqlString, StartString, Globalization.CompareOptions.IgnoreCase) + StartString.Length
        Dim l As Integer = c.CompareInfo.IndexOf(sqlString, EndString, Globalization.CompareOptions.IgnoreCase) - EndString.Length - s + EndString.Length
        Return sqlString.Substring(s, l)

    End Function

#End Region

#Region "Terminplaner"

    ''' <summary>
    ''' Created on first access and cached in a shared field, so later changes to the underlying
    ''' table are not seen in this process.
    ''' </summary>
    Public Shared ReadOnly Property TerminplanerGruppen() As Table(Of TerminplanergrupppenEntity)
        Get
            If _terminKat Is Nothing Then
                _terminKat = New Table(Of TerminplanergrupppenEntity)()
            End If
            Return _terminKat
        End Get
    End Property

    ''' <summary>
    ''' Instance property backed by a shared field: the first caller creates the table with the
    ''' condition "AnwenderInaktiv = 0", and all instances then reuse it.
    ''' </summary>
    Public ReadOnly Property Mitarbeiter() As Table(Of S_userEntity)
        Get
            If _mitarbeiter Is Nothing Then
                _mitarbeiter = New Table(Of S_userEntity)("AnwenderInaktiv = 0")
            End If
            Return _mitarbeiter
        End Get
    End Property

    ''' <summary>
    ''' Matches Kategorie case-insensitively and returns the GNummer of the first match, or 0 when
    ''' no group has that name.
    ''' </summary>
    Public Shared Function TerminplanerGruppe(gruppenName As String) As Integer
        Dim nummer As Integer
        Dim gruppen = (From x In TerminplanerGruppen
                       Where x.Kategorie.ToLower = gruppenName.ToLower
                       Select x).ToArray

        If gruppen Is Nothing Then
            nummer = 0
        ElseIf gruppen.Count > 0 Then
            nummer = gruppen(0).GNummer
        Else
            nummer = 0
        End If

        Return nummer
    End Function

    ''' <summary>
    ''' Reverse lookup by GNummer; returns the first matching Kategorie, or Nothing when the number
    ''' is unknown.
    ''' </summary>
    Public Shared Function TerminplanerGruppe(gruppenNummer As Integer) As String
        Dim kategorie As String
        Dim gruppen = (From x In TerminplanerGruppen
                       Where x.GNummer = gruppenNummer
                       Select x).ToArray

        If gruppen Is Nothing Then
            kategorie = Nothing
        ElseIf gruppen.Count > 0 Then
            kategorie = gruppen(0).Kategorie
        Else
            kategorie = Nothing
        End If

        Return kategorie
    End Function

#End Region


    ''' <summary>
    ''' Runs a stored procedure that returns a numeric key; an empty connection argument uses
    ''' MySQLDatabase's default connection, otherwise the given one. Each call opens and disposes
    ''' its own database object.
    ''' </summary>
    Public Shared Function getZaehler_ID(sStoreProcedur As String, Optional sCONN As String = "") As UInt64
        Dim st As New AESHelper()
        Dim nummer As UInt64 = 0

        If sCONN.Trim = "" Then
            Using myDatabase As MySQLDatabase = New MySQLDatabase
                nummer = myDatabase.ExecuteProcedure(sStoreProcedur)
            End Using

        Else
            Using myDatabase As MySQLDatabase = New MySQLDatabase(sCONN)
                nummer = myDatabase.ExecuteProcedure(sStoreProcedur)
            End Using

        End If

        Return nummer
    End Function

    ''' <summary>
    ''' Opens a fresh MySQLDatabase for each statement and returns whatever Execute reports; callers
    ''' such as saveLetzteALTATECNummer ignore that result.
    ''' </summary>
    Public Shared Function SQLExecute(sqlString As String) As Boolean
        Dim bt As Boolean = False

        If DEVELOPMENT_MODE Then GUIMessenger.Instance.RegisterMessage("altatecClass", sqlString)

        Using myDatabase As MySQLDatabase = New MySQLDatabase()
            bt = myDatabase.Execute(sqlString)
        End Using

        Return bt
    End Function

#Region "Push Notifications"

    ''' <summary>
    ''' Returns the exception instead of throwing it, so callers must check the result: Nothing
    ''' means the notifications were created. GUIMessenger is cleared only after a successful run.
    ''' </summary>
    Public Shared Async Function StartPushServer() As Task(Of Exception)
        Try
            Dim com As New ServiceHubCommunicator
            Await com.CreateNotifications

            If GUIMessenger.Instance IsNot Nothing Then GUIMessenger.Instance.Clear()

        Catch ex As Exception
            Return ex
        End Try

        Return Nothing
    End Function

#End Region

#Region "Checks"

    ''' <summary>
    ''' Blocks until the request to the fixed site completes and treats a non-empty response body as
    ''' connectivity; any failure, including the AggregateException raised by Wait, is logged and
    ''' turns into False.
    ''' </summary>
    Public Shared Function CheckInternet() As Boolean
        Using handler = New HttpClientHandler()

            Using client = New HttpClient(handler)
                Try
                    Dim result = client.GetStringAsync("http://www.google.de")
                    result.Wait()
                    If String.IsNullOrEmpty(result.Result) Then
                        Return False
                    End If
                    Return True
                Catch ex As Exception
                    GUIMessenger.Instance.RegisterMessage("CheckInternet", ex)
                    Exit Try
                End Try
            End Using
        End Using

        Return False
    End Function

    ''' <summary>
    ''' Maps a module to its SELECT column list; a module without an entry gets "", so callers must
    ''' handle an empty column list.
    ''' </summary>
    Public Shared Function GetFelder(modulname As Modules) As String
        Select Case modulname
            Case Modules.adressen
                Return ADRESSEN_FELDER
            Case Modules.ansprechpartner
                Return ANSPRECHPARTNER_FELDER
            Case Modules.angebotkopf
                Return ANGEBOTKOPF_FELDER
            Case Modules.angebotpos
                Return ANGEBOTPOS_FELDER
            Case Modules.auftrag0
                Return AUFTRAG0_FELDER
            Case Modules.auftragpos0
                Return AUFTRAGPOS0_FELDER
            Case Modules.firmaemis
                Return FIRMAEMIS_FELDER
            Case Modules.korrespondenz
                Return KORRESPONDENZ_FELDER
            Case Modules.gruppen
                Return GRUPPEN_FELDER
            Case Modules.g_notizen
                Return G_NOTIZ_FELDER
            Case Modules.bestell
                Return BESTELL_FELDER
            Case Modules.bestellpos
                Return BESTELLPOS_FELDER
            Case Modules.besuchsbericht
                Return BESUCHSBERICHT_FELDER
            Case Modules.s_user
                Return S_USER_FELDER
            Case Modules.terminplaner
                Return TERMINPLANER_FELDER
            Case Modules.terminplanergruppen
                Return TERMINPLANERGRUPPEN_FELDER
            Case Modules.wiedervorlage
                Return WIEDERVORLAGE_FELDER
            Case Else
                Return ""
        End Select
    End Function

#End Region
End Class
