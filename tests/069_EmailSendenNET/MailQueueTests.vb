Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Windows.Controls
Imports MySql.Data.MySqlClient
Imports brinoFen
Imports EmailSenden.NET

''' <summary>
''' EvmeLio.SendMail / the window's SendICSTerminMail (the "send" job of EmailSenden.NET): with EMailPrg 9 the mail is
''' queued in korrespondenz for the SMTP mailer service with the sender account's SMTP values.
''' </summary>
Public Class MailQueueTests

    Public Sub New()
        Konfig()
        altatecClass.gEMailPrg = "9"
        altatecClass.gALTATECNummer = "4711"
        ' The sender account: a POP3 row of this user, its address in Ort.
        Sql("DELETE FROM gruppen WHERE Gruppe='POP3' AND TEMP=@p0", Stamp)
        Sql("INSERT INTO gruppen (Gruppe, TEMP, Ort, Beschreibung, SMTPUsername, SMTPKennwort, SMTPComputer) VALUES ('POP3', @p0, @p1, 'smtp.example.test', 'smtpuser', 'geheim', 'MAILPC')", Stamp, Stamp & "@example.test")
    End Sub

    Private Function NewMail(subject As String) As Mail
        Return New Mail(MailType.AltatecMail) With {
            .Username = Stamp, .From = Stamp & "@example.test",
            .MailTo = "kunde@example.test;", .MailCc = "chef@example.test; ", .MailBcc = "",
            .Subject = subject, .PlainText = "Hallo", .HTML = "<p>Hallo</p>", .Prio = "H",
            .PermissionLevel = 3, .ProjectNumber = "P-17", .Attachment = "", .Notes = ""}
    End Function

    <Fact>
    Public Sub SendMail_QueuesTheMailForTheSmtpService()
        Dim mail = NewMail("Angebot " & Stamp)
        EvmeLio.SendMail(mail)

        Dim row = ReadRow(mail.CorrespondenceNumber)
        Assert.Equal("EA", row("KZ"))
        Assert.Equal("Noch nicht gesendet!", row("STATUS"))
        Assert.Equal("Postausgang", row("ePfad"))
        Assert.Equal("kunde@example.test", row("eTo"))
        Assert.Equal("chef@example.test", row("eCc"))
        Assert.Equal("Angebot " & Stamp, row("Betreff"))
        Assert.Equal("<p>Hallo</p>", row("eHTMLText"))
        Assert.Equal(Stamp & "@example.test", row("eFrom"))
        Assert.Equal("smtp.example.test", row("SMTP_SERVER"))
        Assert.Equal("smtpuser", row("SMTP_USER"))
        Assert.Equal("MAILPC", row("COMPUTER"))
        Assert.Equal("High", row("Importance"))
        Assert.Equal("P-17", row("Projektnummer"))
        Assert.Equal(4711L, CLng(row("ALTATECNummer")))
        Assert.Equal(0, CInt(row("HohePrio")))
        Assert.Equal(-1, CInt(row("EMAIL_HTML_JN")))
    End Sub

    <Fact>
    Public Sub SendMail_SavesANewDraftUnderANumberThatTheNextSaveUpdates()
        Dim mail = NewMail("Entwurf " & Stamp)
        mail.IsDraft = True
        EvmeLio.SendMail(mail)
        Dim nummer = mail.CorrespondenceNumber
        Assert.NotEqual(0L, nummer)
        Assert.Equal("Entwurf", ReadRow(nummer)("STATUS"))

        mail.Subject = "Entwurf 2 " & Stamp
        EvmeLio.SendMail(mail)

        Assert.Equal(nummer, mail.CorrespondenceNumber)
        Assert.Equal("Entwurf 2 " & Stamp, ReadRow(nummer)("Betreff"))
    End Sub

    <Fact>
    Public Sub SendICSTerminMail_QueuesTheInvitationFromTheSendEmailSettings_AndMarksTheAnsweredMail()
        ' The mail it answers; the caller (e.g. the calendar) hands the invitation over in the SendEmail_* settings.
        Dim beantwortet = altatecClass.getZählerID("korrespondenz", "")
        Sql("INSERT INTO korrespondenz (Nummer, Betreff) VALUES (@p0, @p1)", beantwortet, "Anfrage " & Stamp)
        Dim werte As New Dictionary(Of String, String) From {
            {"SendEmail_To", "kunde@example.test"}, {"SendEmail_Cc", "chef@example.test"}, {"SendEmail_Bcc", "archiv@example.test"},
            {"SendEmail_Betreff", "Termin " & Stamp}, {"SendEmail_Korrnummer", CStr(beantwortet)}, {"SendEmail_EmailAktionArt", "1"}}
        Dim alt = werte.Keys.ToDictionary(Function(k) k, Function(k) altatecClass.getREG(k, vbNullChar))
        Dim ics = IO.Path.Combine(IO.Path.GetTempPath(), Stamp & ".ics")
        IO.File.WriteAllText(ics, "BEGIN:VCALENDAR" & vbCrLf & "END:VCALENDAR" & vbCrLf)
        altatecClass.Username = Stamp
        altatecClass.gConsoleJN = True
        ' The window is not built (Mono has no WPF): its account, attachment list and controls as the user leaves them
        ' (no send date picker: the mail takes the current time).
        Dim w = CType(FormatterServices.GetUninitializedObject(GetType(MainWindow)), MainWindow)
        Dim felder = GetType(MainWindow)
        felder.GetField("_MailAccount", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(w, Stamp & "@example.test")
        felder.GetField("_cbxPermissionLevel", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(w, New ComboBox())
        For Each name In {"_tbxSendTime", "_tbxAddresseeTo", "_tbxAddresseeCC", "_tbxAddresseeBCC"}
            felder.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(w, New TextBox())
        Next
        w.Attachment = New Collections.ObjectModel.ObservableCollection(Of ListBoxAttachmentItem) From {New ListBoxAttachmentItem(Nothing, ics)}
        Try
            For Each wert In werte
                altatecClass.WriteReg(wert.Key, wert.Value)
            Next
            ' It ends by shutting the application down: there is no Application here, so that last call finds none.
            Assert.Throws(Of NullReferenceException)(Sub() w.SendICSTerminMail())

            Dim row = ReadRow(CLng(w.NeueKorrNummer))
            Assert.Equal("EA", row("KZ"))
            Assert.Equal("Noch nicht gesendet!", row("STATUS"))
            Assert.Equal("kunde@example.test", row("eTo"))
            Assert.Equal("chef@example.test", row("eCc"))
            Assert.Equal("archiv@example.test", row("eBcc"))
            Assert.Equal("Termin " & Stamp, row("Betreff"))
            Assert.Equal(Stamp & "@example.test", row("eFrom"))
            Assert.Equal(0, CInt(row("EMAIL_HTML_JN")))
            Assert.True(IsDBNull(row("eHTMLText")))
            Assert.Equal("An dieser Email ist eine Kalenderdatei angehängt!", row("eText"))
            ' The calendar file is sent from its copy in the user's outbox folder of this mail.
            Dim kopie = IO.Path.Combine(altatecClass.getUserHome(Stamp), "Email", "OUT", Now.ToString("yyyy_MM"), w.NeueKorrNummer, Stamp & ".ics")
            Assert.Equal(kopie & "|", row("AttachmentFiles"))
            Assert.True(IO.File.Exists(kopie))
            Assert.Equal(-1, CInt(row("attachmentjn")))
            Assert.Equal(-1, CInt(ReadRow(beantwortet)("GeantwortetJN")))
        Finally
            For Each a In alt
                If a.Value = vbNullChar Then DeleteSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", a.Key) Else altatecClass.WriteReg(a.Key, a.Value)
            Next
            Sql("DELETE FROM korrespondenz WHERE Nummer IN (@p0, @p1)", beantwortet, If(w.NeueKorrNummer, "0"))
            Sql("DELETE FROM gruppen WHERE Gruppe='EmailAddi' AND GruppennameE=@p0", Stamp)
            IO.File.Delete(ics)
            IO.Directory.Delete(altatecClass.getUserHome(Stamp), True)
        End Try
    End Sub

    <Fact>
    Public Sub SendICSTerminMail_WithoutAContactNumber_KeepsTheProjectNumber()
        ' SendEmail_ASPNummer is empty (its default) while the address number is set.
        altatecClass.gASPNummer = ""
        altatecClass.Username = Stamp
        altatecClass.gConsoleJN = True
        Dim w = CType(FormatterServices.GetUninitializedObject(GetType(MainWindow)), MainWindow)
        Dim felder = GetType(MainWindow)
        felder.GetField("_MailAccount", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(w, Stamp & "@example.test")
        felder.GetField("_ProjectNumber", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(w, "P-9")
        felder.GetField("_cbxPermissionLevel", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(w, New ComboBox())
        For Each name In {"_tbxSendTime", "_tbxAddresseeTo", "_tbxAddresseeCC", "_tbxAddresseeBCC"}
            felder.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(w, New TextBox())
        Next
        w.Attachment = New Collections.ObjectModel.ObservableCollection(Of ListBoxAttachmentItem)
        Try
            Assert.Throws(Of NullReferenceException)(Sub() w.SendICSTerminMail())

            Assert.Equal("P-9", ReadRow(CLng(w.NeueKorrNummer))("Projektnummer"))
        Finally
            Sql("DELETE FROM korrespondenz WHERE Nummer=@p0", If(w.NeueKorrNummer, "0"))
            If IO.Directory.Exists(altatecClass.getUserHome(Stamp)) Then IO.Directory.Delete(altatecClass.getUserHome(Stamp), True)
        End Try
    End Sub

    <Fact>
    Public Sub SendMail_WithOutlook_SendsAtOnceThroughOutlook()
        Dim outbox = IO.Path.Combine(IO.Path.GetTempPath(), Stamp & "-outlook")
        Environment.SetEnvironmentVariable("OUTLOOK_STANDIN_DIR", outbox)
        altatecClass.gEMailPrg = "2"
        Dim attachment = IO.Path.Combine(IO.Path.GetTempPath(), Stamp & ".pdf")
        IO.File.WriteAllText(attachment, "%PDF")
        Dim mail = NewMail("Rechnung " & Stamp)
        mail.Attachment = attachment & "|"
        EvmeLio.SendMail(mail)

        Dim sent = IO.Directory.GetFiles(IO.Path.Combine(outbox, "Sent"))
        Assert.Single(sent)
        Dim text = IO.File.ReadAllText(sent(0))
        Assert.Contains("To: kunde@example.test", text)
        Assert.Contains("Cc: chef@example.test", text)
        Assert.Contains("Subject: Rechnung " & Stamp, text)
        Assert.Contains("HTMLBody: <p>Hallo</p>", text)
        Assert.Contains("Attachment: " & attachment, text)
        ' A copy is kept in korrespondenz (outlook_sendenemail_in_korr_save defaults to true).
        Assert.Equal("EM", ReadRow(mail.CorrespondenceNumber)("KZ"))
    End Sub

    Private Shared Function ReadRow(nummer As Long) As Dictionary(Of String, Object)
        Using con As New MySqlConnection(altatecClass.DB_ConnString)
            con.Open()
            Using cmd As New MySqlCommand("SELECT * FROM korrespondenz WHERE Nummer=@n", con)
                cmd.Parameters.AddWithValue("@n", nummer)
                Using r = cmd.ExecuteReader()
                    Assert.True(r.Read(), "korrespondenz row " & nummer)
                    Dim d As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                    For i = 0 To r.FieldCount - 1
                        d(r.GetName(i)) = r.GetValue(i)
                    Next
                    Return d
                End Using
            End Using
        End Using
    End Function

End Class
