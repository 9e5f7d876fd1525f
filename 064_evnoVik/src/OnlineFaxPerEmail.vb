' Sends a document as a fax in one of two ways: by email to a fax gateway, or by printing a Word
' document to a fax printer. MakeOnlineFax reads its switches, addresses and SMTP login from the
' s_variablen table through GetSVariable. It then builds the subject and an optional cover text,
' naming the recipient company via getFirma, and passes everything to sendMail, which puts all
' recipients in Bcc and attaches the file. Fax_senden instead writes the number and document name
' into fax-related registry keys, prints to the configured printer and polls a stored setting on a
' background thread to report when the job was taken.
Imports System.Net
Imports System.Net.Mail
Imports System.Text.RegularExpressions
Imports brinoFen.altatecClass
Imports System.Threading

Public Class OnlineFaxPerEmail


    ''' <summary>
    ''' Runs DatenLaden once per instance before any of the methods below, which query through
    ''' getDataTable.
    ''' </summary>
    Public Sub New()
        DatenLaden()
    End Sub

    ''' <summary>
    ''' Recipients go only into Bcc. The fax address is added only when all of it matches the
    ''' single-address pattern; the Bcc list is split at semicolons and each matching address is added. The function returns
    ''' False only when Send throws; errors from building the sender address or the attachment reach
    ''' the caller.
    ''' </summary>
    Public Function sendMail(ByVal mailFrom As String, ByVal mailServer As String, ByVal sUser As String, ByVal password As String, ByVal faxAdr As String, sBCC As String, ByVal betreff As String,
                             ByVal body As String, ByVal faxFile As String) As Boolean

        ' Anchored at both ends, so a value with spaces, a display name or two addresses fails as
        ' a whole; the last label must be 2 to 9 letters.
        Dim pattern As String = "^([0-9a-zA-Z]([-\.\w]*[0-9a-zA-Z])*@([0-9a-zA-Z][-\w]*[0-9a-zA-Z]\.)+[a-zA-Z]{2,9})$"

        Dim mail As Mail.MailMessage
        mail = New MailMessage()
        mail.From = New MailAddress(mailFrom)

        ' More than one recipient is allowed: the fax address and each address of the Bcc list.
        If System.Text.RegularExpressions.Regex.IsMatch(faxAdr, pattern) Then mail.Bcc.Add(faxAdr)
        ' Split keeps empty pieces: "a;;b" or a trailing ";" yields empty entries, which fail the
        ' pattern and are skipped, and an empty sBCC adds nothing.
        For Each sAdr As String In sBCC.Split(";"c)
            If System.Text.RegularExpressions.Regex.IsMatch(Trim(sAdr), pattern) Then mail.Bcc.Add(Trim(sAdr))
        Next

        mail.Subject = betreff
        mail.Body = body
        mail.Attachments.Add(New Attachment(faxFile))
        Dim SmtpServer As New SmtpClient(mailServer)
        ' When sUser is Nothing or empty, the sender address doubles as the login name; the
        ' password is passed as given.
        SmtpServer.Credentials = New Net.NetworkCredential(If(String.IsNullOrEmpty(sUser), mailFrom, sUser), password)
        Try
            SmtpServer.Send(mail)

            Return True
        Catch ex As Exception
            Return False
        Finally
            ' Disposing the message also releases the attachment's open file, on success and on
            ' failure alike.
            mail.Dispose()
            SmtpServer.Dispose()
        End Try

    End Function


    Public Function GetSVariable(ByVal name As String, Optional ByVal sBeschreibung As String = "", Optional ByVal def As String = Nothing, Optional ByVal WithUpdate As Boolean = False) As String
        Dim sSql As String
        ' Single quotes in the name are doubled so the name stays one SQL string literal.
        sSql = "SELECT Wert FROM s_variablen WHERE Name = '" & Replace(name, "'", "''") & "';"
        Dim Errmsg As String = ""
        Dim tableResult As Data.DataTable = getDataTable(sSql, Errmsg, "")
        ' A failed query (Nothing) and a missing row both give "", so callers cannot tell an
        ' absent setting from an empty one.
        If tableResult IsNot Nothing AndAlso tableResult.Rows.Count > 0 Then
            Return tableResult.Rows(0).Item(0)
        Else
            Return ""
        End If
    End Function


    Public Function MakeOnlineFax(ByVal Faxnummer As String, ByVal sPDFDatei As String, ByVal Betreff As String, ByVal ALTATECNo As String,
                                  ByVal ASPName As String, ByVal ASPNo As String, ByVal ProjektNo As String, ByVal SicherheitsStufe As String) As Boolean

        Dim bOK As Boolean
        Dim bDeckblatt As Boolean
        bOK = False

        ' Der Online Fax Anbierter wird über die sqlite Konfiguration festgelegt.
        Dim OnlineFaxAktiv As String = GetSVariable("onlinefax_aktiv_jn", , , False).ToLower

        If "true".Equals(OnlineFaxAktiv) Or "1".Equals(OnlineFaxAktiv) Or "wahr".Equals(OnlineFaxAktiv) Then

            Dim OnlineFaxDeckblatt As String = GetSVariable("onlinefax_faxkopf_jn", , , False)

            ' Compared as stored, without lowercasing, so only exactly "true" or "wahr" turns the
            ' cover text on.
            If "true".Equals(OnlineFaxDeckblatt) Or "wahr".Equals(OnlineFaxDeckblatt) Then
                bDeckblatt = True
            Else
                bDeckblatt = False
            End If

            Dim strFaxAdr As String
            Dim Subject As String
            Dim BCC As String
            Dim From As String
            Dim SMTPServer As String
            Dim User As String
            Dim Pwd As String
            Dim strAbsender As String
            Dim strEmpfaenger As String
            Dim Deckblatt As String

            ' The number is used as given, with no digits or spaces removed, and the configured
            ' gateway suffix is appended to form the recipient.
            strEmpfaenger = Faxnummer & GetSVariable("onlinefax_gatewayadresse", "Die Gatewayadresse eines Onlinefaxanbieters z.B. '@fax.testdomain.de'", "", False)
            BCC = GetSVariable("onlinefax_bcc_adresse", "Hier können Sie Mailadressen angeben die das Fax als Kopie erhalten sollen. (Bei mehreren mit Semikolon getrennt: test@test.de; test1@test.de)")
            From = GetSVariable("onlinefax_absenderadresse", "Die Absenderadresse z.B. 'fax@IhreDomain.de'")
            SMTPServer = GetSVariable("onlinefax_smtp_server", "Geben Sie hier den SMTP-Server ein über den die Telefaxe versendet werden sollen.")
            User = GetSVariable("onlinefax_smtp_user", "Geben Sie hier den SMTP-Benutzername ein.")
            Pwd = GetSVariable("onlinefax_smtp_pwd", "Geben Sie hier das SMTP-Passwort ein.")
            Subject = GetSVariable("onlinefax_betreff", "Betreff für die Emails die an den Faxserver geschickt werden", , False)
            ' Trimmed so a subject of only spaces counts as empty and falls back to the generated
            ' subject below.
            Subject = Trim(Subject)

            If Betreff = "" Then Betreff = "Telefax an: " & Faxnummer

            ' The cover text is built in every case but becomes the mail body only when the cover
            ' flag is set; trimming the two joined company fields leaves no stray space when one
            ' of them is empty.
            strAbsender = "Telefax von: " & Trim(getREG("FirmaFB1", "") & " " & getREG("FirmaFB2", "")) & ControlChars.NewLine
            If Trim(ASPName) = "" Then
                strAbsender = strAbsender & "An: " & getFirma(ALTATECNo) & ControlChars.NewLine
            Else
                strAbsender = strAbsender & "An: " & getFirma(ALTATECNo) & " / " & ASPName & ControlChars.NewLine
            End If
            strAbsender = strAbsender & "Telefaxnummer: " & Faxnummer & ControlChars.NewLine
            ' Now() is turned into text in the current culture's date and time format.
            strAbsender = strAbsender & "Gesendet am: " & Now()

            ' For example, with no configured subject, Betreff "" and number "0301234", the
            ' subject becomes "Telefax an: 0301234 / Fax Nr.: 0301234".
            If Subject = "" Then Subject = Betreff & " / Fax Nr.: " & Faxnummer

            If bDeckblatt Then
                Deckblatt = strAbsender
            Else
                Deckblatt = ""
            End If

            ' Exceptions from sendMail outside its Send call, such as a missing PDF file,
            ' propagate out of this function.
            If sendMail(From, SMTPServer, User, Pwd, strEmpfaenger, BCC, Subject, Deckblatt, sPDFDatei) Then
                bOK = True
            Else
                bOK = False
            End If

        End If
        Return bOK
    End Function

    Public Function getFirma(sALTATECNo As String)
        ' Only numeric input reaches the query, because the number is placed into the SQL without
        ' quotes; anything else, including "", returns "".
        If Not IsNumeric(sALTATECNo) Then Return ""
        Dim Errmsg As String = ""
        Dim sSelect As String = "SELECT CONCAT(FB1, ' ', FB2) From Adressen WHERE " & "ALTATECNummer=" & sALTATECNo & ";"
        Dim Ergebnis As Data.DataTable = getDataTable(sSelect, Errmsg, "")
        If Ergebnis IsNot Nothing AndAlso Ergebnis.Rows.Count > 0 Then
            Return Ergebnis.Rows(0).Item(0)
        Else
            Return ""
        End If
    End Function

    Public Sub Fax_senden(ByVal toFaxNo As String, ByVal dokument As Microsoft.Office.Interop.Word.Document)

        Dim SaveDoc As String
        SaveDoc = dokument.Name
        ' The setting holds the printer name before ";;". Without ";;", the whole setting is
        ' used. This runs before the empty-number check.
        Dim sDruckerReg As String = getREG("Drucker_Telefax", "")
        ' For example, "FaxDrucker;;x" gives iTrenner 11 and strPrinter "FaxDrucker".
        Dim iTrenner As Integer = InStr(1, sDruckerReg, ";;", vbTextCompare)
        Dim strPrinter As String = If(iTrenner > 0, Left(sDruckerReg, iTrenner - 1), sDruckerReg)
        Dim SendTime As String

        ' An empty number ends the method with a message before any registry value is written or
        ' anything is printed.
        If toFaxNo = "" Then
            MsgBox("Der Faxversand wurde abgebrochen, da die Telefax-Nr. " & vbCr & "nicht erkannt wurde oder fehlt!", MsgBoxStyle.OkOnly, "altatec - Faxversand abgebrochen!")
            Exit Sub
        End If
        SendTime = getREG("SendTime", "")
        SaveDoc = Trim(SaveDoc)
        ' With Ohne_DOC2 at "0" the name always ends in ".DOC"; otherwise that suffix is removed.
        ' For example, "Brief" becomes "altatec - Word AddIn - Brief.DOC" once the prefix is added.
        If GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "Ohne_DOC2", "0") = "0" Then
            If Right(UCase(SaveDoc), 4) <> ".DOC" Then
                SaveDoc = SaveDoc & ".DOC"
            End If
        Else
            If Right(UCase(SaveDoc), 4) = ".DOC" Then
                SaveDoc = Left(SaveDoc, Len(SaveDoc) - 4)
            End If
        End If

        SaveDoc = "altatec - Word AddIn - " & SaveDoc

        ' The number and the prefixed document name are written to the current user's registry
        ' before printing starts.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\AVM\FRITZ! 2.0\Fax", "Rufnummer", toFaxNo)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Fax\UserInfo", "LastRecipientName", SaveDoc)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Fax\UserInfo", "LastRecipientNumber", toFaxNo)

        If SendTime <> "" Then
            ' Stored under the prefixed document name; with no SendTime, nothing is written for
            ' this name.
            SaveSetting("FRITZ!fax", "SendTime", SaveDoc, SendTime)
        End If
        Dim w As DocWrapper = New DocWrapper()

        w.PrintToSpecificPrinter(dokument, strPrinter)
        Dim durchlaeufe As Long
        ' Polls up to 20 times. The counter starts at 1 and grows by 500 per pass, so after the
        ' 20th pass it is 10001 and the loop ends; at 600 ms per pass, that is about 12 seconds.
        ' An empty Print entry for this document name counts as accepted, and on time-out the
        ' thread ends without any message.
        Dim checkThread As New Thread(
         Sub()
             durchlaeufe = 1
             Do
                 If GetSetting("FRITZ!fax", "Print", SaveDoc, "") = "" Then
                     MsgBox("Fritz!Fax hat das Fax angenommen!")
                     Exit Sub
                 Else
                     Thread.Sleep(600)
                     durchlaeufe += 500
                 End If
             Loop While durchlaeufe <= 10000
         End Sub)
        ' A background thread does not keep the process alive, and Fax_senden returns right after
        ' starting it.
        checkThread.IsBackground = True
        checkThread.Start()
    End Sub

    Public Sub doFritzFax()

    End Sub

End Class
