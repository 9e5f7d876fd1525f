Imports MySql.Data.MySqlClient

''' <summary>
''' Members of altatecClass that the altatec programs call around the user: login, greeting
''' texts, follow-ups, the mail window hand-over, attachments, help and the address window.
''' </summary>
Partial Public Class altatecClass

#Region "Login"

    ''' <summary>The (decrypted) password of the user in s_user.</summary>
    Public Shared Function getUserPWD(ByVal sUser As String) As String
        Return Entschlüsseln(WertP("SELECT Passwort FROM s_user WHERE Username=@p0 LIMIT 1;", "", sUser), 1)
    End Function

    ''' <summary>
    ''' True when the user exists, is active and the encrypted password matches s_user.Passwort.
    ''' Empty arguments stand for the remembered login (USERNAME_momentan, USERPWD_momentan).
    ''' </summary>
    Public Shared Function CheckUserLogin(ByVal sUser As String, ByVal sPWDVerschluesselt As String) As Boolean
        If sUser Is Nothing OrElse sUser = "" Then sUser = getREG("USERNAME_momentan", Username)
        If sPWDVerschluesselt Is Nothing OrElse sPWDVerschluesselt = "" Then sPWDVerschluesselt = getREG("USERPWD_momentan", "")
        If sUser = "" Then Return False
        Dim sErr As String = ""
        Dim dt = TabelleP("SELECT Passwort, AnwenderInaktiv FROM s_user WHERE Username=@p0 LIMIT 1;", "", sErr, sUser)
        If sErr <> "" OrElse dt.Rows.Count = 0 Then Return False
        If DBNullConverterBoolean(dt.Rows(0)("AnwenderInaktiv")) Then Return False
        Return Entschlüsseln(NullConverter3(dt.Rows(0)("Passwort")), 1) = Entschlüsseln(sPWDVerschluesselt, 1)
    End Function

#End Region

#Region "Texts"

    Public Shared Function getALTATECNummerFromASP(ByVal lASPNummer As Object) As String
        If Not IsNumeric(lASPNummer) Then Return ""
        Return WertP("SELECT ALTATECNummer FROM ansprechpartner WHERE `Zähler`=@p0;", "", CLng(lASPNummer))
    End Function

    ''' <summary>The contact's own closing (anredeasp.Gruss, the user's own entry first), "" when none.</summary>
    Public Shared Function getASPAnredeGruss(ByVal lASPNummer As Object) As String
        If Not IsNumeric(lASPNummer) Then Return ""
        Return WertP("SELECT Gruss FROM anredeasp WHERE ASPNummer=@p0 AND COALESCE(Gruss,'')<>'' ORDER BY `User`=@p1 DESC, TStamp DESC LIMIT 1;", "", CLng(lASPNummer), Username)
    End Function

    ''' <summary>The user's closing text (gMFGText, else the setting MFGText).</summary>
    Public Shared Function getMFGText(ByVal lALTATECNummer As Object, ByVal lASPNummer As Object) As String
        If gMFGText.Trim <> "" Then Return gMFGText
        Return getREG("MFGText", "Mit freundlichen Grüßen")
    End Function

#End Region

#Region "Attachments"

    ''' <summary>
    ''' True when the attachment must not be opened (program or script file); bMeldung says so.
    ''' </summary>
    Public Shared Function EMAIL_ATT(ByVal sDatei As String, Optional ByVal bMeldung As Boolean = True) As Boolean
        Dim sExt As String = System.IO.Path.GetExtension(If(sDatei, "")).ToLower.TrimStart("."c)
        Dim bGesperrt As Boolean = {"exe", "com", "bat", "cmd", "pif", "scr", "vbs", "vbe", "js", "jse", "wsf", "wsh", "msi", "msp", "hta", "cpl", "reg", "ps1", "lnk", "jar"}.Contains(sExt)
        If bGesperrt AndAlso bMeldung Then Meldung("Die Datei '" & System.IO.Path.GetFileName(sDatei) & "' kann aus Sicherheitsgründen nicht geöffnet werden!", "altatec", True)
        Return bGesperrt
    End Function

    ''' <summary>
    ''' The attachments of a mail (korrespondenz.AttachmentFiles in AttachDir); bAlle gives them
    ''' whether or not the files exist.
    ''' </summary>
    Public Shared Function getEmailAttachments(ByVal lKorrNummer As Object, Optional ByVal bAlle As Boolean = False) As List(Of String)
        Dim l As New List(Of String)
        If Not IsNumeric(lKorrNummer) Then Return l
        Dim r = ErsteZeile("SELECT AttachDir, AttachmentFiles FROM korrespondenz WHERE Nummer=@p0;", CLng(lKorrNummer))
        If r Is Nothing Then Return l
        Dim sDir As String = NullConverter3(r("AttachDir"))
        For Each s In NullConverter3(r("AttachmentFiles")).Split({"|"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim sPfad As String = System.IO.Path.Combine(sDir, s.Trim)
            If bAlle OrElse System.IO.File.Exists(sPfad) Then l.Add(sPfad)
        Next
        Return l
    End Function

#End Region

#Region "Windows and programs"

    ''' <summary>Opens the address in the altatec main program (DDE.exe AdrOeffnen&lt;Nummer&gt;).</summary>
    Public Shared Sub AdresseOeffnen(ByVal lALTATECNummer As Long)
        If lALTATECNummer > 0 Then Shell3("DDE.exe", "AdrOeffnen" & CStr(lALTATECNummer), "", "", False, ProcessWindowStyle.Maximized, True)
    End Sub

    ''' <summary>Spell check of the text (SpellChecker); the checked text.</summary>
    Public Shared Function RunSpellChecker(ByVal sText As String, Optional ByVal bHTML As Boolean = True) As String
        Return SpellChecker.GetSpellCheckedText(sText, bHTML)
    End Function

    ''' <summary>Opens the help page sSeite of the altatec wiki (address in the setting altatec_wiki_url).</summary>
    Public Shared Sub HilfeOeffnenWIKI(ByVal sSeite As String, Optional ByVal sAnker As String = "", Optional ByVal bNeuesFenster As Boolean = False)
        Dim sURL As String = getSVariable("altatec_wiki_url", "Adresse des altatec-Wikis für die Hilfe", "", e_altatec_return_type.rt_string, False, False, "", False).Trim
        If sURL = "" Then Return
        Starten(New ProcessStartInfo(sURL & sSeite & If(sAnker <> "", "#" & sAnker, "")) With {.UseShellExecute = True}, False, True)
    End Sub

    ''' <summary>True when the screen has at least 1024 x 768 pixels; else says so.</summary>
    Public Shared Function CheckBildschirmauflösung() As Boolean
        Dim b = System.Windows.Forms.Screen.PrimaryScreen.Bounds
        If b.Width >= 1024 AndAlso b.Height >= 768 Then Return True
        Meldung("Die Bildschirmauflösung muss mindestens 1024 x 768 Bildpunkte betragen!", "altatec", True)
        Return False
    End Function

    ''' <summary>Lets the user pick a project (ProjektAuswahlFenster); its number, "" when none.</summary>
    Public Shared Function AddProjektCalnedex(ByVal sALTATECNummer As Object, ByVal sASPNummer As Object) As String
        Dim w As New ProjektAuswahlFenster
        w.ShowDialog()
        Return If(w.Projektnummer, "")
    End Function

    ''' <summary>
    ''' Opens the follow-up window (WiedervorlagenErstellFenster) for an appointment: its number,
    ''' dates and times, subject, text, contact and address.
    ''' </summary>
    Public Shared Sub WiedervorlageSetzen(ByVal lNummer As Long, ByVal sErinnernAm As String, ByVal sFaelligAm As String, ByVal sErinnernUm As String, ByVal sFaelligUm As String,
                                          ByVal sBetreff As String, ByVal sBemerkung As String, ByVal sASPNummer As String, ByVal lALTATECNummer As Long, ByVal sASPName As String,
                                          ByVal sKategorie As String, ByVal sOrt As String, ByVal sBemerkung2 As String, ByVal sTaetigkeit As String, ByVal sProjektNr As String)
        Dim sText As String = String.Join(vbCrLf, {sBemerkung, sOrt, sBemerkung2, sTaetigkeit}.Where(Function(s) Not String.IsNullOrEmpty(s)))
        WiedervorlageFenster(sErinnernAm, sFaelligAm, sErinnernUm, sBetreff, sText, sASPNummer, CStr(lALTATECNummer), sASPName, sProjektNr)
    End Sub

    ''' <summary>Opens the follow-up window for a mail (sKorrNummer) with its subject, text and contact.</summary>
    Public Shared Sub WiedervorlageSetzen(ByVal dErinnernAm As Object, ByVal dFaelligAm As Object, ByVal sErinnernUm As String, ByVal sFaelligUm As String, ByVal sBetreff As String,
                                          ByVal sASPNummer As Object, ByVal sALTATECNummer As Object, ByVal sASPName As String, ByVal sText As String, ByVal sProjektNr As String,
                                          ByVal sKorrNummer As Object, ByVal sArt As String)
        WiedervorlageFenster(If(IsDate(dErinnernAm), CDate(dErinnernAm).ToString("dd.MM.yyyy"), ""), If(IsDate(dFaelligAm), CDate(dFaelligAm).ToString("dd.MM.yyyy"), ""),
                             sErinnernUm, sBetreff, sText, CStr(sASPNummer), CStr(sALTATECNummer), sASPName, sProjektNr)
    End Sub

    Private Shared Sub WiedervorlageFenster(sErinnernAm As String, sFaelligAm As String, sErinnernUm As String, sBetreff As String, sText As String,
                                            sASPNummer As String, sALTATECNummer As String, sASPName As String, sProjektNr As String)
        WiedervorlageVariablen.Insert_Update = "Insert"
        WiedervorlageVariablen.IDNummer = ""
        WiedervorlageVariablen.sErinnernAm = If(sErinnernAm, "")
        WiedervorlageVariablen.sFaelligAm = If(sFaelligAm, "")
        WiedervorlageVariablen.sErinnernUm = If(sErinnernUm, "")
        WiedervorlageVariablen.sBetreff = If(sBetreff, "")
        WiedervorlageVariablen.sBemerkung = If(sText, "")
        WiedervorlageVariablen.sASPNummer = If(sASPNummer, "")
        WiedervorlageVariablen.sALTATECNummer = If(sALTATECNummer, "")
        WiedervorlageVariablen.sASPName = If(sASPName, "")
        WiedervorlageVariablen.sFirmenbezeichnung = ""
        WiedervorlageVariablen.sProjektNr = If(sProjektNr, "")
        WiedervorlageVariablen.sProjektbeschreibung = ""
        WiedervorlageVariablen.sVonMA = Username
        WiedervorlageVariablen.sAnMA = Username
        Dim w As New WiedervorlagenErstellFenster
        w.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the mail window (EmailSenden.exe) with a prepared mail. The values are handed over in
    ''' the SendEmail_* settings the mail window reads (sMailtext5, the HTML text 061 passes, as SendEmail_Mailtext5;
    ''' sCcZusatz joins the copy receivers). bWarten waits until the mail window is closed.
    ''' </summary>
    Public Shared Sub EmailVersenden(ByVal sALTATECNummer As Object, ByVal sASPNummer As Object, ByVal sProjektnummer As String, ByVal sASPName As String,
                                     ByVal sTo As String, ByVal sCc As String, ByVal sBcc As String, ByVal sBetreff As String,
                                     Optional ByVal sEMailArt As String = "", Optional ByVal sUhrzeit As String = "", Optional ByVal sKontoname As String = "",
                                     Optional ByVal sMailtext As String = "", Optional ByVal sAnhang As String = "",
                                     Optional ByVal bToGesperrt As Boolean = False, Optional ByVal bCcGesperrt As Boolean = False, Optional ByVal bBccGesperrt As Boolean = False,
                                     Optional ByVal bBetreffGesperrt As Boolean = False, Optional ByVal bMailtextGesperrt As Boolean = False, Optional ByVal bGleichSenden As Boolean = False,
                                     Optional ByVal bEntwurf As Boolean = False, Optional ByVal b21 As Boolean = False, Optional ByVal b22 As Boolean = False,
                                     Optional ByVal sKorrnummer As Object = "0", Optional ByVal sSicherheitsstufe As Object = "", Optional ByVal sProfilname As String = "",
                                     Optional ByVal b26 As Boolean = False, Optional ByVal sMailtext5 As String = "", Optional ByVal sCcZusatz As String = "",
                                     Optional ByVal bHTML As Boolean = False, Optional ByVal bAusMailcenter As Boolean = False, Optional ByVal b31 As Boolean = False,
                                     Optional ByVal bWarten As Boolean = False)
        Dim jn = Function(b As Boolean) If(b, "1", "0")
        WriteReg("SendEmail_ALTATECNummer", CStr(sALTATECNummer))
        WriteReg("SendEmail_ASPNummer", CStr(sASPNummer))
        WriteReg("SendEmail_Projektnummer", If(sProjektnummer, ""))
        WriteReg("SendEmail_ASPName", If(sASPName, ""))
        WriteReg("SendEmail_To", If(sTo, ""))
        WriteReg("SendEmail_Cc", String.Join(";", {sCc, sCcZusatz}.Where(Function(s) Not String.IsNullOrEmpty(s))))
        WriteReg("SendEmail_Bcc", If(sBcc, ""))
        WriteReg("SendEmail_Betreff", If(sBetreff, ""))
        WriteReg("SendEmail_EMailArt", If(sEMailArt, ""))
        WriteReg("SendEmail_Uhrzeit", If(sUhrzeit, ""))
        WriteReg("SendEmail_Kontoname", If(sKontoname, ""))
        WriteReg("SendEmail_Mailtext", If(sMailtext, ""))
        WriteReg("SendEmail_Mailtext5", If(sMailtext5, ""))
        WriteReg("SendEmail_Anhang", If(sAnhang, ""))
        WriteReg("SendEmail_ToEnabledFalse", jn(bToGesperrt))
        WriteReg("SendEmail_CcEnabledFalse", jn(bCcGesperrt))
        WriteReg("SendEmail_BccEnabledFalse", jn(bBccGesperrt))
        WriteReg("SendEmail_BetreffEnabledFalse", jn(bBetreffGesperrt))
        WriteReg("SendEmail_MailtextEnabledFalse", jn(bMailtextGesperrt))
        WriteReg("SendEmail_GleichSenden", jn(bGleichSenden))
        WriteReg("SendEmail_EntwurfJN", jn(bEntwurf))
        WriteReg("SendEmail_Korrnummer", CStr(If(sKorrnummer, "0")))
        WriteReg("SendEmail_Sicherheitsstufe", CStr(If(sSicherheitsstufe, "")))
        WriteReg("SendEmail_Profilname", If(sProfilname, ""))
        Shell3("EmailSenden.exe", "", "", "", bWarten, ProcessWindowStyle.Normal, True)
    End Sub

#End Region

#Region "Further look-ups"

    ''' <summary>The user's signature (s_user.Unterschrift of the user logged on).</summary>
    Public Shared Function getUnterschrift(ByVal sALTATECNummer As Object) As String
        Return gUserUnterschriftD
    End Function

    ''' <summary>Salutation line stored at the contact (ansprechpartner.Anrede_Brief), "" when none.</summary>
    Public Shared Function getASPAnrede_Anrede(ByVal lASPNummer As Object) As String
        If Not IsNumeric(lASPNummer) Then Return ""
        Return WertP("SELECT Anrede_Brief FROM ansprechpartner WHERE `Zähler`=@p0;", "", CLng(lASPNummer))
    End Function

    ''' <summary>The user whose badge (s_user.BarCode or BarCode2) is sRFID, "" when none.</summary>
    Public Shared Function getAnwenderFromRFID(ByVal sRFID As String) As String
        sRFID = If(sRFID, "").Trim
        If sRFID = "" Then Return ""
        Return WertP("SELECT Username FROM s_user WHERE BarCode=@p0 OR BarCode2=@p0 LIMIT 1;", "", sRFID)
    End Function

    ''' <summary>Address and contact of a ticket (ticket.Nummer); "999999999" when none, sASPNummer "0" without a contact.</summary>
    Public Shared Function getALTATECNummerFromTicket(ByVal sTicketNummer As String, ByRef sASPNummer As String) As String
        sASPNummer = "0"
        Dim r = ErsteZeile("SELECT ALTATECNummer, ASPNummer FROM ticket WHERE Nummer=@p0;", sTicketNummer)
        If r Is Nothing Then Return CStr(KEINE_ADRESSE)
        If NullConverterZahl3(r("ASPNummer")) > 0 Then sASPNummer = CStr(CLng(NullConverterZahl3(r("ASPNummer"))))
        Return CStr(CLng(NullConverterZahl3(r("ALTATECNummer"))))
    End Function

    ''' <summary>Address whose remote-support entry (fernwartung.IPAdresse) is the TeamViewer ID; "999999999" when none. sASPNummer is "0" (no contact).</summary>
    Public Shared Function getALTATECNummerFromTeamViewer(ByVal sTeamViewerID As String, ByRef sASPNummer As String) As String
        Dim sID As String = If(sTeamViewerID, "").Replace(" ", "")
        sASPNummer = "0"
        If sID = "" Then Return CStr(KEINE_ADRESSE)
        Dim s = WertP("SELECT ALTATECNummer FROM fernwartung WHERE REPLACE(IPAdresse,' ','')=@p0 LIMIT 1;", "", sID)
        Return If(s = "", CStr(KEINE_ADRESSE), s)
    End Function

    ''' <summary>
    ''' Finds the address of the e-mail address (into gALTATECNummer and gASPNummer); False when
    ''' there is none, so the caller lets the user pick one.
    ''' </summary>
    Public Shared Function AddALTATECZaehlerNummer(ByVal sEmail As String) As Boolean
        Dim lASP As Object = 0
        Dim lNr = getALTATECNummerFromEmailFax(sEmail, lASP, Nothing, "E", True)
        If lNr = KEINE_ADRESSE Then Return False
        gALTATECNummer = CStr(lNr)
        gASPNummer = CStr(lASP)
        Return True
    End Function

    Public Shared Function UserExists(ByVal sUser As String, Optional ByRef sInfo As String = "") As Boolean
        Dim sErr As String = ""
        Dim dt = TabelleP("SELECT Nummer FROM s_user WHERE Username=@p0 LIMIT 1;", "", sErr, sUser)
        sInfo = sErr
        Return sErr = "" AndAlso dt.Rows.Count > 0
    End Function

    ''' <summary>
    ''' True when sUser's mailbox is locked for the user logged on: sUser has a higher security
    ''' level (s_user.SicherheitsStufe) than the user logged on.
    ''' </summary>
    Public Shared Function CheckMailboxGesperrt(ByVal sUser As String) As Boolean
        If String.Equals(sUser, Username, StringComparison.OrdinalIgnoreCase) Then Return False
        Return Val(getSicherheitsstufe(sUser)) > Val(getSicherheitsstufe(Username))
    End Function

    ''' <summary>Fills the combo box with the active users.</summary>
    Public Shared Sub UserComboLaden(ByVal Combo As Object)
        ComboFuellen("SELECT Username AS ComboFeld FROM s_user WHERE AnwenderInaktiv = 0 ORDER BY Username;", Combo, False)
    End Sub

    ''' <summary>Security level of a correspondence row (korrespondenz.SicherheitsStufe).</summary>
    Public Shared Function GetSicherheitsstufeKorr(ByVal lKorrNummer As Object) As Integer
        If Not IsNumeric(lKorrNummer) Then Return 0
        Return CInt(Val(WertP("SELECT SicherheitsStufe FROM korrespondenz WHERE Nummer=@p0;", "", CLng(lKorrNummer))))
    End Function

    ''' <summary>Column Recht&lt;id&gt; of the user logged on; no row gives False.</summary>
    Public Shared Function GetRight(ByVal id As Integer) As Boolean
        Return DBNullConverterBoolean(WertP("SELECT Recht" & id & " FROM s_user WHERE Username=@p0;", "", Username))
    End Function

    ''' <summary>Stores a public holiday of the user as a time-recording entry (altatecSET_ZE).</summary>
    Public Shared Function altatecSET_ZeiterfassungFeiertage(ByVal sName As String, ByVal dDatum As Date, ByVal sAnwender As String) As String
        Dim ze As New altatecSET_ZE With {.sAnwender = sAnwender, .dDatum = dDatum.Date, .sBetreff = sName, .sKommen = "00:00", .sGehen = "00:00"}
        Return ze.RunSaveZE()
    End Function

    Public Shared Function GetInstalledPrinters() As List(Of String)
        Dim l As New List(Of String)
        For Each s As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            l.Add(s)
        Next
        Return l
    End Function

    Public Declare Function GetForegroundWindow Lib "user32" () As Integer

#End Region

#Region "Auto texts"

    ''' <summary>The whole text after Autotext replaced a code.</summary>
    Public Shared RückgabeWert As String = ""
    ''' <summary>The caret position after the inserted text.</summary>
    Public Shared CursorPos As Integer = 0

    ''' <summary>
    ''' Replaces an auto-text code ("##kurz ") in the text by its text (wordautotexte, see
    ''' AutoTextBehavior). Returns the inserted text ("" when nothing was replaced); the new text
    ''' is in RückgabeWert, the caret position in CursorPos, the inserted text's length in AutotextLaenge.
    ''' </summary>
    Public Shared Function Autotext(ByVal sText As String, Optional ByRef sTextBoxName As String = "", Optional ByRef sZusatz As String = "") As String
        Dim sCode As String = ""
        Dim sAuto As String = AutoTextBehavior.GiveAutoText(If(sText, ""), sCode)
        If sAuto = "" Then Return ""
        RückgabeWert = sText.Replace(sCode, sAuto & sZusatz)
        CursorPos = RückgabeWert.IndexOf(sAuto) + sAuto.Length
        AutotextLaenge = sAuto.Length
        Return sAuto
    End Function

    Public Shared Function IsFavValueSet(ByVal s As Object) As Boolean
        Return IsValueSet(s)
    End Function

#End Region

#Region "Further program starts"

    ''' <summary>Opens the appointment planner (Terminplaner.net.exe) with a start key.</summary>
    Public Shared Sub TerminplanerOeffnen(Optional ByVal sAnwender As String = "", Optional ByVal sDatum As String = "", Optional ByVal s3 As String = "", Optional ByVal bImmerNeueInstanz As Boolean = False)
        OpenSubModule("Terminplaner", "Terminplaner.net", Trim(GetStartKey(False) & " " & sAnwender & " " & sDatum), "", True, True, "", True, bImmerNeueInstanz)
    End Sub

    Public Shared Sub StartDrariRex()
        OpenSubModule("DrariRex", "DrariRex", GetStartKey(False), "", False, True, "", True, False)
    End Sub

    ''' <summary>Shows the notes (sArt, e.g. "Hinweise") of an order or address in the altatec main program.</summary>
    Public Shared Sub AuftragsNotizen(ByVal sNummer As Object, ByVal sArt As String)
        Shell3("DDE.exe", "AuftragsNotizen" & CStr(sNummer) & "|" & sArt, "", "", False, ProcessWindowStyle.Normal, True)
    End Sub

#End Region

#Region "Pictures"

    ''' <summary>
    ''' Loads the pictures of addresses, contacts and users from grafiken into the local image
    ''' folder (GrafikenDownloader, bUeberschreiben replaces existing files). onFertig gets the end,
    ''' onFortschritt (with bMitFortschritt) the progress; both arrive on the worker thread.
    ''' </summary>
    Public Shared Sub BilderLaden(ByVal bUeberschreiben As Boolean, Optional ByVal onFertig As Action(Of GrafikenDownloaderEventArgs) = Nothing,
                                  Optional ByVal bMitFortschritt As Boolean = False, Optional ByVal onFortschritt As Action(Of GrafikenDownloaderEventArgs) = Nothing)
        Dim dl As New GrafikenDownloader(bUeberschreiben)
        If onFertig IsNot Nothing Then AddHandler dl.HasFinished, onFertig
        If bMitFortschritt AndAlso onFortschritt IsNot Nothing Then AddHandler dl.GiveProgess, onFortschritt
        dl.Start()
    End Sub

#End Region

#Region "Checks and conversions"

    ''' <summary>True when an address with this ALTATECNummer exists.</summary>
    Public Shared Function ALTATECNummerCheck(ByVal sALTATECNummer As String) As Boolean
        If Not IsNumeric(sALTATECNummer) Then Return False
        Return ExistsP("SELECT ALTATECNummer FROM adressen WHERE ALTATECNummer=@p0 LIMIT 1;", CLng(sALTATECNummer))
    End Function

    ''' <summary>Number (projektgruppen.Nummer) of the project with the project number sProjektnummer, "0" when none.</summary>
    Public Shared Function getIDNummer(ByVal sProjektnummer As String) As String
        Dim s = WertP("SELECT Nummer FROM projektgruppen WHERE Projektnummer=@p0 LIMIT 1;", "", sProjektnummer)
        Return If(s = "", "0", s)
    End Function

    ''' <summary>Text that was UTF-8 but read as ANSI (Windows-1252) back as the text it was.</summary>
    Public Shared Function Ansi2UTF8(ByVal sText As String) As String
        If sText Is Nothing Then Return ""
        Return Text.Encoding.UTF8.GetString(Text.Encoding.GetEncoding(1252).GetBytes(sText))
    End Function

#End Region

End Class
