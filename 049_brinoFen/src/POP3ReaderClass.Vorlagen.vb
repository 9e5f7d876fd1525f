' Holds the value structures for mail rules, account actions, absence replies and folder moves,
' plus three independent shared helpers. Zwischenupdate_Angefordert reads labelled lines from a
' request mail, fills the shared altatecSET_Ticket.Instance field by field and saves it only at
' the end. GetEmail builds one HTML mail of a numbered series and fills in the recipient's name
' and salutation. getMailFileName searches a folder for a file name that is not yet taken. Option
' Compare Text makes this file's = and <> string comparisons case-insensitive, so Right(sText, 1)
' = vbLf and the Trim(...) <> "" test follow that mode.
Option Compare Text

Imports Telerik.Windows.Controls
Imports brinoFen.altatecClass
Imports IKVM.Internal
Imports System.Net.Http
Imports System.Security.Cryptography
Imports Newtonsoft.Json

Partial Public Class POP3ReaderClass
    ''' <summary>
    ''' A plain value type: Dim inside a Structure declares public fields, and in a default instance
    ''' the String fields are Nothing rather than empty.
    ''' </summary>
    Public Structure t_altatec_mail_rules
        Dim MailFolder As String
        Dim CheckOption1 As Integer
        Dim CheckOption2 As Integer
        Dim CheckString As String
        Dim PrintMail As Boolean
        Dim SaveText As Boolean
        Dim ForwardMail As String
        Dim TargetUser As String
        Dim StartProgramm As String
    End Structure

    ''' <summary>
    ''' Four independent flags, all False in a default instance.
    ''' </summary>
    Public Structure t_altatec_mail_account_actions
        Dim AbsenceShort As Boolean
        Dim AbsenceLong As Boolean
        Dim ForwardMail As Boolean
        Dim KnownAddressesOnly As Boolean
    End Structure

    ''' <summary>
    ''' Nests the action flags and two absence-info blocks by value, so assigning an account copies
    ''' them too, and changing the copy leaves the original untouched.
    ''' </summary>
    Public Structure t_altatec_mail_account
        Dim Actions As t_altatec_mail_account_actions
        Dim AbsenceInfo1 As t_altatec_mail_account_absence_infos
        Dim AbsenceInfo2 As t_altatec_mail_account_absence_infos
        Dim DeleteMail As Boolean
        Dim DeleteAfter As Long
        Dim Active As Boolean
        Dim MachineReceiver As String
        Dim MachineSender As String
        Dim MailDir As String
        Dim NoRules As Boolean
    End Structure

    ''' <summary>
    ''' Holds the subject and message of one absence reply; ForwardAddress is paired with the
    ''' Forward flag.
    ''' </summary>
    Public Structure t_altatec_mail_account_absence_infos
        Dim Subject As String
        Dim Message As String
        Dim Forward As Boolean
        Dim ForwardAddress As String
    End Structure

    Public Structure t_altatec_mail_movetofolder
        Dim MailFolder As String
        Dim TargetUser As String
    End Structure

    ''' <summary>
    ''' Parses the labelled lines of an interim-update request mail, fills altatecSET_Ticket.Instance
    ''' and returns the result of RunSaveTicket. The parsed asp_id is also passed back through
    ''' sASPNummer. Without an asp_id line, the caller's value is kept and used for the ticket.
    ''' </summary>
    Public Shared Function Zwischenupdate_Angefordert(sEMailDeliveryBetreff As String,
                                                   sEmailText As String,
                                                   ByRef sASPNummer As String,
                                                   sUser As String, sKorrID As String, ssAnwender As String) As String
        Dim strAllLines() As String = Nothing
        ' Every parsed field starts empty, so a label missing from the mail leaves an empty value
        ' in both the ticket and the internal note.
        Dim sALTATECNummer As String = ""
        Dim sTicketNummer As String = ""
        Dim sAnsprechpartner As String = ""
        Dim sUpdateVersion As String = ""
        ' Set when the remark label is first seen and never reset, so the remark runs to the end
        ' of the text.
        Dim bMerken As Boolean = False
        Dim Line() As String
        Dim i As Integer
        Dim sLine As String = ""
        Dim sBemerkung As String = ""
        Try
            ' CrLf and bare LF both separate lines.
            Dim sText As String = Replace(sEmailText, vbCrLf, vbLf)
            ' Only LF splits lines here, so a lone CR stays inside its line and can end up in a
            ' parsed value unless Trim removes it.
            strAllLines = Split(sText, vbLf)
            ' When the text ends with a line break, the empty remainder after it is not examined.
            For i = 0 To UBound(strAllLines) - If(Right(sText, 1) = vbLf, 1, 0)
                sLine = strAllLines(i)
                ' Each label test runs on every line and matches anywhere in it, ignoring case. A
                ' later matching line overwrites an earlier value. Line(1) is only the text
                ' between the first and second ": ", so "Re: Altatec Nr.: 5" yields "Altatec Nr.",
                ' not "5".
                If InStr(sLine, "Altatec Nr.: ", vbTextCompare) <> 0 Then
                    Line = Split(sLine, ": ")
                    sALTATECNummer = Line(1).Trim

                End If
                ' Writes straight into the caller's ByRef variable, so the caller sees the parsed
                ' value even if a later line throws.
                If InStr(sLine, "asp_id: ", vbTextCompare) <> 0 Then
                    Line = Split(sLine, ": ")
                    sASPNummer = Line(1).Trim

                End If
                If InStr(sLine, "Ticket Nr.: ", vbTextCompare) <> 0 Then
                    Line = Split(sLine, ": ")
                    sTicketNummer = Line(1).Trim

                End If
                If InStr(sLine, "Ansprechpartner: ", vbTextCompare) <> 0 Then
                    Line = Split(sLine, ": ")
                    sAnsprechpartner = Line(1).Trim

                End If
                ' The case-insensitive search also matches inside longer labels: a line
                ' "Zwischenupdate: 7" contains "update: " and sets sUpdateVersion to "7".
                If InStr(sLine, "Update: ", vbTextCompare) <> 0 Then
                    Line = Split(sLine, ": ")
                    sUpdateVersion = Line(1).Trim

                End If
                ' Once collecting, each whole line is appended after a CrLf, so the remark is
                ' rejoined with CrLf whatever the mail used. The label tests above still run on
                ' these lines, so a remark line such as "Update: 3" also overwrites
                ' sUpdateVersion.
                If bMerken = True Then
                    sBemerkung = sBemerkung & vbCrLf & sLine
                Else
                    ' The first remark piece is only the text up to the next ": " on the label
                    ' line and is not trimmed. "Bemerkung: bitte: schnell" keeps just "bitte",
                    ' while later lines are kept whole.
                    If InStr(sLine, "Bemerkung: ", vbTextCompare) <> 0 Then
                        Line = Split(sLine, ": ")
                        sBemerkung = Line(1)
                        bMerken = True
                    End If
                End If

            Next
            ' This sits inside the Try, so it is skipped when an earlier step throws, and the
            ' contact name then goes into the ticket as parsed.
            sAnsprechpartner = ErsterBSgross(sAnsprechpartner)

        Catch ex As Exception
            ' The error is logged and swallowed. The ticket below is still filled and saved from
            ' whatever fields were parsed before the failure.
            altatecWriteLine("Zwischenupdate_Angefordert | 1!" & vbCrLf & getErr(ex), "drot", 5000, True, sKorrID, "", ssAnwender, "StartPOP3Reader", False, True, False, "", "", 0L)
        End Try


        Dim sAnschreibenALTATEC As String = ""

        ' The ticket is assembled on the shared altatecSET_Ticket.Instance and persisted only by
        ' the RunSaveTicket call at the end, so every assignment must come before that call.
        altatecSET_Ticket.Instance.sALTATECNummer = sALTATECNummer

        altatecSET_Ticket.Instance.sASPNummer = sASPNummer
        altatecSET_Ticket.Instance.sStatus = "Updateanforderung"


        altatecSET_Ticket.Instance.sBearbeiter = "Paul Muster"
        ' The version is the four-digit current year followed by ".XX.1".
        altatecSET_Ticket.Instance.sVersion = Year(Now) & ".XX.1"
        altatecSET_Ticket.Instance.bAbgeschlossen = False
        altatecSET_Ticket.Instance.sASP = sAnsprechpartner
        ' The user passed in is recorded as both creator and last editor.
        altatecSET_Ticket.Instance.sGeaendert_Von = sUser
        altatecSET_Ticket.Instance.sAngelegt_Von = sUser
        altatecSET_Ticket.Instance.sModul = "Zwischenupdate"

        ' The internal note gets one "Label: value" line per field, joined with CrLf. Its labels
        ' differ from the labels parsed above, and the remark inside it may itself span several
        ' lines.
        sAnschreibenALTATEC = "ALTATECNummer: " & sALTATECNummer & vbCrLf
        sAnschreibenALTATEC = sAnschreibenALTATEC & "ASPNummer: " & sASPNummer & vbCrLf
        sAnschreibenALTATEC = sAnschreibenALTATEC & "ASPName: " & sAnsprechpartner & vbCrLf
        sAnschreibenALTATEC = sAnschreibenALTATEC & "TicketNummer: " & sTicketNummer & vbCrLf
        sAnschreibenALTATEC = sAnschreibenALTATEC & "Bemerkung: " & sBemerkung & vbCrLf
        sAnschreibenALTATEC = sAnschreibenALTATEC & "Update: " & sUpdateVersion

        altatecSET_Ticket.Instance.sInterneBem = sAnschreibenALTATEC


        ' The buffer is cleared and reused for the message text shown on the ticket.
        sAnschreibenALTATEC = ""


        sAnschreibenALTATEC = sAnsprechpartner & " möchte den Link für das Zwischenupdate!"
        ' Worked example: a remark of only spaces trims to "", so the message holds just the
        ' request sentence without a remark block.
        If Trim(sBemerkung) <> "" Then

            sAnschreibenALTATEC = sAnschreibenALTATEC & vbCrLf & vbCrLf & "Bemerkung:" & vbCrLf & sBemerkung

        End If

        altatecSET_Ticket.Instance.sMeldung = (sAnschreibenALTATEC)

        altatecSET_Ticket.Instance.sBetreff = ("Link für das Zwischenupdate!")
        ' The solution text ends with the literal marker @@UPDATELINK@@, which this method leaves
        ' as it is.
        altatecSET_Ticket.Instance.sLoesung = ("Ihr Ticket: " & sTicketNummer & vbCrLf & "Wie gewünscht erhalten Sie hiermit den Link für das aktuellste altatec.zwischenupdate." & vbCrLf & vbCrLf & "Sie können sich das Update unter folgendem Link herunterladen und installieren:" & vbCrLf & vbCrLf & "@@UPDATELINK@@")
        altatecSET_Ticket.Instance.sPrio = ("Mittel")
        ' CStr(1) stores the string "1", not a number.
        altatecSET_Ticket.Instance.sAnschreibenJN = (CStr(1))
        altatecSET_Ticket.Instance.sProjektNummer = "Ticket-2014"
        altatecSET_Ticket.Instance.sLog = "Automatisch angelegt durch die Anforderung eines Zwischenupdate"
        altatecSET_Ticket.Instance.bUpdateJN = False
        altatecSET_Ticket.Instance.bFreigegebenJN = True
        ' CStr(5) stores the string "5".
        altatecSET_Ticket.Instance.sEinordnung = (CStr(5))

        ' Assigning to the function name sets the return value, so the caller gets exactly what
        ' RunSaveTicket returns.
        Zwischenupdate_Angefordert = (altatecSET_Ticket.Instance.RunSaveTicket())
    End Function
    ''' <summary>
    ''' VideoNr selects the subject, body text and video page of one HTML mail. The subject comes
    ''' back through serieBetreff and the body as the return value. VideoNr is ByRef but only read.
    ''' A value outside 0 to 20 matches no case, so serieBetreff keeps the caller's text, still
    ''' name-substituted below, and the result is an empty body inside the div.
    ''' </summary>
    Public Shared Function GetEmail(ByRef VideoNr As Integer, ByRef serieBetreff As String, serieAnrede As String, serieAnredeBrief As String, ssEmail As String) As String
        Dim lLink As String = ""
        Dim sBrief As String = ""
        ' Each case builds its link as this prefix, then a page name, then the ".htm" suffix, so
        ' page name "brief" yields the prefix followed by "brief.htm".
        Dim sLinkPre As String = "http://www.vendor.example/video/"
        Dim sLinkAfter As String = ".htm"
        ' This shared introduction follows the salutation in every case and already ends with two
        ' HTML breaks.
        Dim altatecText = "altatec ist eine effiziente Kundenmanagement (CRM) und Warenwirtschaftssoftware (ERP). altatec bietet Ihnen die Office-Lösung der Zukunft, ist schnell installiert und einfach in der Handhabung. Alle E-Mails, Faxe, Rechnungen, Aufträge, Termine, etc. werden automatisch archiviert. So ist jeder Mitarbeiter zu jeder Zeit über alles bestens informiert.<br><br>"
        Select Case VideoNr
            Case 0
                lLink = sLinkPre & "brief" & sLinkAfter

                serieBetreff = "Wissen Sie, wie man mit altatec einen Brief schreibt, ##Name##"
                ' This placeholder is filled in after the Select by the replacement of ##Anrede##.
                ' Each case sets its own block-local copy of sAnrede.
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Sehen Sie, wie man mit altatec.crm ganz leicht Briefe erstellt. Diese werden dann in der Korrespondenz zu einer Adresse gespeichert und sind im Handumdrehen wieder auffindbar." & vbCrLf & vbCrLf
                sBrief = sBrief & "Klicken Sie auf folgenden Link für eine kurze Videopräsentation dieser Funktion:<br>"
                ' Every case ends by appending the footer built by GetFooter for its own link.
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 1
                lLink = sLinkPre & "comcenter" & sLinkAfter
                serieBetreff = "##Name##, kennen Sie schon das altatec.comcenter?"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Verwalten Sie Ihre E-Mails, Faxe und SMS mit dem altatec.comcenter unter einer Oberfläche. Verschieben Sie E-Mails in die Posteingänge Ihrer Mitarbeiter oder holen Sie sich E-Mails von diesen, um nur zwei der vielen Funktionen des altatec.comcenters zu nennen." & vbCrLf & vbCrLf
                sBrief = sBrief & "Klicken Sie auf folgenden Link für eine kurze Videopräsentation dieser Funktion:<br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 2
                lLink = sLinkPre & "adresseklicktel" & sLinkAfter
                serieBetreff = "##Name##, so einfach ist es in altatec eine Neue Adresse anzulegen"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Sehen Sie, wie man in altatec, ganz leicht neue Adressen anlegen kann. Es müssen keine Daten von Hand eingegeben werden. Importieren Sie einfach eine Adresse aus KlickTel oder dem Impressum einer Homepage." & vbCrLf & vbCrLf
                sBrief = sBrief & "Klicken Sie auf folgenden Link für eine kurze Videopräsentation dieser Funktion:<br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 3
                lLink = sLinkPre & "tapi" & sLinkAfter
                ' This subject has no ##Name## placeholder, so serieAnrede has no effect for this
                ' entry. The same holds for the other subjects without it.
                serieBetreff = "So einfach ist das Telefonieren mit altatec"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Mit der Tapi-Funktion in altatec können Sie sich nicht mehr verwählen. Einfach auf die 'Telefon' Schaltfläche klicken und schon wird die Rufnummer gewählt." & vbCrLf & vbCrLf
                sBrief = sBrief & "Klicken Sie auf folgenden Link, um zu sehen wie einfach Telefonieren mit altatec ist: <br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 4
                lLink = sLinkPre & "telefax" & sLinkAfter
                serieBetreff = "Schnelle und einfache Kommunikation mit altatec"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Mit altatec haben Sie die Möglichkeit auf vielen verschiedenen Wegen schnell und einfach mit Ihren Kunden zu kommunizieren. Zum Beispiel per Fax und minimalem Zeitaufwand." & vbCrLf & vbCrLf
                sBrief = sBrief & "Klicken Sie auf folgenden Link für eine kurze Videopräsentation dieser Funktion:<br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 5
                lLink = sLinkPre & "Serienbrief" & sLinkAfter
                serieBetreff = "Sparen Sie Zeit mit dem altatec.serienassistenten"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Mit dem Serienassistenten von altatec ist es ganz einfach Briefe, Faxe, E-Mails und SMS für den Serienversand zu erstellen. Sie müssen lediglich definieren wer Empfänger sein soll, den Rest macht altatec für Sie." & vbCrLf & vbCrLf
                sBrief = sBrief & "Wie einfach es ist Serienbriefe zu erstellen, zeigen wir Ihnen hier: <br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 6
                lLink = sLinkPre & "angebot" & sLinkAfter
                serieBetreff = "Ganz leicht Angebote anlegen mit altatec"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Mit altatec legen Sie im Handumdrehen neue Angebote an und lassen diese auch dem Kunden oder Interessenten zukommen. Fügen Sie mit wenigen Klicks Positionen hinzu oder ändern Sie bestehende." & vbCrLf & vbCrLf
                sBrief = sBrief & "Wie einfach es ist mit altatec Angebote zu erstellen, zeigen wir Ihnen hier: <br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 7
                lLink = sLinkPre & "auftrag" & sLinkAfter
                serieBetreff = "So legen Sie mit altatec Aufträge an, ##Name##"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Sparen Sie Zeit mit der altatec Warenwirtschaft. Verwandeln Sie Angebote mit nur einem Klick in Aufträge oder legen Sie in kürzester Zeit neue Aufträge an." & vbCrLf & vbCrLf
                sBrief = sBrief & "Wie einfach es ist mit altatec Aufträge anzulegen, zeigen wir Ihnen hier: <br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 8
                lLink = sLinkPre & "logistik" & sLinkAfter
                serieBetreff = "Sparen Sie mit altatec Zeit beim Versand Ihrer Ware ##Name##"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Drucken Sie mit altatec Versandetiketten der verschiedensten Logistikanbieter, wie zum Beispiel DHL, UPS, DPD, TNT, EasyLog, etc. mit Hilfe der in altatec integrierten Schnittstellen." & vbCrLf & vbCrLf
                sBrief = sBrief & "Wie Sie Ihre Logistik im Griff behalten, sehen Sie hier: <br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 9
                lLink = sLinkPre & "auftragsstatistik" & sLinkAfter
                serieBetreff = "Behalten Sie den Überblick über Ihre Aufträge ##Name##"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Mit altatec behalten Sie immer den Überblick über Ihre Warenwirtschaft. Die Auftragsstatistik hilft Ihnen dabei durch verschiedene Statistiken in Diagramm- bzw. Tabellenansicht oder als Excel-Datei." & vbCrLf & vbCrLf
                sBrief = sBrief & "Was die altatec.auftragsstatistik alles kann, zeigen wir Ihnen hier: <br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 10
                lLink = sLinkPre & "scannen" & sLinkAfter
                serieBetreff = "Machen Sie Schluss mit lästigem Papierkram"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Kennen Sie das? Papierkram auf dem Schreibtisch? Keiner weiß zu welchem Kunde ein Dokument gehört? Mit altatec gehören solche Probleme der Vergangenheit an. Scannen Sie einfach Ihre Dokumente ein und ordnen Sie diese dann dem jeweiligen Kunden zu." & vbCrLf & vbCrLf
                sBrief = sBrief & "Wie einfach das Scannen von Dokumenten funktioniert, zeigen wir Ihnen hier: <br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 11
                lLink = sLinkPre & "terminplaner" & sLinkAfter
                serieBetreff = "Verpassen Sie nichts mit dem altatec.terminplaner ##Name##"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Verwalten Sie Ihre Termine in altatec einfach und schnell. Legen Sie für sich oder Ihre Kollegen im Handumdrehen Termine an. Versenden Sie diese per E-Mail oder SMS an Außendienstmitarbeiter und vieles mehr." & vbCrLf & vbCrLf
                sBrief = sBrief & "Wie der altatec.terminplaner funktioniert, zeigen wir Ihnen hier: <br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 12
                lLink = sLinkPre & "wv" & sLinkAfter
                serieBetreff = "Keine Aufgaben verpassen mit der altatec.wiedervorlage"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Kennen Sie das? Viele kleine Notizzettel, die auf dem Schreibtisch liegen oder am Bildschirm kleben? Mit der altatec.wiedervorlage räumen Sie auf! Vergessen Sie keine Aufgaben mehr, denn Sie werden von altatec daran erinnert." & vbCrLf & vbCrLf
                sBrief = sBrief & "Wie das geht? Hier zeigen wir es Ihnen: <br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 13
                lLink = sLinkPre & "artikelstamm" & sLinkAfter
                serieBetreff = "So einfach legen Sie mit altatec neue Artikel an"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Verwalten Sie ganz einfach in altatec Ihre Artikel über Warengruppen, Lieferanten, Stücklisten, Staffelpreise, etc." & vbCrLf
                sBrief = sBrief & "Des weiteren ist es möglich, mehrere Stellplätze pro Artikel anzulegen. Dadurch garantiert altatec eine Zeitersparnis bei der Verwaltung Ihrer Artikel." & vbCrLf & vbCrLf
                sBrief = sBrief & "Wie der altatec.artikelstamm funktioniert, zeigen wir Ihnen hier: <br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 14
                lLink = sLinkPre & "ladenkasse" & sLinkAfter
                serieBetreff = "##Name## haben Sie ein Ladengeschäft? Dann testen Sie die altatec.ladenkasse"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Die altatec.auftragsverwaltung kann ganz leicht als Ladenkasse benutzt werden. Es ist sogar möglich Displays, Barcodescanner und Kassenschubladen mit dem altatec.ladenkassenmodul zu verwenden." & vbCrLf & vbCrLf
                sBrief = sBrief & "Hier zeigen wir Ihnen, wie die altatec.ladenkasse funktioniert: <br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 15
                lLink = sLinkPre & "inventur" & sLinkAfter
                serieBetreff = "Sparen Sie Zeit mit der altatec.inventur"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Mit dem altatec Inventurmodul haben Sie im Handumdrehen eine Inventur durchgeführt. Drucken Sie dabei einfach eine Liste Ihrer Artikel aus und zählen Sie Ihre Bestände. Wenn Sie einen Barcodescanner haben, ist die Inventur sogar noch schneller und einfach abgschlossen." & vbCrLf
                sBrief = sBrief & "Zusätzlich bieten wir noch eine mobile Inventurfunktionalität über unser altatec.cp30 Modul an." & vbCrLf & vbCrLf
                sBrief = sBrief & "Wie die altatec.inventur genau funktioniert, sehen Sie hier: <br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 16
                lLink = sLinkPre & "nebenadr" & sLinkAfter
                serieBetreff = "Nebenadresen im Griff mit altatec"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Haben Sie Kunden oder Interessenten, die etwas miteinander zu tun haben, aber Sie wissen nicht mehr was? Mit der altatec.nebenadressenfunktion können Sie dieses Problem lösen. Stellen Sie ganz einfach Adressbeziehungen her." & vbCrLf & vbCrLf
                sBrief = sBrief & "Klicken Sie auf folgenden Link für eine kurze Videopräsentation dieser Funktion:<br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 17
                lLink = sLinkPre & "Info DB" & sLinkAfter
                serieBetreff = "Nie wieder etwas wichtiges vergessen, mit der altatec.info-datenbank"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Speichern Sie interessante und wichtige Dinge in der altatec.info-datenbank ab. Der Vorteil: Alle altatec Benutzer haben Zugriff auf diese Wissensdatenbank, dies ermöglicht eine enorme Zeiteinsparung." & vbCrLf & vbCrLf
                sBrief = sBrief & "Sehen Sie hier, wie die altatec.info-datenbank funktioniert: <br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 18
                lLink = sLinkPre & "split" & sLinkAfter
                serieBetreff = "Aufträge mit altatec ganz leicht splitten"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Sie haben Ware für einen Kunden bestellt, es wurde aber nur ein Teil geliefert und der Auftrag ist bereits vorhanden? Mit altatec ist das kein Problem. Splitten Sie einfach den Auftrag und fügen Sie nur die Positionen ein, die Sie erhalten haben." & vbCrLf & vbCrLf
                sBrief = sBrief & "Wie das funktioniert ziegen wir Ihnen hier: <br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 19
                lLink = sLinkPre & "projekte" & sLinkAfter
                serieBetreff = "Mit altatec haben Sie Ihre Projekte im Griff, ##Name##"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Behalten Sie mit altatec den Überblick über wichtige Projekte. Fügen Sie Briefe, Faxe, E-Mails, Angebote oder Bestellungen einem Projekt hinzu. Sparen Sie so Zeit beim Wiederfinden dieser Dokumente für wichtigere Dinge." & vbCrLf & vbCrLf
                sBrief = sBrief & "Sehen Sie hier, wie Projekte in altatec verwaltet werden: <br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
            Case 20
                lLink = sLinkPre & "wareneingang" & sLinkAfter
                serieBetreff = "Behalten Sie den Überblick über Ihren Wareneingang"
                Dim sAnrede As String = "##Anrede##" & vbCrLf & vbCrLf
                sBrief = sAnrede & altatecText
                sBrief = sBrief & "Verlieren Sie mit dem altatec.wareneingang nicht mehr den Überblick über eingehende Warenanlieferungen und sparen Sie dabei noch Zeit." & vbCrLf & vbCrLf
                sBrief = sBrief & "Klicken Sie auf folgenden Link für eine kurze Videopräsentation dieser Funktion:<br>"
                sBrief = sBrief & GetFooter(lLink, ssEmail)
        End Select
        ' CompareMethod.Text matches the placeholder regardless of case, so "##name##" would be
        ' replaced as well.
        serieBetreff = Replace(serieBetreff, "##Name##", serieAnrede, , , CompareMethod.Text)
        ' The salutation gets "<BR><BR>" plus a CrLf, followed by the two CrLf that already stood
        ' after the placeholder. Only the HTML breaks produce visible spacing in a browser.
        sBrief = Replace(sBrief, "##Anrede##", serieAnredeBrief & "<BR><BR>" & vbCrLf, , , CompareMethod.Text)
        ' This runs after the salutation and footer are inserted, so every "altatec" in any letter
        ' case becomes a lower-case bold "altatec". That includes inside a longer word, in names like
        ' altatec.comcenter, in the recipient's salutation and in the footer markup.
        sBrief = Replace(sBrief, "altatec", "<b>altatec</b>", , , CompareMethod.Text)
        ' The finished body is wrapped in a fixed-width 400px div, which is applied last so the
        ' div markup is not touched by the replacements above.
        sBrief = "<div style=""width:400px"">" & vbCrLf & sBrief & vbCrLf & "</div>"

        Return sBrief

    End Function

    ''' <summary>
    ''' Returns the fixed preview image wrapped in a link to Link, followed by two CrLf. Link is
    ''' inserted into the href exactly as given.
    ''' </summary>
    Public Shared Function GetFooter(Link As String, sEmail As String) As String
        Return "<a href=""" & Link & """><img src=""http://www.vendor.example/grafik/video_pr.jpg"" border=""0""></a>" & vbCrLf & vbCrLf
    End Function

    ''' <summary>
    ''' Declared without a return type, so callers receive an Object holding the String. sPath is
    ''' concatenated directly and needs its trailing separator. Candidates are sFilename, then "1_"
    ''' &amp; sFilename, "2_" &amp; sFilename and so on. Each prefix is built from the original
    ''' name, so it becomes "2_a.eml", not "2_1_a.eml".
    ''' </summary>
    Public Shared Function getMailFileName(ByVal sPath As String, sFilename As String)
        Dim sNewName As String = sFilename
        Dim sFinalName As String = sFilename
        Dim stop_not_endless_processing As Integer = 0
        Dim start_number As Integer = 0

        Try

            ' Each pass checks one candidate, so at most 1000 names are tried, from the plain name
            ' up to "999_" & sFilename. If all are taken, the plain sFilename is returned
            ' unchanged.
            For stop_not_endless_processing = 1 To 1000

                ' On the first free candidate its name is recorded and the search stops.
                If altatecClass.FileExists(sPath & sFinalName) = False Then
                    sNewName = sFinalName
                    Exit For
                Else
                    start_number = start_number + 1
                    sFinalName = start_number & "_" & sFilename
                End If
            Next
        Catch ex As Exception
        End Try

        ' sNewName only changes when a free name is found, so after a caught exception this is
        ' still sFilename.
        Return sNewName

    End Function


End Class
