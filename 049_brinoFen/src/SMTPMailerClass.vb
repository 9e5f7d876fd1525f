' Sends queued outgoing emails stored as rows of the korrespondenz table and writes each outcome
' back into that table. StartSMTPMailer loads a batch of pending rows into parallel arrays and
' resolves each sender's port, protocol and alias through getPortFromSMTPUsername. It then hands
' each row to SendEmail and updates the row's status, retry counter and folder from the result.
' SendEmail builds the message with the Limilabs MailBuilder, connects with one of six
' connect/login variants and logs the server replies; ValidateCertificate is attached as its
' certificate check. GetAnzahlSendeFehler supplies the stored failure count used for retries, and
' Option Compare Text makes every InStr and string comparison here case-insensitive.
Option Compare Text

Imports Limilabs.Client.SMTP
Imports Limilabs.Mail.Headers
Imports Limilabs.Client
Imports Limilabs.Mail
Imports System.Security.Cryptography.X509Certificates
Imports MySql.Data.MySqlClient

''' <summary>
''' Holds only Shared members and no fields, so it is used without an instance; the only state it
''' writes is the shared globals gConsoleJN and gSMTP_BCC.
''' </summary>
Public Class SMTPMailerClass
    ''' <summary>
    ''' Processes one batch per call and then returns, so repeated calls are needed to drain the
    ''' queue. bConsoleJN is copied into gConsoleJN before anything else runs, and sDBNummer goes to
    ''' StartLoadKonfig. bSerienEmailJN switches between the normal queue and the bulk queue of rows
    ''' with HohePrio=2.
    ''' </summary>
    Public Shared Sub StartSMTPMailer(Optional ByVal bConsoleJN As Boolean = True, Optional ByVal sDBNummer As String = "", Optional bSerienEmailJN As Boolean = False)
        Dim sSQL As String
        Dim i As Integer
        gConsoleJN = bConsoleJN
        Dim dt As DataTable
        Dim intCount As Integer
        Dim lSMTPOK As Integer = 0
        Dim intCounter As Integer
        Dim sErrSMTP As String = ""
        Dim sFehlerZeile As String = "1000"

        ' Everything below runs only if StartLoadKonfig reports success; otherwise nothing is
        ' queried or sent.
        If Not StartLoadKonfig(sDBNummer) Then
            Exit Sub
        End If

        sFehlerZeile = "1010"

        Try
            ' The mailer stays off unless the system variable smtp_dotnet_jn converts to True
            ' (default 'false'). If reading or converting it throws, the error is logged and
            ' processing continues as if it were enabled.
            If Not CBool(getSVariable("smtp_dotnet_jn", "Wenn Ja wird der POP3Reader.net aktiviert", "false")) Then
                altatecWriteLine("Main-1 | Systemvariable 'smtp_dotnet_jn' ist nicht gesetzt!", "rot", 15000)
                Return
            End If
        Catch ex As Exception
            altatecWriteLine("Main-2 | " & getErr(ex), "drot", 15000)
        End Try

        sFehlerZeile = "1030"

        ' A global BCC address is kept only if it contains '@'. Anything else becomes empty, so
        ' the per-row merge below adds no global address.
        gSMTP_BCC = getSVariable("smtp_bcc", "Wenn hier eine EmailAdresse hinterlegt wurde, wird jede Email zusätzlich an diese Emailadresse (als BCC) gesendet!", "")

        If Not gSMTP_BCC.Contains("@") Then gSMTP_BCC = ""

        altatecWriteLine("DB-Server: " & DB_Server & " " & "DB-Name: " & DB_Datenbank & vbNewLine & "App-Pfad: " & My.Application.Info.DirectoryPath & " " & "App-Version: " & My.Application.Info.Version.ToString, "weiß", 0, True, 0, "", "", "SendEmail")

        sFehlerZeile = "1040"

        Try
            ' Both queues pick rows of kind 'EA' created before the value of getSQLDatum whose
            ' status is still 'Senden...' or 'Noch nicht gesendet!'. A row left in 'Senden...'
            ' after a failed attempt with fewer than five failures therefore comes back in the
            ' next batch.
            sSQL = "SELECT Nummer,SMTP_USER,SMTP_PWD,SMTP_SERVER,eFrom,eReturnPath,Betreff,eTo,eCc,eBCc,eText,eHTMLText,AttachmentFiles,EMAIL_HTML_JN,EMAIL_SHTML_JN,Profilname,Importance,Anwender,Ue49 From Korrespondenz Where "
            sSQL &= "DATUM_ERSTELLE < " & getSQLDatum() & " AND "
            ' Normal mode excludes the bulk rows, sends lower HohePrio values first and takes at
            ' most 50 rows. Bulk mode takes up to 5000 HohePrio=2 rows with no ORDER BY.
            If bSerienEmailJN = False Then
                sSQL &= "KZ='EA' AND HohePrio<>2 AND "
                sSQL &= "(STATUS='Senden...' or STATUS='Noch nicht gesendet!') "
                sSQL &= "ORDER BY HohePrio "
                sSQL &= "Limit 50;"
            Else
                sSQL &= "KZ='EA' AND HohePrio=2 AND "
                sSQL &= "(STATUS='Senden...' or STATUS='Noch nicht gesendet!') "
                sSQL &= "Limit 5000;"
            End If

            sFehlerZeile = "1041"

            ' Parallel arrays with one slot per fetched row, all indexed by the same row number.
            ' They are resized below to the real row count; when no rows arrive they keep their
            ' initial size and are not read.
            Dim sKorrNummer(50) As String
            Dim iProtokollart(50) As Integer
            Dim sSMTP_USER(50) As String
            Dim sSMTP_PWD(50) As String
            Dim sSMTP_SERVER(50) As String
            Dim sEmail_FROM(50) As String
            Dim sEmail_REPLYTO(50) As String
            Dim sPort(50) As String
            Dim sEmail_Alias(50) As String
            Dim sEmail_SUBJECT(50) As String
            Dim sEmail_TO(50) As String
            Dim sEmail_CC(50) As String
            Dim sEmail_BCC(50) As String
            Dim sEmail_TEXT(50) As String
            Dim sEmail_HTML(50) As String
            Dim sEmail_DATEIEN(50) As String
            Dim bEmail_HTML_JN(50) As Boolean
            Dim bEmail_SHTML_JN(50) As Boolean
            Dim bEmail_Profil(50) As String
            Dim sEmail_Prio(50) As String
            Dim sEmail_Anwender(50) As String
            Dim bEmail_Bestätigung(50) As Boolean

            ' getDataTable reports query errors in sErrSMTP, which is checked before any row is
            ' read.
            dt = getDataTable(sSQL, sErrSMTP)

            Using dt

                If sErrSMTP = "" Then
                    intCount = dt.Rows.Count
                    If intCount > 0 Then
                        ' ReDim to intCount gives an upper bound of intCount, so each array has
                        ' one spare slot beyond the filled rows 0 to intCount-1.
                        ReDim sKorrNummer(intCount)
                        ReDim iProtokollart(intCount)
                        ReDim sSMTP_USER(intCount)
                        ReDim sSMTP_PWD(intCount)
                        ReDim sSMTP_SERVER(intCount)
                        ReDim sEmail_FROM(intCount)
                        ReDim sEmail_REPLYTO(intCount)
                        ReDim sPort(intCount)
                        ReDim sEmail_Alias(intCount)
                        ReDim sEmail_SUBJECT(intCount)
                        ReDim sEmail_TO(intCount)
                        ReDim sEmail_CC(intCount)
                        ReDim sEmail_BCC(intCount)
                        ReDim sEmail_TEXT(intCount)
                        ReDim sEmail_HTML(intCount)
                        ReDim sEmail_DATEIEN(intCount)
                        ReDim bEmail_HTML_JN(intCount)
                        ReDim bEmail_SHTML_JN(intCount)
                        ReDim bEmail_Profil(intCount)
                        ReDim sEmail_Prio(intCount)
                        ReDim sEmail_Anwender(intCount)
                        ReDim bEmail_Bestätigung(intCount)

                        For i = 0 To intCount - 1

                            sKorrNummer(i) = dt(i).Item("Nummer").ToString
                            sEmail_Anwender(i) = dt(i).Item("Anwender").ToString
                            sSMTP_USER(i) = dt(i).Item("SMTP_USER").ToString
                            ' The stored SMTP password passes through Entschlüsseln with mode 1,
                            ' and SendEmail receives the result.
                            sSMTP_PWD(i) = Entschlüsseln(dt(i).Item("SMTP_PWD").ToString, 1)
                            sSMTP_SERVER(i) = dt(i).Item("SMTP_SERVER").ToString
                            sEmail_FROM(i) = dt(i).Item("eFrom").ToString
                            sEmail_REPLYTO(i) = dt(i).Item("eReturnPath").ToString
                            ' SMTP_Port from configuration is passed as the port override. When it
                            ' is non-blank it becomes the port, and iProtokollart and sEmail_Alias
                            ' keep their array defaults (0 and Nothing), so SendEmail uses a plain
                            ' connect with Login. Otherwise all three values come from the Gruppen
                            ' table.
                            sPort(i) = getPortFromSMTPUsername(sSMTP_USER(i), sEmail_Anwender(i), SMTP_Port, iProtokollart(i), sEmail_Alias(i))
                            sEmail_SUBJECT(i) = dt(i).Item("Betreff").ToString
                            sEmail_TO(i) = dt(i).Item("eTo").ToString
                            sEmail_CC(i) = dt(i).Item("eCc").ToString
                            sEmail_BCC(i) = dt(i).Item("eBCc").ToString.Trim
                            If sEmail_BCC(i) = "" Then
                                If gSMTP_BCC.Contains("@") Then sEmail_BCC(i) = gSMTP_BCC
                            ElseIf sEmail_BCC(i) = ";" Then
                                If gSMTP_BCC.Contains("@") Then sEmail_BCC(i) = gSMTP_BCC
                            Else
                                sEmail_BCC(i) = sEmail_BCC(i) & ";" & gSMTP_BCC
                            End If
                            sEmail_BCC(i) = sEmail_BCC(i).Replace(";;", ";")
                            sEmail_TEXT(i) = dt(i).Item("eText").ToString
                            sEmail_HTML(i) = dt(i).Item("eHTMLText").ToString
                            sEmail_DATEIEN(i) = dt(i).Item("AttachmentFiles").ToString
                            ' The flag columns are converted with CBool. A value that cannot be
                            ' converted throws and leaves through the outer Catch, so no row of
                            ' this batch is sent.
                            bEmail_HTML_JN(i) = CBool(dt(i).Item("EMAIL_HTML_JN").ToString)
                            bEmail_SHTML_JN(i) = CBool(dt(i).Item("EMAIL_SHTML_JN").ToString)
                            bEmail_Profil(i) = dt(i).Item("Profilname").ToString
                            sEmail_Prio(i) = dt(i).Item("Importance").ToString
                            bEmail_Bestätigung(i) = CBool(dt(i).Item("Ue49").ToString)
                        Next i
                    End If
                Else
                    ' On a query error intCount is set to 0 so the send loop is skipped. sErrSMTP
                    ' stays non-empty, which also suppresses the summary at the end.
                    intCount = 0
                    altatecWriteLine("Main-3 | " & sErrSMTP & vbNewLine & "Zeile: " & sFehlerZeile, "drot", 15000, True, 0, "", "", "StartSMTPMailer", True)
                End If

            End Using

            If intCount > 0 Then

                For intCounter = 0 To intCount - 1

                    altatecWriteLine("KorrID: " & sKorrNummer(intCounter) & " " & sEmail_SUBJECT(intCounter), "grau", 0, False)

                    ' Before each attempt the row is marked as in progress with the current send
                    ' time. A row interrupted mid-send therefore stays in 'Senden...' and is
                    ' selected again by the next batch.
                    SQLExecute("UPDATE korrespondenz SET ePfad='Wird gesendet', STATUS='Senden...', DATUM_Senden=" & getSQLDatumMitUhrzeit() & " WHERE Nummer = " & sKorrNummer(intCounter) & ";")

                    sFehlerZeile = "1120"

                    Try
                        ' lSMTPOK counts sends since the last pause. It increments for the first
                        ' 80 messages; on the 81st it is reset, and the loop sleeps 15 seconds
                        ' before sending. As a result, every 81st message is preceded by a pause.
                        If lSMTPOK >= 80 Then
                            lSMTPOK = 0
                            Sleep(15000)
                        Else
                            lSMTPOK += 1
                        End If

                        ' SendEmail receives every column of row intCounter and returns True only
                        ' when the server accepted the message, so the arrays must stay aligned by
                        ' index.
                        If SendEmail(sSMTP_USER(intCounter), sSMTP_PWD(intCounter), sSMTP_SERVER(intCounter), sEmail_FROM(intCounter), sEmail_REPLYTO(intCounter), sPort(intCounter), sEmail_Alias(intCounter), sEmail_SUBJECT(intCounter), sEmail_TO(intCounter), sEmail_CC(intCounter), sEmail_BCC(intCounter), sEmail_TEXT(intCounter), sEmail_HTML(intCounter), sEmail_DATEIEN(intCounter), bEmail_HTML_JN(intCounter), bEmail_SHTML_JN(intCounter), bEmail_Profil(intCounter), sEmail_Prio(intCounter), sEmail_Anwender(intCounter), bEmail_Bestätigung(intCounter), sKorrNummer(intCounter), iProtokollart(intCounter)) Then

                            ' Success moves the row to 'Gesendet!' in folder 'Gesendete Objekte',
                            ' which takes it out of the pending selection.
                            SQLExecute("UPDATE `korrespondenz` SET `ePfad`='Gesendete Objekte', `STATUS`='Gesendet!', `DATUM_Senden`=" & getSQLDatumMitUhrzeit() & " WHERE `Nummer`=" & sKorrNummer(intCounter) & ";")
                        Else
                            Dim iErrCount As Integer
                            ' The failure count is the stored SendeFehler value (0 when missing or
                            ' unreadable) plus this attempt. On the fifth failure (iErrCount = 5)
                            ' the row moves to 'Fehler!' and the user is notified. Earlier
                            ' failures only store the new count and leave the status at
                            ' 'Senden...', so a later batch retries the row.
                            iErrCount = GetAnzahlSendeFehler(sKorrNummer(intCounter))
                            iErrCount += 1

                            If iErrCount > 4 Then
                                SQLExecute("UPDATE `korrespondenz` SET `ePfad`='Fehler', `STATUS`='Fehler!', `DATUM_Senden`=" & getSQLDatumMitUhrzeit() & " WHERE `Nummer`=" & sKorrNummer(intCounter) & ";")

                                Sleep(10000)

                                MessagesSenden(sEmail_Anwender(intCounter), "Ihre Email '" & sEmail_SUBJECT(intCounter) & "' konnte nicht versendet werden." & vbNewLine & "Bitte ueberpruefen Sie die Emails im Ordner 'Fehler' und das LOG-Buch dieser Email!")
                            Else
                                ' Waits 10 seconds before recording the count and moving on to the
                                ' next row.
                                Sleep(10000)

                                SQLExecute("UPDATE `korrespondenz` SET `SendeFehler`=" & iErrCount & " WHERE `Nummer`=" & sKorrNummer(intCounter) & ";")
                            End If
                        End If

                    Catch ex As Exception
                        ' An exception in this block moves the row straight to 'Fehler!' without
                        ' counting retries, then waits 20 seconds and notifies the user.
                        Console.Write(ex.Message)
                        SQLExecute("UPDATE `korrespondenz` SET `ePfad`='Fehler', `STATUS`='Fehler!', `DATUM_Senden`=" & getSQLDatumMitUhrzeit() & " WHERE `Nummer`=" & sKorrNummer(intCounter) & ";")

                        Sleep(20000)

                        MessagesSenden(sEmail_Anwender(intCounter), "Ihre Email '" & sEmail_SUBJECT(intCounter) & "' konnte nicht versendet werden." & vbNewLine & "Bitte ueberpruefen Sie die Emails im Ordner 'Fehler' oder das altatec.logbuch!")
                    End Try
                Next intCounter
            End If
            sFehlerZeile = "1190"

        Catch ex As Exception
            ' Errors outside the per-row handler, such as a failed flag conversion, end the call
            ' here and log the last reached sFehlerZeile; no summary is written.
            altatecWriteLine("Main-4 | " & getErr(ex) & vbNewLine & "Zeile: " & sFehlerZeile, "drot", 15000, True, 0, "", "", "StartSMTPMailer", True)

            Exit Sub
        End Try

        ' intCount is the number of rows loaded, so this count includes attempts that failed.
        If sErrSMTP = "" Then ' Kein Fehler
            If intCount = 0 Then
                altatecWriteLine("Keine Emails zum versenden vorhanden.", "weiß", 4000)

            ElseIf intCount = 1 Then
                altatecWriteLine("Eine Email wurde versendet!", "weiß", 4000)

            Else
                altatecWriteLine(intCount & " Emails wurden versendet!", "weiß", 4000)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the port as a string and fills Protokolart and sAlias through ByRef. A non-blank
    ''' PortAusINIDatei takes precedence and leaves both ByRef values untouched. Otherwise a Gruppen
    ''' row of group 'POP3' supplies the port (Gruppennummer10), protocol (dblSonstigesP04) and
    ''' alias (Emailname). If no row matches, the result is an empty string and the ByRef values
    ''' keep what the caller passed.
    ''' </summary>
    Public Shared Function getPortFromSMTPUsername(ByVal SMTPEmailAdr As String, ByVal SMTPUsername As String, ByVal PortAusINIDatei As String, ByRef Protokolart As Integer, ByRef sAlias As String) As String
        Dim sSQL As String
        getPortFromSMTPUsername = ""
        Dim bNotFound As Boolean = False
        Dim sErr As String = ""

        If PortAusINIDatei.Trim = "" Then
            Try
                ' First match on both Anwender (TEMP) and the SMTP address. Only when that query
                ' returns no rows or reports an error does the second query match on the address
                ' alone. If this query throws, bNotFound stays False and the fallback is not tried.
                sSQL = "Select Gruppennummer10, dblSonstigesP04, Emailname from Gruppen where `Gruppe` = 'POP3' And TEMP='" & MySqlHelper.EscapeString(If(SMTPUsername, "")) & "' And SMTPUsername='" & MySqlHelper.EscapeString(If(SMTPEmailAdr, "")) & "';"
                Using dtErr As DataTable = getDataTable(sSQL, sErr)
                    If sErr <> "" OrElse dtErr.Rows.Count = 0 Then
                        bNotFound = True
                    Else
                        ' Only the first matching row is used. The port is assigned before CInt
                        ' runs, so a non-numeric protocol value is logged by the Catch below while
                        ' the port is still returned.
                        getPortFromSMTPUsername = dtErr(0).Item("Gruppennummer10").ToString
                        Protokolart = CInt(dtErr(0).Item("dblSonstigesP04").ToString)
                        sAlias = dtErr(0).Item("Emailname").ToString
                    End If
                End Using
            Catch ex As Exception
                altatecWriteLine("getPortFromSMTPUsername | " & getErr(ex), "drot", 15000, True)
            End Try

            If bNotFound Then
                Try
                    sSQL = "Select Gruppennummer10, dblSonstigesP04, Emailname from Gruppen where `Gruppe` = 'POP3' And SMTPUsername='" & MySqlHelper.EscapeString(If(SMTPEmailAdr, "")) & "';"
                    Using dtErr As DataTable = getDataTable(sSQL, sErr)
                        If sErr = "" AndAlso dtErr.Rows.Count <> 0 Then
                            getPortFromSMTPUsername = dtErr(0).Item("Gruppennummer10").ToString
                            Protokolart = CInt(dtErr(0).Item("dblSonstigesP04").ToString)
                            sAlias = dtErr(0).Item("Emailname").ToString
                        End If
                    End Using
                Catch ex As Exception
                    altatecWriteLine("getPortFromSMTPUsername | " & getErr(ex), "drot", 15000, True)
                End Try
            End If
        Else
            ' Trimmed so that a padded configuration value still parses with CInt in SendEmail.
            getPortFromSMTPUsername = PortAusINIDatei.Trim
        End If

    End Function

    ''' <summary>
    ''' Builds and sends one message and returns True only when the send result reports status 0.
    ''' Failures are logged against lMailNummer and sAnwender and make the function return False.
    ''' The work runs in three separate Try blocks (attachments, headers and body, connect and
    ''' send). A failure in either of the first two is logged, and the message is still created and
    ''' sent with whatever had been set up.
    ''' </summary>
    Public Shared Function SendEmail(ByVal SMTP_USER As String, ByVal SMTP_PWD As String, ByVal SMTP_SERVER As String, ByVal SMTP_EMAIL As String, ByVal SMTP_EMAILANTWORT As String, ByVal SMTP_Port As String, ByVal SMTP_Alias As String, ByVal Betreff As String, ByVal EMAIL_To As String, ByVal EMAIL_Cc As String, ByVal EMAIL_Bcc As String, ByVal EMAIL_Text As String, ByVal EMAIL_HTML As String, ByVal EMAIL_Dateien As String, ByVal EMAIL_HTML_JN As Boolean, ByVal EMAIL_SHTML_JN As Boolean, ByVal Profil As String, ByVal sPrio As String, ByVal sAnwender As String, ByVal bBestätigung As Boolean, ByVal lMailNummer As String, ByVal iProtokollart As Integer) As Boolean

        altatecWriteLine("Sende Emails von: " & SMTP_USER & " / User: " & sAnwender & " / " & "Betreff: " & Betreff, "weiß", 0, True, lMailNummer, "", sAnwender, "SendEmail", False, False)

        Dim builder As New MailBuilder()

        SendEmail = False

        Dim sFehlerZeile As String = ""
        Dim iCount As Integer
        Dim aEmails() As String

        Dim sDateien() As String
        Dim sDatei As String
        Dim intAnzahl As Integer

        Try
            sFehlerZeile = "1000"
            If EMAIL_Dateien IsNot Nothing Then
                sFehlerZeile = "1010"
                If Not EMAIL_Dateien.Trim = "" Then
                    sFehlerZeile = "1020"

                    ' Attachment paths are separated by '|'. The loop stops at UBound-1, so only
                    ' segments followed by a '|' are read: 'a.pdf|b.pdf|' attaches both files,
                    ' while a lone 'a.pdf' without a separator attaches nothing.
                    sDateien = Split(EMAIL_Dateien, "|")
                    sFehlerZeile = "1030"
                    If sDateien IsNot Nothing Then
                        sFehlerZeile = "1040"

                        For intAnzahl = 0 To UBound(sDateien) - 1
                            sFehlerZeile = "1050"

                            If sDateien(intAnzahl) IsNot Nothing Then
                                sFehlerZeile = "1060"
                                If Not sDateien(intAnzahl).Trim = "" Then
                                    sFehlerZeile = "1070"

                                    sDatei = sDateien(intAnzahl)

                                    sFehlerZeile = "1110"
                                    ' Paths containing USERHOME\ are rebased onto gWAVPfad,
                                    ' keeping everything from USERHOME\ on. Example:
                                    ' 'X:\Daten\USERHOME\a.pdf' has length 23 and USERHOME\ at
                                    ' position 10. Right therefore keeps 23-10+1 = 14 characters,
                                    ' 'USERHOME\a.pdf', and gWAVPfad is prefixed to that text. The
                                    ' second InStr finds the same position as the upper-cased
                                    ' search because Option Compare Text ignores case.
                                    If InStr(sDatei.ToUpper, "USERHOME\") <> 0 Then
                                        sDatei = gWAVPfad & Right(sDatei, Len(sDatei) - InStr(sDatei, "USERHOME\") + 1)
                                    End If

                                    sFehlerZeile = "1120"
                                    ' A missing file is logged and skipped, and the mail is still
                                    ' sent without it.
                                    If FileExists(sDatei) Then
                                        sFehlerZeile = "1130"
                                        builder.AddAttachment(sDatei)
                                        sFehlerZeile = "1140"
                                        altatecWriteLine(" Sende Datei '" & sDatei & "'.", "gelb", 0, True, lMailNummer, "", sAnwender, "SendEmail", False, False)
                                        sFehlerZeile = "1150"

                                    Else
                                        altatecWriteLine("Fehler! Konnte Datei '" & sDatei & "' nicht versenden!", "drot", 3000, True, lMailNummer, "", sAnwender, "SendEmail", False, False)
                                    End If

                                End If
                            End If
                        Next intAnzahl
                    End If
                End If
            End If

        Catch ex As Exception
            ' An exception here stops any further attachments from being added, but it does not
            ' stop the send.
            altatecWriteLine(" AddAttachment (" & sFehlerZeile & ") | " & getErr(ex), "drot", 15000, True, lMailNummer, "", sAnwender, "SendEmail", False, False)

        End Try

        Dim parser As MailAddressParser

        Try
            ' Sender and reply-to are set only when the address contains '@', and both carry the
            ' alias resolved by getPortFromSMTPUsername.
            If InStr(1, SMTP_EMAIL, "@") <> 0 Then
                builder.From.Add(New MailBox(SMTP_EMAIL, SMTP_Alias))
            End If

            If InStr(1, SMTP_EMAILANTWORT, "@") <> 0 Then
                builder.ReplyTo.Add(New MailBox(SMTP_EMAILANTWORT, SMTP_Alias))
            End If

            parser = New MailAddressParser

            ' Recipient lists are ';'-separated. A value without ';' is parsed as one address;
            ' otherwise each trimmed part containing '@' is parsed, so empty parts are ignored.
            ' Only the first mailbox returned by ParseOne is added for each part. The Cc and Bcc
            ' lists below follow the same rule.
            If InStr(1, EMAIL_To, "@") <> 0 Then
                If InStr(EMAIL_To, ";") = 0 Then
                    builder.To.Add(parser.ParseOne(EMAIL_To).GetMailboxes.Item(0))
                Else
                    aEmails = Split(EMAIL_To, ";")
                    For iCount = 0 To UBound(aEmails)
                        If Not aEmails(iCount) Is Nothing Then
                            If InStr(aEmails(iCount), "@") <> 0 Then
                                builder.To.Add(parser.ParseOne(aEmails(iCount).Trim).GetMailboxes.Item(0))
                            End If
                        End If
                    Next
                End If
            End If
            If InStr(1, EMAIL_Cc, "@") <> 0 Then
                If InStr(EMAIL_Cc, ";") = 0 Then
                    builder.Cc.Add(parser.ParseOne(EMAIL_Cc).GetMailboxes.Item(0))
                Else
                    aEmails = Split(EMAIL_Cc, ";")
                    For iCount = 0 To UBound(aEmails)
                        If Not aEmails(iCount) Is Nothing Then
                            If InStr(aEmails(iCount), "@") <> 0 Then
                                builder.Cc.Add(parser.ParseOne(aEmails(iCount).Trim).GetMailboxes.Item(0))
                            End If
                        End If
                    Next
                End If
            End If

            ' Collapses the empty list entries left by the BCC merge in StartSMTPMailer before the
            ' list is split.
            EMAIL_Bcc = EMAIL_Bcc.Replace("; ;", ";")
            EMAIL_Bcc = EMAIL_Bcc.Replace(";;", ";")
            If InStr(1, EMAIL_Bcc, "@") <> 0 Then
                If InStr(EMAIL_Bcc, ";") = 0 Then
                    builder.Bcc.Add(parser.ParseOne(EMAIL_Bcc).GetMailboxes.Item(0))
                Else
                    aEmails = Split(EMAIL_Bcc, ";")
                    For iCount = 0 To UBound(aEmails)
                        If Not aEmails(iCount) Is Nothing Then
                            If InStr(aEmails(iCount), "@") <> 0 Then
                                builder.Bcc.Add(parser.ParseOne(aEmails(iCount).Trim).GetMailboxes.Item(0))
                            End If
                        End If
                    Next
                End If
            End If
            builder.Subject = Betreff


            builder.Html = EMAIL_HTML
            builder.Text = EMAIL_Text


            builder.CreatePlainTextAutomatically = True

            ' Priority matches 'HIGH' or 'LOW' in any letter case; any other value leaves the
            ' builder's default priority.
            If sPrio.ToUpper = "HIGH" Then
                builder.PriorityHigh()
            End If

            If sPrio.ToUpper = "LOW" Then
                builder.PriorityLow()
            End If

            ' A read receipt is requested when the row's Ue49 flag was true.
            If bBestätigung = True Then
                builder.RequestReadReceipt()
            End If

        Catch ex As Exception
            ' A failure, for example while parsing an address, skips the remaining header and body
            ' settings of this block, but the message is still created and sent below.
            altatecWriteLine(" 1 | " & getErr(ex), "drot", 15000, True, lMailNummer, "", sAnwender, "SendEmail", False, False)

        End Try

        Dim sTestLine As String = ""
        Try
            sTestLine = "1000"
            Dim email As IMail = builder.Create()

            Using smtp As New Smtp

                sTestLine = "1010"

                sTestLine = "1020"
                AddHandler smtp.ServerCertificateValidate, AddressOf ValidateCertificate

                sTestLine = "1030"
                ' iProtokollart selects how to connect and log in. 0 is a plain connection with
                ' Login and 1 is a plain connection with UseBestLogin. 2 uses implicit SSL on the
                ' given port. 3 and 4 upgrade a plain connection with StartTLS before Login or
                ' UseBestLogin respectively. Cases 0 to 4 need a numeric SMTP_Port; an empty or
                ' non-numeric port throws in CInt and the send fails.
                Select Case iProtokollart
                    Case 0
                        smtp.Connect(SMTP_SERVER, CInt(SMTP_Port))
                        smtp.Login(SMTP_USER, SMTP_PWD)
                    Case 1
                        smtp.Connect(SMTP_SERVER, CInt(SMTP_Port))
                        smtp.UseBestLogin(SMTP_USER, SMTP_PWD)
                    Case 2
                        smtp.ConnectSSL(SMTP_SERVER, CInt(SMTP_Port))
                        smtp.UseBestLogin(SMTP_USER, SMTP_PWD)
                    Case 3
                        smtp.Connect(SMTP_SERVER, CInt(SMTP_Port))
                        smtp.StartTLS()
                        smtp.Login(SMTP_USER, SMTP_PWD)
                    Case 4
                        smtp.Connect(SMTP_SERVER, CInt(SMTP_Port))
                        smtp.StartTLS()
                        smtp.UseBestLogin(SMTP_USER, SMTP_PWD)
                    Case Else
                        ' Any other protocol value uses implicit SSL on the library's default port
                        ' and ignores SMTP_Port.
                        smtp.ConnectSSL(SMTP_SERVER)
                        smtp.UseBestLogin(SMTP_USER, SMTP_PWD)

                End Select

                sTestLine = "1040"
                ' The 15 minute timeouts are set after connect and login, so they apply only to
                ' the message transfer.
                Dim t As TimeSpan = TimeSpan.FromMinutes(15)

                sTestLine = "1050"
                smtp.SendTimeout = t
                smtp.ReceiveTimeout = t

                sTestLine = "1060"

                sTestLine = "1070"
                Dim result As ISendMessageResult = smtp.SendMessage(email)

                sTestLine = "1080"
                Dim sLogText As String = ""
                Dim i As Integer = 0
                sTestLine = "1090"
                ' Collects every server reply as a 'Code | Message | Status' line for the mail's
                ' log, leaving out the DATA prompt that asks for the message body.
                For i = 0 To result.AllResponses.Count - 1

                    If result.AllResponses(i).Message <> "End data with <CR><LF>.<CR><LF>" Then

                        sLogText &= result.AllResponses(i).Code & " | "
                        sLogText &= result.AllResponses(i).Message & " | "
                        sLogText &= result.AllResponses(i).Status & vbNewLine
                    End If

                Next

                sTestLine = "1100"

                ' A reply about an unknown mailbox gets an explanation appended for the user; the
                ' result status below still decides success.
                If InStr(sLogText, "User unknown in virtual mailbox table", CompareMethod.Text) <> 0 Then
                    sLogText &= vbNewLine & vbNewLine & "Ihre E-Mail konnte an die oben genannten E-Mailadressen nicht zugestellt werden." & vbNewLine
                    sLogText &= "Bitte überprüfen Sie die E-Mailadressen auf korrekte Schreibweise und senden" & vbNewLine
                    sLogText &= "Sie die E-Mail ggf. erneut. Sollten Sie mehrere E-Mailadressen beim Versand angegeben haben," & vbNewLine
                    sLogText &= "wurde die E-Mail an die korrekten E-Mailadressen erfolgreich versendet."
                End If

                sTestLine = "1110"
                ' Status 0 counts as success and is logged in yellow. Any other status is logged
                ' in red and makes the caller count a failure.
                If result.Status = 0 Then
                    altatecWriteLine(sLogText, "gelb", 0, True, lMailNummer, "", sAnwender, "SendEmail", False, False)
                    SendEmail = True
                Else
                    altatecWriteLine(sLogText, "rot", 5000, True, lMailNummer, "", sAnwender, "SendEmail", False, False)
                    SendEmail = False
                End If

                sTestLine = "1120"
                smtp.Close()
                sTestLine = "1130"
            End Using

        Catch ex As Exception
            ' Errors from message creation, connection, login and sending all land here with the
            ' last reached sTestLine and return False.
            altatecWriteLine(getErr(ex) & vbNewLine & "FehlerZeile: " & sTestLine, "drot", 5000, True, lMailNummer, "", sAnwender, "SendEmail", False, False)

            SendEmail = False
        End Try

        If SendEmail Then altatecWriteLine(" Email wurde erfolgreich versendet!", "blau", 0, True, lMailNummer, "", sAnwender, "SendEmail", False, False)

    End Function

    ''' <summary>
    ''' Handles the server certificate check of each Smtp connection in SendEmail. The certificate
    ''' is accepted only when the platform's own validation reported no SSL policy errors; any name
    ''' or chain problem marks it invalid. If the handler throws, the error is logged and IsValid
    ''' keeps the value it had.
    ''' </summary>
    Public Shared Sub ValidateCertificate(ByVal sender As Object, ByVal e As ServerCertificateValidateEventArgs)
        Try
            Dim cert As X509Certificate2 = e.Certificate
            Dim subject As String = cert.Subject
            If e.SslPolicyErrors = System.Net.Security.SslPolicyErrors.None Then
                e.IsValid = True
            Else
                e.IsValid = False
            End If
        Catch ex As Exception
            altatecWriteLine("ValidateCertificate | " & getErr(ex), "drot", 15000, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the stored SendeFehler count of one korrespondenz row, which StartSMTPMailer uses to
    ''' choose between retry and final failure. It opens its own connection from DB_ConnString and
    ''' passes the id as a query parameter. A missing row and any exception, which the empty Catch
    ''' swallows, both yield 0, so an unreadable count restarts the retry counting.
    ''' </summary>
    Public Shared Function GetAnzahlSendeFehler(ByVal sKorrID As String) As Integer
        Dim sSQL As String
        Dim FehlerCount As Integer = 0
        Try
            sSQL = "SELECT SendeFehler FROM korrespondenz WHERE Nummer=@Nummer;"

            Using sqlConI As New MySqlConnection
            sqlConI.ConnectionString = DB_ConnString
            sqlConI.Open()

            Using sqlCommand As MySqlCommand = New MySqlCommand(sSQL, sqlConI)

                ' A CommandTimeout of 0 lets the command wait without a limit.
                sqlCommand.CommandTimeout = 0
                sqlCommand.Parameters.AddWithValue("@Nummer", sKorrID)

                Using sqlDataReaderI As MySqlDataReader = sqlCommand.ExecuteReader

                    If sqlDataReaderI.HasRows Then

                        sqlDataReaderI.Read()

                        ' Only the first row is read, and its value goes through NullConverter
                        ' before CInt.
                        FehlerCount = CInt(NullConverter(sqlDataReaderI, "SendeFehler"))

                    End If

                    sqlDataReaderI.Close()
                    sqlDataReaderI.Dispose()

                End Using

                sqlCommand.Connection.Close()
                sqlCommand.Connection.Dispose()

                sqlCommand.Dispose()

            End Using

            sqlConI.Close()
            sqlConI.Dispose()
            End Using

        Catch ex As Exception

        End Try

        Return FehlerCount
    End Function

End Class
