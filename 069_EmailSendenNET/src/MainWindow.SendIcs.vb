' Builds a calendar mail from stored settings and sends it, records its attachments in the
' database, and then shuts the application down. The To, Cc and Bcc lists are read and given a
' trailing semicolon. They are then checked with Check_Email_Adress2 and registered with EvmeLio
' before they are placed on the Mail object. Attachments are copied into a folder for the month
' and the correspondence number, and each copy gets a row in the attachments table. The
' pipe-joined destination paths become the mail's Attachment. NeueKorrNummer is the one number
' that links the folder name, the attachment rows and the final korrespondenz update.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows
Imports brinoFen

Partial Public Class MainWindow
    Inherits System.Windows.Window
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Sends the calendar mail built from stored settings and always ends by shutting the
    ''' application down. The inner Try blocks for steps 05 and 06 show a message and then end the
    ''' application without sending; the others only show a message and let the following steps run.
    ''' </summary>
    Public Sub SendICSTerminMail()
        ' Holds the code of the last step reached, for example "04". The outer Catch appends it to
        ' its message so the failing step can be located.
        Dim mErrString As String = ""
        Try
            mErrString = "00"
            mErrString = "01"
            System.Windows.Forms.Application.DoEvents()

            Dim mBody As String = "An dieser Email ist eine Kalenderdatei angehängt!"
            Dim mBetreff As String = altatecClass.getREG("SendEmail_Betreff", "")

            Dim mReceivers As String = Me.appendSemicolon(altatecClass.getREG("SendEmail_To", ""))
            Dim mCcReceivers As String = Me.appendSemicolon(altatecClass.getREG("SendEmail_Cc", ""))
            Dim mBccReceivers As String = Me.appendSemicolon(altatecClass.getREG("SendEmail_Bcc", ""))

            mReceivers = altatecClass.Check_Email_Adress2(mReceivers)
            mCcReceivers = altatecClass.Check_Email_Adress2(mCcReceivers)
            mBccReceivers = altatecClass.Check_Email_Adress2(mBccReceivers)

            EvmeLio.AddEmailAddi(mReceivers)
            EvmeLio.AddEmailAddi(mCcReceivers)
            EvmeLio.AddEmailAddi(mBccReceivers)

            mErrString = "02"
            Dim attachmentPaths = (From item In Me.Attachment Select item.CompleteFilePath).ToList

            Dim att As String = String.Join("|", attachmentPaths)

            mErrString = "03"
            ' The original correspondence is marked answered only when a number is stored and the
            ' action type is "1". The stored text must also parse as a Long, so only numeric text
            ' reaches the UPDATE string; text that does not parse skips the update.
            If altatecClass.getREG("SendEmail_Korrnummer", "0") <> "0" Then
                Dim emailAktionArt = altatecClass.getREG("SendEmail_EmailAktionArt", "0")
                If emailAktionArt = "1" Then
                    '[GeantwortetJN]
                    Dim mKorrNummer As Long
                    If Long.TryParse(altatecClass.getREG("SendEmail_Korrnummer", "0"), mKorrNummer) Then
                        altatecClass.SQLExecute("UPDATE Korrespondenz SET GeantwortetJN = -1 WHERE Nummer=" & CStr(mKorrNummer) & ";", "", False)
                    End If
                End If
            End If

            mErrString = "04"
            Dim mMailType As MailType = altatecClass.gEMailPrg
            Dim neueEmail As New Mail(mMailType)
            With neueEmail
                .From = Me._MailAccount
                .MailTo = mReceivers
                .MailCc = mCcReceivers
                .MailBcc = mBccReceivers
                .Subject = mBetreff
                .PlainText = mBody
                ' The combo box index is zero-based, so the first entry gives permission level 1.
                .PermissionLevel = cbxPermissionLevel.SelectedIndex + 1
                ' A failure here shows a message, and the method then continues with the fields
                ' set so far. For example, an unparsable time box leaves CreationDate unset, but
                ' the mail is still prepared and sent.
                Try
                    ' An empty list becomes ";" here, because Right("", 1) returns "", which
                    ' differs from ";".
                    If Right(.MailTo, 1) <> ";" Then .MailTo = .MailTo & ";"
                    If Right(.MailCc, 1) <> ";" Then .MailCc = .MailCc & ";"
                    If Right(.MailBcc, 1) <> ";" Then .MailBcc = .MailBcc & ";"
                    ' A new counter value is fetched only while NeueKorrNummer is empty, so a
                    ' number that already exists is reused.
                    If NeueKorrNummer = "" Then NeueKorrNummer = altatecClass.getZählerID("korrespondenz", "")
                    .CorrespondenceNumber = NeueKorrNummer
                    .CorrespondenceName = altatecClass.getASPName(CLng(Val(altatecClass.gASPNummer)), 0, "")
                    .ProjectNumber = Me._ProjectNumber
                    Dim mDate1 = DateTime.Parse(dtpSendDate.DateTimeText)
                    Dim mTime1 = DateTime.Parse(tbxSendTime.Text)
                    ' The day comes from the date picker, hour and minute come from the time box,
                    ' and seconds come from the date value. A time box reading 14:30 gives the
                    ' picked day at 14:30 with the picker's seconds.
                    Dim mDate2 = New Date(mDate1.Year, mDate1.Month, mDate1.Day, mTime1.Hour, mTime1.Minute, mDate1.Second)
                    ' ToString without a format uses the current culture's date and time pattern.
                    .CreationDate = mDate2.ToString
                Catch ex As Exception
                    altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "SendICSTerminMail 1", MessageBoxImage.Asterisk, MessageBoxOptions.None)
                End Try
            End With

            mErrString = "05"

            '// --- Neuer Pfad für Attachments ---
            '// Nicht mehr in Globals!, sondern in Users\<USER>\Email\OUT\YYYY_MM\<KorrNummer>
            Dim mPfad As String = ""
            Try
                ' The result is <user home>\Email\OUT\<yyyy_MM>\<KorrNummer>. For example, number
                ' 1234 gives ...\OUT\<yyyy_MM>\1234. If this fails, nothing is copied or sent
                ' and the application ends.
                mPfad = Path.Combine(altatecClass.getUserHome(altatecClass.Username), "Email", "OUT")
                mPfad = Path.Combine(mPfad, DateTime.Now.ToString("yyyy_MM"))
                If Not Directory.Exists(mPfad) Then
                    Directory.CreateDirectory(mPfad)
                End If
                mPfad = Path.Combine(mPfad, CStr(neueEmail.CorrespondenceNumber))
                If Not Directory.Exists(mPfad) Then
                    Directory.CreateDirectory(mPfad)
                End If
            Catch ex As Exception
                altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "SendICSTerminMail 2", MessageBoxImage.Asterisk, MessageBoxOptions.None)
                Application.Current.Shutdown()
                Return
            End Try

            mErrString = "06"
            Dim mattCount As Integer = 0
            Dim sqlTxt = ""
            Dim hatAttachments As Boolean = False
            Try
                Dim sBuilder As New System.Text.StringBuilder
                For Each lbai As ListBoxAttachmentItem In Me.Attachment

                    '//*** Jetzt zu Fuß! ***
                    Dim fn As New FileInfo(lbai.CompleteFilePath)
                    Dim destPath As String = Path.Combine(mPfad, fn.Name)
                    ' The existence check uses lbai.FileName, while the copy target uses fn.Name.
                    ' When the file already exists there, it is not copied again, but a database
                    ' row is still written for it.
                    If Not altatecClass.FileExists(Path.Combine(mPfad, lbai.FileName)) Then
                        File.Copy(lbai.CompleteFilePath, destPath, True)
                    End If
                    ' Position is numbered from 1 in list order, so the third attachment is stored
                    ' with Position 3.
                    mattCount = mattCount + 1
                    sqlTxt = "INSERT INTO attachments "
                    sqlTxt = sqlTxt & "(`KorrNummer`, `DateiName`, `DateiTyp`, `Pfad`, `Dateigroesse`, `Position`) VALUES "
                    ' The extension is stored without its dot and in upper case, so ".pdf" becomes
                    ' "PDF". In the stored folder path, gWAVPfad is replaced by %%WAVPFAD%% and a
                    ' trailing backslash is added.
                    sqlTxt = sqlTxt & "(" & CStr(neueEmail.CorrespondenceNumber) & ", '" & altatecClass.getSQLConvert(fn.Name) & "', '" & altatecClass.getSQLConvert(fn.Extension.Replace(".", "").ToUpper) & "', '" & altatecClass.getSQLConvert(mPfad.Replace(altatecClass.gWAVPfad, "%%WAVPFAD%%") & "\") & "', " & CStr(fn.Length) & ", " & CStr(mattCount) & ");"
                    altatecClass.SQLExecute(sqlTxt, "", False)
                    hatAttachments = True

                    ' Each path is followed by a separator, so two files give "a|b|" with a
                    ' trailing pipe.
                    sBuilder.Append(destPath & "|")
                Next
                neueEmail.Attachment = sBuilder.ToString
            Catch ex As Exception
                altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "SendICSTerminMail 3", MessageBoxImage.Asterisk, MessageBoxOptions.None)
                Application.Current.Shutdown()
                Return
            End Try

            '// --- Email versenden ---
            mErrString = "07"
            Try
                ' An error while sending or registering addresses only shows a message. Step 08
                ' still runs, so attachmentjn can be set even when the send failed.
                EvmeLio.SendICSMail(neueEmail)
                ' After sending, the addresses typed into the three text boxes are also checked
                ' and registered.
                EvmeLio.AddEmailAddi(altatecClass.Check_Email_Adress2(tbxAddresseeTo.Text))
                EvmeLio.AddEmailAddi(altatecClass.Check_Email_Adress2(tbxAddresseeCC.Text))
                EvmeLio.AddEmailAddi(altatecClass.Check_Email_Adress2(tbxAddresseeBCC.Text))
            Catch ex As Exception
                altatecClass.MsgBox2(altatecClass.getErr(ex), MessageBoxButton.OK, "SendICSTerminMail 4", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            End Try

            '// --- Änderungen in die DB schreiben ---
            mErrString = "08"
            ' The flag is set only when at least one attachment row was inserted. An empty
            ' attachment list leaves the correspondence unchanged.
            If hatAttachments = True Then
                sqlTxt = "UPDATE korrespondenz SET attachmentjn=-1 WHERE Nummer=" & CStr(neueEmail.CorrespondenceNumber) & ";"
                altatecClass.SQLExecute(sqlTxt, "", False)
            End If

            '// --- Job erledigt, brauche das Programm nicht mehr ---
            mErrString = "09"
            Me._CanClose = True
            Me._CloseInstantly = True
            Me.Close()
            Application.Current.Shutdown()

        Catch ex As Exception
            altatecClass.MsgBox2(altatecClass.getErr(ex) & vbCrLf & "Zeile: " & mErrString, MessageBoxButton.OK, "SendICSTerminMail 5", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            '// --- Damit es sich in unter XP nicht aufhängt (DasIstDieMail-WIN10-Event erzeugt EventLog-Einträge ohne Ende!)
        End Try

        ' This line also runs after the outer Catch, so an unexpected error still ends the
        ' application. On the success path Shutdown has already been called once above.
        Application.Current.Shutdown()
    End Sub

End Class
