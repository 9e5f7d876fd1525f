' Sends the email composed in this window. After checking that a subject and a To recipient are
' present and that validateData passes, SendMail reads the HTML body from the editor and
' normalises the recipient lists into a Mail object. It copies local images and attachments into a
' per-message folder, records attachments and remarks in the database, and hands the mail to
' EvmeLio.SendMail. It then closes the window and shuts the application down. Each stage has its
' own Try block, so most failures are only logged and later stages still run with the values set
' so far.
Imports System.IO
Imports System.Windows.Controls.Primitives
Imports Telerik.Windows.Controls
Imports brinoFen

Partial Public Class MainWindow
    Inherits Window
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Returns with only a message box when the subject or To field is blank. After a successful
    ''' send the window closes and Application.Current.Shutdown is called, so nothing else runs in
    ''' this window.
    ''' </summary>
    Public Sub SendMail()
        ' Holds a stage marker that is quoted in every log line to show which stage failed. It is
        ' reassigned before each stage and is not an error object.
        Dim e As String

        ' The blank-field checks run before the send buttons are disabled, so an early Exit Sub
        ' leaves the buttons usable. Trim makes a subject of only spaces count as blank.
        Try
            If tbxSubject.Text.Trim = "" Then
                altatecClass.MsgBox2("Bitte geben Sie einen Betreff ein!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk)
                Exit Sub
            End If
        Catch ex As Exception

        End Try
        Try
            If tbxAddresseeTo.Text.Trim = "" Then
                altatecClass.MsgBox2("Bitte geben Sie einen Empfänger ein!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Asterisk)
                Exit Sub
            End If

        Catch ex As Exception
        End Try

        e = ""
        ' Both send buttons are disabled to block a second send while this one runs. The
        ' validation-failure, send-failure and outer-exception paths re-enable them. A successful
        ' send closes the window instead.
        Me.btnSend.IsEnabled = False
        Me.btnSend2.IsEnabled = False
        _DateNow = DateTime.Now
        Try
            ' When validateData returns False, control falls through to the re-enable lines after
            ' this If and nothing is sent.
            If validateData() Then

                e = "6986000"
                ' Ausgaben ermitteln
                Dim body = ""
                Dim subject = ""
                Dim plainTextBody As String = ""

                Try
                    popAddresses.IsOpen = False
                    ' DoEvents processes pending window messages so the closed address popup, and
                    ' later the opened busy popup, are handled before the long-running work below
                    ' starts.
                    System.Windows.Forms.Application.DoEvents()
                    body = wpfHtmlEditor1.Content.GetBodyHtml()
                    ' plainTextBody starts empty here. After it has been passed to
                    ' ReplaceValuesInString, the Updateformular and Updatelink checks below
                    ' compare its value.
                    plainTextBody = ""
                    subject = tbxSubject.Text

                    popBusy.Placement = PlacementMode.Center
                    popBusy.IsOpen = True
                    System.Windows.Forms.Application.DoEvents()
                Catch ex As Exception
                    ' Failures in a stage are logged with the stage marker. The message box
                    ' appears only for one specific user name, so other users see nothing and the
                    ' method carries on with whatever body and subject were read.
                    altatecClass.WriteLineToDBLog("Zeile: " & e & vbNewLine & altatecClass.getErr(ex))
                    If altatecClass.Username = "Erika Beispiel" Then
                        altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "SendMail 11", MessageBoxImage.Asterisk)
                    End If
                End Try
                e = "6986010"
                ' Empfängerliste ermitteln
                Dim empfaengerTo As String = ""
                Dim empfaengerCC As String = ""
                Dim empfaengerBCC As String = ""
                Try
                    empfaengerTo = Me.tbxAddresseeTo.Text.Trim()
                    empfaengerCC = Me.tbxAddresseeCC.Text.Trim()
                    empfaengerBCC = Me.tbxAddresseeBCC.Text.Trim()

                    ' After trimming, each list goes through Check_Email_Adress2 and its result
                    ' replaces the raw text. Empty CC and BCC fields go through the same call.
                    empfaengerTo = altatecClass.Check_Email_Adress2(empfaengerTo)
                    empfaengerCC = altatecClass.Check_Email_Adress2(empfaengerCC)
                    empfaengerBCC = altatecClass.Check_Email_Adress2(empfaengerBCC)
                Catch ex As Exception
                    altatecClass.WriteLineToDBLog("Zeile: " & e & vbNewLine & altatecClass.getErr(ex))
                    If altatecClass.Username = "Erika Beispiel" Then
                        altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "SendMail 12", MessageBoxImage.Asterisk)
                    End If
                End Try


                e = "6986020"
                ' Email Adress Namen für zukünftige Mails hinzufügen
                Try
                    ' Recipients are registered with AddEmailAddi here, before sending, and again
                    ' after a successful send using values read freshly from the text boxes.
                    EvmeLio.AddEmailAddi(empfaengerTo)
                    EvmeLio.AddEmailAddi(empfaengerCC)
                    EvmeLio.AddEmailAddi(empfaengerBCC)
                Catch ex As Exception
                    altatecClass.WriteLineToDBLog("Zeile: " & e & vbNewLine & altatecClass.getErr(ex))
                    If altatecClass.Username = "Erika Beispiel" Then
                        altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "SendMail 13", MessageBoxImage.Asterisk)
                    End If
                End Try

                ' Plain Text ermitteln
                Dim plainBody As String = ""
                Try
                    ' Placeholders in the HTML are filled from gASPNummer, _ASP and
                    ' gALTATECNummer. Then the editor attributes contentEditable=true and
                    ' id=testID are stripped so they do not reach the recipient.
                    body = EvmeLio.ReplaceValuesInString(body, 0, altatecClass.gASPNummer, Me._ASP, altatecClass.gALTATECNummer, plainTextBody)
                    body = body.Replace(" contentEditable=true", "").Replace(" id=testID", "")


                    ' Depending on plainTextBody, one fixed image from gWAVPfad is added to the
                    ' attachment list, so the attachment loop further down copies and records it
                    ' like any other attachment.
                    If plainTextBody = "Updateformular" Then
                        ' Updateformular
                        Me.addAttachment(New ListBoxAttachmentItem(Nothing, Path.Combine(altatecClass.gWAVPfad, "update_anfordern.jpg")))
                    End If
                    If plainTextBody = "Updatelink" Then
                        ' Updatelink
                        Me.addAttachment(New ListBoxAttachmentItem(Nothing, Path.Combine(altatecClass.gWAVPfad, "update_download.jpg")))
                    End If

                    [String].Join("|", Me.Attachment.Select(Function(item) item.CompleteFilePath).ToList())

                    plainBody = EvmeLio.HtmlToText(body)
                Catch ex As Exception
                    altatecClass.WriteLineToDBLog("Zeile: " & e & vbNewLine & altatecClass.getErr(ex))
                    If altatecClass.Username = "Erika Beispiel" Then
                        altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "SendMail 14", MessageBoxImage.Asterisk)
                    End If
                End Try

                e = "6986030"
                ' Mail Status auf 'Beantwortet' setzen
                Try
                    ' SendEmail_Korrnummer names the correspondence record this mail relates to,
                    ' and "0", the default when unset, means none. SendEmail_EmailAktionArt 1 sets
                    ' GeantwortetJN and 2 sets WeitergeleitetJN; any other value changes nothing.
                    ' This runs before the mail is sent.
                    If altatecClass.getREG("SendEmail_Korrnummer", "0") <> "0" Then
                        Select Case altatecClass.getREG("SendEmail_EmailAktionArt", "0")
                            Case "1"
                                ' Beantworten
                                altatecClass.SQLExecute("UPDATE Korrespondenz SET GeantwortetJN = -1 WHERE Nummer=" & altatecClass.getREG("SendEmail_Korrnummer", "0") & ";")
                            Case "2"
                                ' Weiterleiten
                                altatecClass.SQLExecute("UPDATE Korrespondenz SET WeitergeleitetJN = -1 WHERE Nummer=" & altatecClass.getREG("SendEmail_Korrnummer", "0") & ";")
                        End Select
                    End If

                Catch ex As Exception
                    altatecClass.WriteLineToDBLog("Zeile: " & e & vbNewLine & altatecClass.getErr(ex))
                    If altatecClass.Username = "Erika Beispiel" Then
                        altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "SendMail 15", MessageBoxImage.Asterisk)
                    End If
                End Try

                e = "6986040"
                ' Mail Objekt erzeugen und mit Daten füllen
                Dim mailtyp As MailType = 0
                Dim Mail As Mail = Nothing

                Try
                    ' gEMailPrg selects the MailType passed to the Mail constructor.
                    mailtyp = altatecClass.gEMailPrg
                    Mail = New Mail(mailtyp) With {
                        .From = _MailAccount,
                        .MailTo = empfaengerTo,
                        .MailCc = empfaengerCC,
                        .MailBcc = empfaengerBCC,
                        .Subject = subject,
                        .PlainText = plainBody,
                        .HTML = body,
                        .Prio = _Prio,
                        .ReadReply = tglReadReply.IsChecked
                    }

                    ' SelectedIndex is zero-based while the stored level is offset by one. The
                    ' first entry gives level 1, and no selection (index -1) gives 0.
                    Mail.PermissionLevel = cbxPermissionLevel.SelectedIndex + 1

                Catch ex As Exception
                    altatecClass.WriteLineToDBLog("Zeile: " & e & vbNewLine & altatecClass.getErr(ex), Mail.CorrespondenceNumber)
                    If altatecClass.Username = "Erika Beispiel" Then
                        altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "SendMail 16", MessageBoxImage.Asterisk)
                    End If
                End Try

                Try
                    If Strings.Right(Mail.MailTo, 1) <> ";" Then Mail.MailTo = Mail.MailTo & ";"
                    If Strings.Right(Mail.MailCc, 1) <> ";" Then Mail.MailCc = Mail.MailCc & ";"
                    If Strings.Right(Mail.MailBcc, 1) <> ";" Then Mail.MailBcc = Mail.MailBcc & ";"

                    ' A counter value is fetched only while NeueKorrNummer is empty, so a number
                    ' assigned earlier is reused, for example when sending is retried. The number
                    ' also names the output folder and links the attachment rows.
                    If NeueKorrNummer = "" Then
                        NeueKorrNummer = altatecClass.getZählerID("korrespondenz")
                    End If

                    Mail.CorrespondenceNumber = NeueKorrNummer
                    Mail.CorrespondenceName = altatecClass.getASPName(CLng(Val(altatecClass.gASPNummer)))
                    Mail.ProjectNumber = _ProjectNumber

                    ' The creation time combines the day from the date picker with the hour and
                    ' minute parsed from the time box, for example text 14:30 gives hour 14 and
                    ' minute 30. Seconds come from the picker value. Both strings are parsed with
                    ' the current culture.
                    Dim _date = DateTime.Parse(dtpSendDate.DateTimeText)
                    Dim _time = DateTime.Parse(Me.tbxSendTime.Text)
                    Dim pointInTime = New DateTime(_date.Year, _date.Month, _date.Day, _time.Hour, _time.Minute, _date.Second)

                    Mail.CreationDate = pointInTime.ToString()
                Catch ex As Exception
                    altatecClass.WriteLineToDBLog("Zeile: " & e & vbNewLine & altatecClass.getErr(ex), Mail.CorrespondenceNumber)
                    If altatecClass.Username = "Erika Beispiel" Then
                        altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "SendMail 1", MessageBoxImage.Asterisk)
                    End If

                End Try


                e = "6986050"
                Dim mailHtml As String = "", pfad As String = ""

                ' Pfad erzeugen
                Try
                    ' The output folder is user home\Email\OUT\yyyy_MM\correspondence number, and
                    ' each level is created when missing. The month folder comes from
                    ' DateTime.Now, not from the chosen send time.
                    pfad = IO.Path.Combine(altatecClass.getUserHome(altatecClass.Username), "Email", "OUT")
                    pfad = IO.Path.Combine(pfad, DateTime.Now.ToString("yyyy_MM"))
                    If IO.Directory.Exists(pfad) = False Then IO.Directory.CreateDirectory(pfad)
                    pfad = IO.Path.Combine(pfad, Mail.CorrespondenceNumber)
                    If IO.Directory.Exists(pfad) = False Then IO.Directory.CreateDirectory(pfad)

                    ' Alle Zeichen unnötig, die durch das ALTATEC-Link-System in die Emails gelangt sind
                    mailHtml = Strings.Replace(Mail.HTML, vbNewLine, "[% newline %]")
                    mailHtml = Strings.Replace(mailHtml, "file:///", "")
                    Mail.HTML = Strings.Replace(Mail.HTML, "file:///", "")

                Catch ex As Exception
                    altatecClass.WriteLineToDBLog("Zeile: " & e & vbNewLine & altatecClass.getErr(ex), Mail.CorrespondenceNumber)
                    If altatecClass.Username = "Erika Beispiel" Then
                        altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "SendMail 2", MessageBoxImage.Asterisk)
                    End If
                End Try

                e = "6986060"
                ' Cid Links wieder auf unsere Links ändern
                Try

                    ' Scans the HTML for each SRC= case-insensitively by searching an upper-cased
                    ' copy. IndexOf only tests whether another SRC= remains from vStartpos, while
                    ' InStr gives its position. The loop ends when none remains or after 1000
                    ' passes.
                    Dim vStartpos As Integer = 1
                    Dim myCompareHtml As String = Mail.HTML
                    Dim imagePath As String = ""
                    Dim passCount As Integer = 0
                    Do
                        If myCompareHtml.ToUpper.IndexOf("SRC=", vStartpos) = -1 Then Exit Do
                        passCount = passCount + 1
                        If passCount > 1000 Then Exit Do
                        ' Takes the text after SRC=" up to the next double quote. For <img
                        ' src="a.jpg">, InStr returns 6 and the length is 17, so Right keeps
                        ' 17-6-4=7 characters, a.jpg">. Left then cuts at the quote, leaving
                        ' a.jpg. Without a closing quote, Math.Max yields an empty path.
                        imagePath = Strings.Right(myCompareHtml, Strings.Len(myCompareHtml) - Strings.InStr(vStartpos, UCase(myCompareHtml), "SRC=") - 4)
                        imagePath = Strings.Left(imagePath, Math.Max(Strings.InStr(1, imagePath, """") - 1, 0))
                        Dim srcText As String = imagePath
                        ' A leading .. is replaced by the drive Z:, for example ..\bilder\x.jpg
                        ' becomes Z:\bilder\x.jpg. srcText keeps the text as found, for the
                        ' replacement in mailHtml.
                        If Strings.Left(imagePath, 2) = ".." Then
                            imagePath = "Z:" & Strings.Right(imagePath, Strings.Len(imagePath) - 2)
                        End If
                        ' change virtual path to server path
                        If imagePath.Contains("about:") Then
                            If Not imagePath.Contains("%%WAVPFAD%%") Then
                                imagePath = imagePath.Replace("about:", "")
                            End If
                        End If
                        ' Only replace relative path links (not web url links like www..., http://...)
                        If InStr(imagePath, "http://") = 0 And InStr(imagePath, "https://") = 0 AndAlso InStr(imagePath, altatecClass.gWAVPfad) = 0 Then
                            ' The copy's file name drops spaces, for example my pic.jpg is stored
                            ' as mypic.jpg in the output folder.
                            Dim filename = IO.Path.GetFileName(imagePath).Replace(" ", "")
                            Dim _target = IO.Path.Combine(pfad, filename)

                            imagePath = Strings.Replace(imagePath, """", "")
                            imagePath = Strings.Replace(imagePath, "%20", " ")

                            imagePath = imagePath.Replace("about:%%WAVPFAD%%", altatecClass.gWAVPfad)

                            ' Only existing files are copied. Afterwards, the resolved path in
                            ' Mail.HTML and the original src text in mailHtml both point to the
                            ' copy. Sources that do not exist keep their text.
                            If IO.File.Exists(imagePath) = True Then
                                FileCopy(imagePath, _target)
                                Strings.Replace(Strings.Replace(Strings.LCase(filename), "htmlemail", ""), ".jpg", "")
                                If IO.File.Exists(_target) = False Then IO.File.Copy(imagePath, _target)

                                Mail.HTML = Mail.HTML.Replace(imagePath, _target)
                                mailHtml = mailHtml.Replace(srcText, _target)
                            End If
                        End If


                        ' Moves the search start one position past the SRC= just handled, so the
                        ' next pass finds the following occurrence.
                        vStartpos = InStr(vStartpos, UCase(myCompareHtml), "SRC=") + 1
                    Loop

                    ' The working copy mailHtml, with its src replacements and restored line
                    ' breaks, becomes the final HTML body.
                    Mail.HTML = mailHtml.Replace("[% newline %]", vbNewLine)



                Catch ex As Exception
                    altatecClass.WriteLineToDBLog("Zeile: " & e & vbNewLine & altatecClass.getErr(ex), Mail.CorrespondenceNumber)
                    If altatecClass.Username = "Erika Beispiel" Then
                        altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "SendMail 3", MessageBoxImage.Asterisk)
                    End If
                End Try

                e = "6986070"
                ' Anhänge in Zielpfad kopieren
                Dim ii = 0
                Dim hasAttachments = False
                Dim sql As String = ""

                ' Collects copied target paths separated by |, with a trailing separator. For
                ' example, two files give "...\a.pdf|...\b.doc|".
                Dim sb = New System.Text.StringBuilder()
                Try

                    For Each item As ListBoxAttachmentItem In Me.Attachment
                        Dim fi As FileInfo = New FileInfo(item.CompleteFilePath)
                        Dim targetPath = IO.Path.Combine(pfad, fi.Name)

                        ' A file already present in the output folder is not copied again, but it
                        ' still gets a database row and is still attached.
                        If altatecClass.FileExists(IO.Path.Combine(pfad, item.FileName)) = False Then
                            altatecClass.WriteLineToDBLog("Quellanhang: '" & item.CompleteFilePath & "', Zielanhang: '" & targetPath & "'", Mail.CorrespondenceNumber)

                            IO.File.Copy(item.CompleteFilePath, targetPath, True)
                        End If

                        ' ii numbers the attachments from 1 in list order and is stored as
                        ' Position.
                        ii += 1

                        ' The stored folder has its gWAVPfad prefix replaced by %%WAVPFAD%% and
                        ' ends in a backslash. The file type is the upper-cased extension without
                        ' the dot, for example report.pdf gives PDF. The size is the source file
                        ' length in bytes.
                        sql = "INSERT INTO attachments "
                        sql += "(`KorrNummer`, `Dateiname`, `Dateityp`, `Pfad`, `Dateigroesse`, `Position`)"
                        sql += " VALUES "
                        sql += "(" & Mail.CorrespondenceNumber & ", '" &
                          altatecClass.getSQLConvert(fi.Name) & "', '" &
                          fi.Extension.Replace(".", "").ToUpper & "', '" &
                          altatecClass.getSQLConvert(pfad.Replace(altatecClass.gWAVPfad, "%%WAVPFAD%%") & "\") &
                          "', " & fi.Length & ", " & ii & ");"
                        altatecClass.SQLExecute(sql)

                        hasAttachments = True

                        sb.Append(targetPath & "|")
                    Next

                    Mail.Attachment = sb.ToString()

                Catch ex As Exception
                    altatecClass.WriteLineToDBLog("Zeile: " & e & vbNewLine & altatecClass.getErr(ex), Mail.CorrespondenceNumber)
                    Mail.Attachment = sb.ToString()
                    ' Unlike most stages, an attachment failure is always shown to the user.
                    ' Mail.Attachment still receives the paths gathered so far, and sending
                    ' continues.
                    altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "SendMail 4", MessageBoxImage.Asterisk)
                End Try
                e = "6986080"

                Try
                    ' A send failure stops the method. The error is shown, the buttons are
                    ' re-enabled, and the window stays open for another attempt.
                    EvmeLio.SendMail(Mail)

                    ' Email Adress Namen für zukünftige Mails hinzufügen
                    EvmeLio.AddEmailAddi(altatecClass.Check_Email_Adress2(Me.tbxAddresseeTo.Text))
                    EvmeLio.AddEmailAddi(altatecClass.Check_Email_Adress2(Me.tbxAddresseeCC.Text))
                    EvmeLio.AddEmailAddi(altatecClass.Check_Email_Adress2(Me.tbxAddresseeBCC.Text))

                Catch ex As Exception
                    altatecClass.WriteLineToDBLog("Zeile: " & e & vbNewLine & altatecClass.getErr(ex), Mail.CorrespondenceNumber)
                    altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "SendMail 5", MessageBoxImage.Asterisk)
                    Me.btnSend.IsEnabled = True
                    Me.btnSend2.IsEnabled = True
                    Exit Sub

                End Try

                Try
                    e = "6986090"
                    ' attachmentjn is set only after a successful send, and only when at least one
                    ' attachment row was written.
                    If hasAttachments Then
                        sql = "UPDATE korrespondenz SET attachmentjn=-1 WHERE Nummer=" & Mail.CorrespondenceNumber & ";"
                        altatecClass.SQLExecute(sql)
                    End If
                    e = "6986100"

                Catch ex As Exception
                    altatecClass.WriteLineToDBLog("Zeile: " & e & vbNewLine & altatecClass.getErr(ex), Mail.CorrespondenceNumber)
                    If altatecClass.Username = "Erika Beispiel" Then
                        altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "SendMail 17", MessageBoxImage.Asterisk)
                    End If

                End Try

                e = "986150"
                Try
                    Dim allRec As String = String.Empty
                    ' The remark goes into InterneBemerkungen on the correspondence record. An
                    ' empty remark field still runs the update, with an empty string.
                    Dim BemerkungText As String = Me.tbxBemerkungen.Text.Trim
                    Dim sqlText As String = ""

                    If Not BemerkungText Is Nothing Then
                        sqlText = "UPDATE korrespondenz SET InterneBemerkungen='" & altatecClass.getSQLConvert(BemerkungText) & "' WHERE Nummer=" & Mail.CorrespondenceNumber & ";"
                    Else
                        sqlText = ""
                    End If

                    If sqlText <> "" Then altatecClass.SQLExecute(sqlText)
                Catch ex As Exception
                    altatecClass.WriteLineToDBLog("Zeile: " & e & vbNewLine & altatecClass.getErr(ex), Mail.CorrespondenceNumber)
                End Try


                Try
                    e = "6986110"
                    ' Both flags are set first so they are already in place when Close runs.
                    _CanClose = True
                    e = "6986111"
                    _CloseInstantly = True
                    e = "6986112"
                    Me.Close()
                Catch ex As Exception
                    altatecClass.WriteLineToDBLog("Zeile: " & e & vbNewLine & altatecClass.getErr(ex), Mail.CorrespondenceNumber)
                    If altatecClass.Username = "Erika Beispiel" Then
                        altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "SendMail 18", MessageBoxImage.Asterisk)
                    End If
                End Try


                Try
                    e = "6986120"
                    ' After a successful send the whole application is shut down, not just this
                    ' window.
                    Application.Current.Shutdown()

                Catch ex As Exception
                    altatecClass.WriteLineToDBLog("Zeile: " & e & vbNewLine & altatecClass.getErr(ex), Mail.CorrespondenceNumber)
                End Try

                ' Skips the button re-enabling below. Finally still closes the busy popup.
                Exit Sub
            End If

            Me.btnSend.IsEnabled = True
            Me.btnSend2.IsEnabled = True

        Catch ex As Exception
            ' Any exception not caught by an inner block is logged here, and the buttons are
            ' re-enabled.
            altatecClass.WriteErrLog(ex, "SendMail 7")

            Me.btnSend.IsEnabled = True
            Me.btnSend2.IsEnabled = True

        Finally
            ' The busy popup is closed on every exit from the outer Try, whether the send
            ' succeeded, failed validation or threw.
            popBusy.IsOpen = False
        End Try

    End Sub


End Class
