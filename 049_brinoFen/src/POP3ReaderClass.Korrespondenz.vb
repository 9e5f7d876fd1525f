Option Compare Text

Imports System.IO
Imports System.Text
Imports Limilabs.Mail
Imports IKVM.Internal
Imports Telerik.Windows.Controls
Imports Limilabs.Mail.MIME

Partial Public Class POP3ReaderClass


    Public Shared Sub EmailInKorrSpeichern(ByVal email As Limilabs.Mail.IMail, ByVal BStufe As String, ByVal Anwendername As String, ByVal MessageUID As String, ByVal KorrId As String, sPop3User As String)

        Dim SQL As String = ""
        Dim ASPNummer As String = ""
        Dim Fehler As String = ""
        Dim Betreff As String = ""
        Dim BetreffHSC As String = ""
        Dim eText As String = ""
        Dim Fax_Nummer As String = ""
        Dim WAVVerzeichnis As String = ""
        Dim Attachments As String = ""
        Dim KZ As String = "EE"
        Dim Ordner As String = ""
        Dim Zielordner As String = ""
        Dim TargetUser As String = ""
        Dim is_faxbetreff As Boolean = False
        Dim step1 As String = "0010"

        Try
            Dim ALTATECNummer As Int64
            Dim ASPNr As Int64

            Dim zuordnung As New t_altatec_mail_movetofolder

            step1 = "0020"

            step1 = "0030"
            Try
                Betreff = ReplaceUNIXEncodedChars(email.Subject.Trim)
            Catch ex As Exception
            End Try

            If email.IsText = True Then
                eText = email.Text.Trim
            ElseIf email.IsHtml = True Then
                eText = email.GetTextFromHtml.Trim
            End If

            step1 = "0032"
            If eText Is Nothing OrElse eText.Trim() = "" Then
                eText = email.GetTextFromHtml.Trim
            End If

            step1 = "0034"
            If eText Is Nothing Then eText = ""

            Dim HTML As String = ""
            If email.IsText = True And email.IsHtml = False Then

                HTML = "<html>" & vbNewLine &
                       "<head>" & vbNewLine &
                       "<title>altatec.ComCenter Mail</title>" & vbNewLine &
                       "</head>" & vbNewLine &
                       "<body>" & vbNewLine &
                       eText.Trim().Replace(vbNewLine, "<BR>") & "</body>" & vbNewLine &
                       "</html>"
            Else
                Try
                    Try
                        If HTML.Trim = "" Then HTML = email.Html.Normalize.Trim
                    Catch ex As Exception
                        If HTML.Trim = "" Then HTML = email.Html.Trim
                    End Try
                Catch ex As Exception
                End Try

                Try
                    If HTML.Trim = "" Then HTML = email.GetBodyAsHtml
                Catch ex As Exception
                End Try

                Try
                    If HTML.Trim = "" Then HTML = eText
                Catch ex As Exception
                End Try
            End If


            step1 = "0040"
            If Betreff Is Nothing Then Betreff = "Kein Subject"
            If Betreff = "" Then Betreff = "Kein Subject"
            BetreffHSC = Betreff
            step1 = "0050"
            If BetreffHSC.Length > 60 Then
                BetreffHSC = BetreffHSC.Substring(0, 60) & "..."
            End If

            step1 = "0060"
            altatecClass.altatecWriteLine("  Subject: " + BetreffHSC, "grau", 0, True, KorrId, "", Anwendername, "EmailInKorrSpeichern", False, False, False, "", "", 0)

            step1 = "0070"
            If Betreff.ToUpper.Contains("BESTELLUNG BEI CALRAVAN") = True Then
                HTML = eText.Trim
            End If

            If sOnlinefax_Betreff_Faxeingang.Trim <> "" Then
                If InStr(1, Betreff.ToUpper, sOnlinefax_Betreff_Faxeingang.ToUpper, CompareMethod.Text) <> 0 Then
                    is_faxbetreff = True
                End If
            End If

            step1 = "0080"
            Dim _Fax_Nummer As String = ""
            If is_faxbetreff = False Then
                ALTATECNummer = altatecClass.getALTATECNummerFromEmailFax(JoinMailboxes(email.From, True), ASPNr, ASPNummer, "E", True)
                KZ = "EE"
            Else

                _Fax_Nummer = Replace(Betreff.ToUpper, sOnlinefax_Betreff_Faxeingang.ToUpper, "", 1, -1, CompareMethod.Text)

                Dim t As Integer = 0
                For t = 0 To _Fax_Nummer.Length - 1
                    If IsNumeric(_Fax_Nummer.Substring(t, 1)) = True Then
                        Exit For
                    End If
                Next
                _Fax_Nummer = Right(_Fax_Nummer, _Fax_Nummer.Length - t)
                For t = 1 To _Fax_Nummer.Length - 1
                    If IsNumeric(_Fax_Nummer.Substring(t, 1)) = False Then
                        Exit For
                    End If
                Next

                _Fax_Nummer = Left(_Fax_Nummer, t)

                _Fax_Nummer = altatecClass.CheckTelefonNummer(_Fax_Nummer, "DE")
                _Fax_Nummer = _Fax_Nummer.Trim

                Select Case _Fax_Nummer
                    Case "", "0"
                        ALTATECNummer = 999999999
                    Case Else
                        'Wenn die Fax_Nummer korrekt ist kann diese für die Feststellung der Emisnummer verwendet werden
                        _Fax_Nummer = altatecClass.CheckTelefonNummer(_Fax_Nummer, "DE")
                        ALTATECNummer = altatecClass.getALTATECNummerFromEmailFax(_Fax_Nummer, ASPNr, ASPNummer, "F", True)
                End Select

                'OnlineFax
                If gOnlinefax_Betreff_gleich_Faxnummer = True Then
                    Betreff = _Fax_Nummer
                End If
                KZ = sOnlinefax_KZ
            End If

            step1 = "0090"
            WAVVerzeichnis = ""
            Dim attachmentAnzahl As Int32 = 0
            If email.Attachments IsNot Nothing Then
                For Each item As MimeData In email.Attachments
                    If item.FileName IsNot Nothing Then
                        attachmentAnzahl += 1
                    End If
                Next
            End If
            If attachmentAnzahl > 0 Then

                Ordner = getEmailVerzeichnis(KorrId, "IN", Anwendername)

                WAVVerzeichnis = Ordner.Replace(altatecClass.gWAVPfad, "%%WAVPFAD%%")
                Try
                    step1 = "0100"

                    If email.Attachments IsNot Nothing Then

                        For Each item As MimeData In email.Attachments

                            If item.FileName <> Nothing Then

                                altatecClass.altatecWriteLine("   Attachment: " + item.FileName, "blau", 0, True, KorrId, "", Anwendername, "EmailInKorrSpeichern", False, False, False, "", "", 0)

                                If item.ContentId Is Nothing Then
                                    If item.FileName.ToString.Contains(".") Then
                                        Dim tp As String = Right(item.FileName.ToString, item.FileName.ToString.Length - InStrRev(item.FileName.ToString, ".")).ToLower
                                        Select Case tp
                                            Case "bmp", "png", "jpg", "jpeg", "tif", "gif", "tiff", "jpe"
                                                HTML = HTML.Replace("""" & item.FileName.ToString & """", WAVVerzeichnis & item.FileName.ToString)
                                                HTML = HTML.Replace(item.FileName.ToString, WAVVerzeichnis & item.FileName.ToString)
                                        End Select
                                    End If
                                Else
                                    HTML = HTML.Replace("""cid:" & item.ContentId.ToString & """", WAVVerzeichnis & item.FileName.ToString)

                                    HTML = HTML.Replace(item.ContentId.ToString, WAVVerzeichnis & item.FileName.ToString)

                                End If

                                Dim MailFileName As String = getMailFileName(Ordner, item.SafeFileName)
                                Attachments &= MailFileName & "|"

                                item.Save(Ordner & MailFileName)
                            End If
                        Next
                    End If


                Catch exp As Exception
                    getErr(exp)

                End Try

            End If

            attachmentAnzahl = 0
            For Each item As MimeData In email.Visuals
                attachmentAnzahl += 1
            Next
            If attachmentAnzahl > 0 Then
                If Ordner.Trim = "" Then
                    Ordner = getEmailVerzeichnis(KorrId, "IN", Anwendername)
                End If
                If WAVVerzeichnis.Trim = "" Then
                    WAVVerzeichnis = Ordner.Replace(altatecClass.gWAVPfad, "%%WAVPFAD%%")
                End If
                Try
                    step1 = "0101"

                    If email.Visuals IsNot Nothing Then

                        For Each item As MimeData In email.Visuals
                            If item.SafeFileName = Nothing Then
                                Exit For
                            Else
                                If InStr(Attachments, item.SafeFileName, CompareMethod.Text) = 0 Then
                                    altatecClass.altatecWriteLine("   Attachment: " + item.SafeFileName, "blau", 0, True, KorrId, "", Anwendername, "EmailInKorrSpeichern", False, False, False, "", "", 0)
                                End If
                                If item.ContentId Is Nothing Then
                                    HTML = HTML.Replace("""" & item.SafeFileName.ToString & """", WAVVerzeichnis & item.SafeFileName.ToString)
                                    HTML = HTML.Replace(item.SafeFileName.ToString, WAVVerzeichnis & item.SafeFileName.ToString)
                                Else
                                    HTML = HTML.Replace("""" & item.ContentId.ToString & """", WAVVerzeichnis & item.SafeFileName.ToString)
                                    HTML = HTML.Replace(item.ContentId.ToString, WAVVerzeichnis & item.SafeFileName.ToString)
                                End If

                                If InStr(Attachments, item.SafeFileName, CompareMethod.Text) = 0 Then
                                    Attachments &= item.SafeFileName & "|"
                                End If
                                item.Save(Ordner & System.IO.Path.GetFileName(item.SafeFileName))
                            End If
                        Next

                    End If
                Catch exp As Exception
                    getErr(exp)
                End Try
            End If

            step1 = "0102"
            Try
                HTML = HTML.Replace("cid:", "")
            Catch ex As Exception

            End Try
            Try
                HTML = HTML.Replace("CID:", "")
            Catch ex As Exception

            End Try
            Try
                HTML = HTML.Replace("Cid:", "")
            Catch ex As Exception

            End Try

            step1 = "0103"
            If WAVVerzeichnis.Trim <> "" Then
                Try
                    HTML = HTML.Replace(WAVVerzeichnis & WAVVerzeichnis, WAVVerzeichnis)
                Catch ex As Exception

                End Try
                Try
                    HTML = HTML.Replace(WAVVerzeichnis & WAVVerzeichnis, WAVVerzeichnis)
                Catch ex As Exception

                End Try
                Try
                    HTML = HTML.Replace(WAVVerzeichnis & WAVVerzeichnis, WAVVerzeichnis)
                Catch ex As Exception

                End Try
            End If

            step1 = "0110"
            Try
                Dim text As String = CType(email.Document.Root, MimeCalendar).Text
                Dim name As String = System.IO.Path.GetFileName((CType(email.Document.Root, MimeCalendar)).SafeFileName)
                If name.Trim <> "" Then
                    If Ordner.Trim = "" Then
                        Ordner = getEmailVerzeichnis(KorrId, "IN", Anwendername)
                        WAVVerzeichnis = Ordner.Replace(altatecClass.gWAVPfad, "%%WAVPFAD%%")
                    End If
                    Try
                        Dim path As String = Ordner & name 'Pfadname und Dateiname
                        Dim aFile As New FileStream(path, FileMode.Create)
                        Dim writer As New StreamWriter(aFile, System.Text.Encoding.Default)
                        writer.WriteLine(text)
                        writer.Close()
                        altatecClass.altatecWriteLine("   Attachment: " + name, "blau", 0, True, KorrId, "", Anwendername, "EmailInKorrSpeichern", False, False, False, "", "", 0)
                        Attachments &= name.Trim & "|"
                    Catch ex As Exception
                    End Try
                    If eText.Trim = "" Then
                        eText = "An dieser Email ist eine Kalenderdatei angehängt!"
                    End If
                    If email.Html.Trim = "" Then
                        HTML = "An dieser Email ist eine Kalenderdatei angehängt!"
                    End If
                End If
            Catch ex As Exception
            End Try


            step1 = "0115"
            If CheckMailWithRules(zuordnung, Betreff, JoinMailboxes(email.From, True), JoinAddresses(email.To, True), email.Text.Trim, email.Html.Trim, KorrId, Nothing, JoinAddresses(email.Cc, True), Anwendername, Attachments, Ordner) = True Then
                Zielordner = zuordnung.MailFolder
                TargetUser = zuordnung.TargetUser
            Else
                Zielordner = "Posteingang"
                TargetUser = Anwendername.Trim
            End If

            'Online Faxbestätigungskorrekturen
            step1 = "0120"
            If Trim(sOnlinefax_Absender) <> "" Then
                If InStr(1, UCase(JoinMailboxes(email.From, True)), UCase(sOnlinefax_Absender), CompareMethod.Text) <> 0 Then
                    Zielordner = "Posteingang"
                    TargetUser = Anwendername.Trim
                    KZ = "EE"

                    Dim Betreff_replaced As String = Betreff
                    If Betreff_replaced.Contains("Nummer") Then
                        Betreff_replaced = Betreff_replaced.Substring(0, InStr(Betreff_replaced, "Nummer", CompareMethod.Text))
                    End If

                    Betreff_replaced = NurZahlen(Betreff_replaced, False)

                    Dim Fax_Nummer1 As String = altatecClass.CheckTelefonNummer(Betreff_replaced, "DE").Trim
                    If Fax_Nummer1 <> "" And IsNumeric(Fax_Nummer1) Then
                        Fax_Nummer = Fax_Nummer1

                        ALTATECNummer = altatecClass.getALTATECNummerFromEmailFax(Fax_Nummer1, ASPNr, ASPNummer, "F", True)

                    Else
                        Fax_Nummer = "999999999"
                        ALTATECNummer = 999999999
                    End If
                End If
            End If

            'Faxausgang
            step1 = "0120"
            If Trim(sOnlinefax_Betreff_Sendebericht) <> "" Then
                If InStr(1, UCase(Betreff), UCase(sOnlinefax_Betreff_Sendebericht), CompareMethod.Text) <> 0 Then
                    Zielordner = "Faxausgang"
                    TargetUser = Anwendername.Trim
                    KZ = "OF"
                End If
            End If

            'SMS
            step1 = "0125"
            If InStr(1, UCase(eText), UCase("Ihre SMS ist an das Gateway übertragen worden"), CompareMethod.Text) <> 0 Then
                Zielordner = "SMS\SMS Log"

            End If

            step1 = "0126"
            Dim Empfangsdatum As String = ""
            Dim Sendedatum As String = ""
            If Betreff.ToUpper.Contains("BESTELLUNG BEI CALRAVAN") = True Then
                altatecSET_GRP.Instance.sBeschreibung = Betreff
                altatecSET_GRP.Instance.sHomepage = ""
                altatecSET_GRP.Instance.sHomepageDownload = HTML
                altatecSET_GRP.Instance.sGruppe = "BESTELLUNG BEI CALRAVAN"
                altatecSET_GRP.Instance.RunSaveGRP()

                Shell3("WordModul.exe", "BESTELLUNG_BEI_CALRAVAN", "", "", False, ProcessWindowStyle.Normal, False)
            End If

            'Online_Fax_Füllung
            step1 = "0144"
            If is_faxbetreff = True Then
                If _Fax_Nummer <> "" And IsNumeric(_Fax_Nummer) Then
                    Fax_Nummer = _Fax_Nummer
                Else
                    Fax_Nummer = "999999999"
                End If
                Zielordner = sOnlinefax_Ordner
                TargetUser = Anwendername.Trim
            End If

            'CheckMailDelivery
            step1 = "0145"
            If CheckMailDelivery(Betreff, eText, Empfangsdatum, Sendedatum) = True Then
                Zielordner = "Mail Delivery"
                ALTATECNummer = Sendedatum
                ASPNr = Empfangsdatum
                ASPNummer = getASPName(Empfangsdatum, Nothing, "")
            End If

            'Spam korrektur
            If InStr(Betreff, sSpamBetreffString, CompareMethod.Text) <> 0 Then
                Zielordner = "Spam"
            End If

            'Anpassung für Spezialkunden
            If gAnpassungsnummer = "HADI" Then
                If InStr(Betreff, "Ihre Bestellung ", CompareMethod.Text) <> 0 Then
                    getALTATECNummer_ASPNummer_ASPName_From_Auftrag(Betreff, ALTATECNummer, ASPNr, ASPNummer)
                End If
            End If

            step1 = "0160"
            Dim korrSchreiben(41) As String
            korrSchreiben(0) = "L" & Chr(7) & "Nummer" & Chr(7) & KorrId
            korrSchreiben(1) = "L" & Chr(7) & "AltatecNummer" & Chr(7) & ALTATECNummer
            korrSchreiben(2) = "L" & Chr(7) & "ASPNr" & Chr(7) & ASPNr
            If email.GetReadReceiptAddresses.Count > 0 Then
                korrSchreiben(3) = "L" & Chr(7) & "Ue49" & Chr(7) & "1"
            Else
                korrSchreiben(3) = "L" & Chr(7) & "Ue49" & Chr(7) & "0"
            End If

            korrSchreiben(4) = "L" & Chr(7) & "Ue50" & Chr(7) & "0"

            step1 = "0170"
            korrSchreiben(5) = "L" & Chr(7) & "SicherheitsStufe" & Chr(7) & NullZahlConverter2(BStufe)
            step1 = "0180"
            korrSchreiben(6) = "T" & Chr(7) & "Betreff" & Chr(7) & "_!_"

            step1 = "0185"
            korrSchreiben(7) = "T" & Chr(7) & "Anwender" & Chr(7) & TargetUser
            korrSchreiben(8) = "T" & Chr(7) & "KZ" & Chr(7) & KZ
            korrSchreiben(9) = "T" & Chr(7) & "ASP" & Chr(7) & ASPNummer
            korrSchreiben(10) = "T" & Chr(7) & "DruckArt" & Chr(7) & "E"

            korrSchreiben(11) = "T" & Chr(7) & "Anwender_Telefax" & Chr(7) & ""
            korrSchreiben(12) = "T" & Chr(7) & "WordPfad_TelefaxNummer" & Chr(7) & ""
            korrSchreiben(13) = "T" & Chr(7) & "Cc" & Chr(7) & Left(Fax_Nummer, 50)

            step1 = "0190"
            korrSchreiben(14) = "T" & Chr(7) & "eTo" & Chr(7) & clearEmail(JoinAddresses(email.To, True))
            step1 = "0200"
            korrSchreiben(15) = "T" & Chr(7) & "eFrom" & Chr(7) & clearEmail(JoinMailboxes(email.From, True))
            step1 = "0210"
            korrSchreiben(16) = "T" & Chr(7) & "eCc" & Chr(7) & clearEmail(JoinAddresses(email.Cc, True))
            step1 = "0220"
            korrSchreiben(17) = "T" & Chr(7) & "eBCc" & Chr(7) & clearEmail(JoinAddresses(email.Bcc, True))

            step1 = "0230"
            korrSchreiben(18) = "T" & Chr(7) & "Status" & Chr(7) & "Empfangen"

            step1 = "0232"
            If email.ReturnPath = Nothing Then
                korrSchreiben(19) = "T" & Chr(7) & "eReturnPath" & Chr(7) & ""
            Else
                korrSchreiben(19) = "T" & Chr(7) & "eReturnPath" & Chr(7) & email.ReturnPath
            End If
            step1 = "0234"
            korrSchreiben(20) = "T" & Chr(7) & "eReplyTo" & Chr(7) & JoinAddresses(email.ReplyTo, True)

            step1 = "0236"
            korrSchreiben(21) = "T" & Chr(7) & "SMTP_USER" & Chr(7) & ""
            step1 = "0240"
            korrSchreiben(22) = "T" & Chr(7) & "SMTP_PWD" & Chr(7) & ""
            korrSchreiben(23) = "T" & Chr(7) & "SMTP_SERVER" & Chr(7) & ""
            korrSchreiben(24) = "T" & Chr(7) & "SMTP_EMAIL" & Chr(7) & ""
            korrSchreiben(25) = "T" & Chr(7) & "SMTP_EMAILANTWORT" & Chr(7) & ""

            korrSchreiben(26) = "T" & Chr(7) & "ePfad" & Chr(7) & Zielordner
            korrSchreiben(27) = "T" & Chr(7) & "Profilname" & Chr(7) & ""

            korrSchreiben(28) = "T" & Chr(7) & "Computer" & Chr(7) & Computer
            Dim prio As GenericPriority = email.GetGenericPriority()
            korrSchreiben(29) = "T" & Chr(7) & "Importance" & Chr(7) & "Normal"
            If prio = GenericPriority.High Then korrSchreiben(29) = "T" & Chr(7) & "Importance" & Chr(7) & "High"
            If prio = GenericPriority.Low Then korrSchreiben(29) = "T" & Chr(7) & "Importance" & Chr(7) & "Low"

            korrSchreiben(30) = "M" & Chr(7) & "AttachmentFiles" & Chr(7) & Attachments
            korrSchreiben(31) = "M" & Chr(7) & "AttachDir" & Chr(7) & Ordner

            korrSchreiben(32) = "J" & Chr(7) & "UnGelesenJN" & Chr(7) & "-1"
            korrSchreiben(33) = "J" & Chr(7) & "GeantwortetJN" & Chr(7) & "0"
            korrSchreiben(34) = "J" & Chr(7) & "WeitergeleitetJN" & Chr(7) & "0"


            If Attachments.Trim = "" Then
                korrSchreiben(35) = "J" & Chr(7) & "attachmentjn" & Chr(7) & "0"
            Else
                korrSchreiben(35) = "J" & Chr(7) & "attachmentjn" & Chr(7) & "-1"
            End If

            korrSchreiben(36) = "J" & Chr(7) & "EMAIL_HTML_JN" & Chr(7) & "-1"
            korrSchreiben(37) = "J" & Chr(7) & "HohePrio" & Chr(7) & "0"

            If IsDate(email.Date) = True Then
                korrSchreiben(38) = "DZ" & Chr(7) & "Uhrzeit" & Chr(7) & email.Date
            Else
                korrSchreiben(38) = "DZ" & Chr(7) & "Uhrzeit" & Chr(7) & CStr(Date.Now)
            End If

            If MSGID_Pop3UserJN = True Then
                korrSchreiben(39) = "T" & Chr(7) & "MSGID" & Chr(7) & MessageUID & "|" & sPop3User
            Else
                korrSchreiben(39) = "T" & Chr(7) & "MSGID" & Chr(7) & MessageUID
            End If

            korrSchreiben(40) = "T" & Chr(7) & "SpamPrio" & Chr(7) & "0"
            korrSchreiben(41) = "T" & Chr(7) & "Anwender_Zeichen" & Chr(7) & "-1"

            step1 = "0250"
            Fehler = altatecClass.SQLExecute(MakeInsertString("Korrespondenz", korrSchreiben), "", False)

            If Fehler.Trim <> "" Then
                altatecClass.altatecWriteLine("EmailInKorrSpeichern (Save Email in DB 1) | MessageUID: " & MessageUID & " " & Fehler & " Zeile: " & step1, "drot", 15000, True, 0, "", Anwendername, "EmailInKorrSpeichern", False, True, False, "", "", 0)
                Exit Sub
            End If


            step1 = "0270"
            Fehler = ""
            Dim eTextUp(1) As String
            eTextUp(0) = "M" & Chr(7) & "eText" & Chr(7) & eText
            eTextUp(1) = "T" & Chr(7) & "Profilname" & Chr(7) & ""
            Fehler = altatecClass.SQLExecute(MakeUpdateString("Korrespondenz", eTextUp, "Nummer", KorrId), "", False)
            If Fehler.Trim <> "" Then
                altatecClass.altatecWriteLine("EmailInKorrSpeichern (Save Email in DB 2) | MessageUID: " & MessageUID & " " & Fehler & " Zeile: " & step1, "drot", 15000, True, 0, "", Anwendername, "EmailInKorrSpeichern", False, True, False, "", "", 0)
            End If


            step1 = "0280"
            Fehler = ""
            Dim BemerkungUp(1) As String
            BemerkungUp(0) = "M" & Chr(7) & "Bemerkungen" & Chr(7) & eText
            BemerkungUp(1) = "T" & Chr(7) & "Profilname" & Chr(7) & ""
            Fehler = altatecClass.SQLExecute(MakeUpdateString("Korrespondenz", BemerkungUp, "Nummer", KorrId), "", False)
            If Fehler.Trim <> "" Then
                altatecClass.altatecWriteLine("EmailInKorrSpeichern (Save Email in DB 3) | MessageUID: " & MessageUID & " " & Fehler & " Zeile: " & step1, "drot", 15000, True, 0, "", Anwendername, "EmailInKorrSpeichern", False, True, False, "", "", 0)
            End If

            step1 = "0290"
            Fehler = ""
            Dim eHTMLTextUp(1) As String
            eHTMLTextUp(0) = "M" & Chr(7) & "eHTMLText" & Chr(7) & HTML
            eHTMLTextUp(1) = "T" & Chr(7) & "Profilname" & Chr(7) & ""
            Fehler = altatecClass.SQLExecute(MakeUpdateString("Korrespondenz", eHTMLTextUp, "Nummer", KorrId), "", False)
            If Fehler.Trim <> "" Then
                altatecClass.altatecWriteLine("EmailInKorrSpeichern (Save Email in DB 4) | MessageUID: " & MessageUID & " " & Fehler & " Zeile: " & step1, "drot", 15000, True, 0, "", Anwendername, "EmailInKorrSpeichern", False, True, False, "", "", 0)

            End If

            If altatecClass.getWertFromDBFeld(("Select eHTMLText From Korrespondenz Where Nummer=" + KorrId + ";")) <> HTML Then
                Dim utf8 As Encoding = Encoding.Unicode
                Dim ascii As Encoding = Encoding.ASCII

                Dim byteSource As Byte() = utf8.GetBytes(HTML)
                Dim byteConverted As Byte() = Encoding.Convert(utf8, ascii, byteSource)

                Dim aEncods(ascii.GetCharCount(byteConverted, 0, byteConverted.Length) - 1) As Char
                ascii.GetChars(byteConverted, 0, byteConverted.Length, aEncods, 0)
                Dim result As [String] = New [String](aEncods)

                step1 = "0290"
                Fehler = ""
                eHTMLTextUp(0) = "M" & Chr(7) & "eHTMLText" & Chr(7) & result
                eHTMLTextUp(1) = "T" & Chr(7) & "Profilname" & Chr(7) & ""
                Fehler = altatecClass.SQLExecute(MakeUpdateString("Korrespondenz", eHTMLTextUp, "Nummer", KorrId), "", False)
                If Fehler.Trim <> "" Then
                    altatecClass.altatecWriteLine("EmailInKorrSpeichern (Save Email in DB 4) | MessageUID: " & MessageUID & " " & Fehler & " Zeile: " & step1, "drot", 15000, True, 0, "", Anwendername, "EmailInKorrSpeichern", False, True, False, "", "", 0)
                End If

            End If
            step1 = "0292"
            SQL = "DELETE From zzz_changes " & _
                  "WHERE TabellenID=" & KorrId & " AND TabellenName='korrespondenz' AND Art='U';"

            Fehler = altatecClass.SQLExecute(SQL, "", False)

            step1 = "0295"
            Fehler = ""
            Dim BetreffUp(1) As String
            BetreffUp(0) = "M" & Chr(7) & "Betreff" & Chr(7) & Betreff
            BetreffUp(1) = "T" & Chr(7) & "Profilname" & Chr(7) & ""
            Fehler = altatecClass.SQLExecute(MakeUpdateString("Korrespondenz", BetreffUp, "Nummer", KorrId), "", False)
            If Fehler.Trim <> "" Then
                altatecClass.altatecWriteLine("EmailInKorrSpeichern (Save Email in DB 5) | MessageUID: " & MessageUID & " " & Fehler & " Zeile: " & step1, "drot", 15000, True, 0, "", Anwendername, "EmailInKorrSpeichern", False, True, False, "", "", 0)
            End If


            step1 = "0300"
            KorrAttachments(KorrId, Attachments, Ordner, email.Html.Trim)

            step1 = "0312"
            If Zielordner <> "Spam" Then
                SetNeueEmail(1, TargetUser)
            End If

            step1 = "0320"
            SQL = "INSERT INTO `import` (`Nummer`, `Eintrag`, `Betreff`, `ALTATECNummer`, `Anwender`, `WAS`, `Computer`) VALUES "


            If MSGID_Pop3UserJN = True Then
                SQL = SQL & "(" & CStr(getZählerID("import", "")) & ", " &
                "'" & Replace(MessageUID, "'", "''") & "|" & Replace(sPop3User, "'", "''") & "', " &
                "'" & "', " &
                "'" & ALTATECNummer & "', " &
                "'" & Replace(Anwendername, "'", "''") & "', " &
                "'" & "E" & "', " &
                "'" & Computer & "');"
            Else
                SQL = SQL & "(" & CStr(getZählerID("import", "")) & ", " &
                "'" & Replace(MessageUID, "'", "''") & "|" & Replace(Anwendername, "'", "''") & "', " &
                "'" & "', " &
                "'" & ALTATECNummer & "', " &
                "'" & Replace(Anwendername, "'", "''") & "', " &
                "'" & "E" & "', " &
                "'" & Computer & "');"
            End If


            Fehler = altatecClass.SQLExecute(SQL, "", False)
            If Fehler.Trim <> "" Then
                altatecClass.altatecWriteLine("EmailInKorrSpeichern (INSERT INTO Import) | MessageUID: " & MessageUID & " " & Fehler & " Zeile: " & step1, "drot", 15000, True, 0, "", Anwendername, "EmailInKorrSpeichern", False, True, False, "", "", 0)
            End If


            step1 = "0340"
            EmailAntworten(ALTATECNummer, Betreff, JoinAddresses(email.To, True), JoinMailboxes(email.From, True), KorrId, eText, sPop3User, TargetUser, HTML)

            step1 = "0350"

        Catch ex As Exception
            altatecClass.altatecWriteLine("EmailInKorrSpeichern |  Zeile: " & step1 + vbNewLine + altatecClass.getErr(ex), "drot", 15000, True, 0, "", Anwendername, "EmailInKorrSpeichern", False, True, False, "", "", 0)
        End Try
    End Sub

End Class
