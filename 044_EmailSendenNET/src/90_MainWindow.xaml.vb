' Fills the e-mail compose window from stored settings read with getREG and checks the user's
' input before a mail is sent. fillData loads recipients, subject, attachments, field locks, send
' time, permission level and user and company globals. It forces a record to be chosen through a
' search dialog and picks the sending account. It then builds the body from up to five stored text
' variants plus salutation and closing, and writes it into the editor. It can send at once.
' validateData runs a fixed sequence of checks, calling validateEmail and validateAttachments, and
' stops at the first failure with a message.
Imports brinoFen
Imports brinoFen.altatecClass
Imports System.Threading.Thread
Imports System.Windows
Imports Telerik.Windows.Controls
Imports System.Linq

Partial Public Class MainWindow
    Inherits System.Windows.Window

    Public Sub fillData()
        Me._Addies = getAddies()
        Dim _eam As String = getREG("SendEmail_EmailAktionArt", "1")
        Dim EmailArt As String = Convert.ToInt32(_eam)
        Me.tbxAddresseeTo.Text = appendSemicolon(getREG("SendEmail_To"))
        Me.tbxAddresseeCC.Text = appendSemicolon(getREG("SendEmail_Cc"))
        Me.tbxAddresseeBCC.Text = appendSemicolon(getREG("SendEmail_Bcc"))
        Me.tbxSubject.Text = getREG("SendEmail_Betreff")
        Dim allAnhang As String = getREG("SendEmail_Anhang", "0")
        ' The attachment setting is a "|"-separated list of paths, trimmed one by one. An entry
        ' that is not an existing file, including the default "0" when nothing is stored, is
        ' skipped without a message.
        For Each ianhang As String In allAnhang.Split(CChar("|"))
            If Not System.IO.File.Exists(ianhang.Trim) Then
                Continue For
            End If
            Me.addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(Application.Current, ianhang.Trim, True, False), ianhang.Trim))
        Next
        Me.addPredefinedDocument(getREG("SendEmail_EMailArt").Trim)
        Dim ToEnabledFalse As String = getREG("SendEmail_ToEnabledFalse", "0")
        Dim CcEnabledFalse As String = getREG("SendEmail_CcEnabledFalse", "0")
        Dim BccEnabledFalse As String = getREG("SendEmail_BccEnabledFalse", "0")
        Dim SubjectEnabledFalse As String = getREG("SendEmail_BetreffEnabledFalse", "0")
        Dim MailtextEnabledFalse As String = getREG("SendEmail_MailtextEnabledFalse", "0")

        ' Each lock setting disables its field only when it is exactly "1". Any other value,
        ' including the default "0", leaves the field editable.
        If ToEnabledFalse = "1" Then
            Me.tbxAddresseeTo.IsEnabled = False
        End If
        If CcEnabledFalse = "1" Then
            Me.tbxAddresseeCC.IsEnabled = False
        End If
        If BccEnabledFalse = "1" Then
            Me.tbxAddresseeBCC.IsEnabled = False
        End If
        If SubjectEnabledFalse = "1" Then
            Me.tbxSubject.IsEnabled = False
        End If
        If MailtextEnabledFalse = "1" Then
            Me._WBO.Editor.IsEnabled = False
        End If

        ' A preset time is used once and then cleared. Otherwise the current time is written with
        ' "HH", the 24-hour hour.
        If IsDate(getREG("SendEmail_Uhrzeit")) Then
            Me.tbxSendTime.Text = getREG("SendEmail_Uhrzeit")
            WriteReg("SendEmail_Uhrzeit", "")
        Else
            Me.tbxSendTime.Text = Format(Now, "HH:mm")
        End If

        ' A per-mail level takes precedence over the stored default, and "2" is used when both are
        ' empty. The combo index is one less than the level. For example, an empty per-mail value
        ' with no default gives level 2 and index 1, while a per-mail "3" gives index 2.
        Dim infoPV As String = getREG("SendEmail_Sicherheitsstufe")
        Dim infoStandart As String = getREG("StandardBStufe")

        If (String.IsNullOrEmpty(infoPV) And String.IsNullOrEmpty(infoStandart)) Then
            infoStandart = "2"
        End If
        Dim value As Integer = CInt(IIf(String.IsNullOrEmpty(infoPV), infoStandart, infoPV))
        Me.cbxPermissionLevel.SelectedIndex = value - 1

        gUserUnterschriftD = getREG("UserUnterschriftD")
        gUserUnterschriftE = getREG("UserUnterschriftE")
        gUserEMail = getREG("UserEMail")
        gUserAnrede = getREG("UserAnrede", "0")
        gUserZeichen = getREG("UserZeichen", "0")
        gUserTelefon = getREG("M_Telefon", "0")
        gUserTelefax = getREG("M_Telefax", "0")
        gUserMobil = getREG("M_Mobil", "0")
        gUserAbteilung = getREG("M_Abteilung", "0")
        gUserTitel = getREG("UserTitel", "0")

        gFirmaFB1 = getREG("FirmaFB1")
        gFirmaFB2 = getREG("FirmaFB2")
        gFirmaStr = getREG("FirmaStrasse")
        gFirmaPLZ = getREG("FirmaPLZ")
        gFirmaOrt = getREG("FirmaOrt")
        gFirmaTel = getREG("FirmaTel")
        gFirmaFax = getREG("FirmaFax")
        gFirmaEMail = getREG("FirmaEMail")
        gFirmaUrl = getREG("FirmaUrl")


        gEMailPrg = getREG("EMailPrg", "leer")
        Select Case gEMailPrg
            Case "9"

            Case "3"

            Case "2"

        End Select


        gALTATECNummer = getREG("SendEmail_ALTATECNummer")
        gASPNummer = getREG("SendEmail_ASPNummer")

        ' The loop keeps showing the address search dialog until a number other than empty or "0"
        ' is chosen. Cancelling shuts the application down and leaves fillData. After each choice,
        ' the contact's e-mail column, when present and not DBNull, replaces the To field.
        Do While String.IsNullOrEmpty(gALTATECNummer) Or gALTATECNummer = "0"
            Dim Maske = New brinoFen.AdressSuchMaske(0)
            AdressSuchMaske.mASPAuswahlJN = True
            Maske.ShowDialog()
            If Maske.Abgebrochen Then
                Me.forceQuite = True
                Application.Current.Shutdown()
                Exit Sub
            End If
            gALTATECNummer = Maske.ALTATECNummer
            gASPNummer = Maske.ASPNummer

            Dim FehlerMeldung As String = ""

            Dim SQLStr As String = "SELECT ansprechpartner.`E-Mail` FROM Ansprechpartner WHERE Zähler = " & gASPNummer & ";"

            Dim DT As DataTable = getDataTable(SQLStr, FehlerMeldung)

            If Not DT Is Nothing Then
                If DT.Rows.Count > 0 Then
                    If Not IsDBNull(DT.Rows(0).Item(0)) Then
                        Me.tbxAddresseeTo.Text = DT.Rows(0).Item(0)
                    End If
                End If

            End If

        Loop

        ' Only the first ";"-separated address in To is used. Its trimmed value and the current
        ' number are passed to GetAltatecNummerByEmail, whose result replaces gALTATECNummer.
        If Me.tbxAddresseeTo.Text.Length > 0 Then
            Dim firstMailAsress As String = Me.tbxAddresseeTo.Text.Split(CChar(";"))(0).Trim
            Dim gAnrede As Long = 0
            gALTATECNummer = GetAltatecNummerByEmail(firstMailAsress, gAnrede, gALTATECNummer)
        End If

        If gASPNummer = "" And gALTATECNummer = "" Then
            If AddALTATECZaehlerNummer(gUserEMail) = False Then

                Dim Maske = New brinoFen.AdressSuchMaske(0)
            End If
        End If

        Dim sMailText As String = getREG("SendEmail_Mailtext")
        Dim sMailText2 As String = getREG("SendEmail_Mailtext2")
        Dim sMailText3 As String = getREG("SendEmail_Mailtext3")
        Dim sMailText4 As String = getREG("SendEmail_Mailtext4")
        Dim sMailText5 As String = getREG("SendEmail_Mailtext5")
        ' The marker "##leer##" in the fifth text is treated as an empty text.
        If sMailText5.Trim = "##leer##" Then
            sMailText5 = ""
        End If

        Dim nSprache As Integer
        Dim ctext As String


        ' A contact person without an ALTATEC number gets one derived from the contact person.
        If gALTATECNummer = "0" Then
            If gASPNummer <> "0" Then
                gALTATECNummer = getALTATECNummerFromASP(gASPNummer)
            End If
        End If

        Me._ASP = getREG("SendEmail_ASPName")
        Dim anhang1 As String = getREG("SendEmail_Anhang")
        Dim betreff1 As String = getREG("SendEmail_Betreff")


        Dim text1 As String = getUnterschrift(gALTATECNummer)

        Dim cVon As String = ""
        Dim MailAccounts = EvmeLio.getMailAccount()

        ' Without any mail account the window is closed at once and filling stops here. With
        ' exactly one account it is used. With several, the selection dialog, centred on this
        ' window, is shown again until it yields a non-empty account.
        If MailAccounts Is Nothing Then
            altatecClass.MsgBox2("Konnte kein Emailkonto finden! Bitte konfigurieren.", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information)

            Me._CloseInstantly = True
            Me.Close()
            Exit Sub
        End If

        If MailAccounts.Count = 1 Then

            cVon = MailAccounts.Item(0)

        Else
            Do While String.IsNullOrEmpty(cVon)
                brinoFen.SelectMailAccountDialog.OwnerCenter = Me
                brinoFen.SelectMailAccountDialog.Position = New Windows.Point(Me.Left + (Me.Width / 2), Me.Top + (Me.Height / 2))

                Dim dlg As brinoFen.SelectMailAccountDialog
                dlg = New brinoFen.SelectMailAccountDialog(MailAccounts)

                dlg.ShowActivated = True

                dlg.ShowDialog()

                cVon = brinoFen.SelectMailAccountDialog.Account
            Loop

        End If

        ' The chosen account is kept for sending and also appears later in the window title.
        Me._MailAccount = cVon

        ' An "MFG" setting of "0" keeps the closing text as "0" and skips the lookup. Otherwise
        ' the contact's own closing greeting is used, falling back to getMFGText when that is
        ' blank. The salutation comes from the contact person, or is assembled from the record
        ' number when gASPNummer is "0".
        Dim _mfg As String = getREG("MFG", "1")

        If gASPNummer <> "0" Then ' "0" heißt, es ist ein ALTATEC-Eintrag
            gAnrede = getASPAnrede_Anrede(gASPNummer)
            If gAnrede.Trim = "" Then
                gAnrede = Anrede_Zusammenbasteln(gASPNummer, "-1")
            End If
            If _mfg <> "0" Then
                _mfg = getASPAnredeGruss(gASPNummer)
                If String.IsNullOrEmpty(_mfg.Trim) Then
                    _mfg = getMFGText(CLng(gALTATECNummer), CLng(gASPNummer))
                End If
            End If
        Else
            gAnrede = Anrede_Zusammenbasteln(CType(0, Long), gALTATECNummer)
            If _mfg <> "0" Then
                _mfg = getASPAnredeGruss(gASPNummer)
                If String.IsNullOrEmpty(_mfg.Trim) Then
                    _mfg = getMFGText(CLng(gALTATECNummer), CLng(gASPNummer))
                End If
            End If
        End If


        nSprache = 0
        cText = ""
        Dim myMFGBefehl As Boolean = IIf(getREG("MFG", "1") = "1", True, False)

        ' The text checks run in order and each non-empty text overwrites cText and nSprache. The
        ' last non-empty variant wins, so text5 beats text4, text4 beats text3, and so on. Text1
        ' is prefixed with the salutation and two line breaks, and text2 has its CR/LF pairs
        ' removed.
        If sMailText.Length > 0 Then
            nSprache = 1 'richtige HTML-Formatierung
            cText = String.Format("{0} <BR><BR> {1}", gAnrede, sMailText)
        End If

        If sMailText2.Length > 0 Then
            nSprache = 2 'MS-Druck
            cText = sMailText2.Replace(ChrW(13) & ChrW(10), "")
        End If

        If sMailText3.Length > 0 Then
            nSprache = 3 'Text1
            cText = sMailText3
        End If

        ' The standard text gets a generic salutation when none was found. When the closing text
        ' is empty and "MFG" is "1", it falls back to gMFGText. The @#@MFG@#@ marker is placed
        ' between the closing text and the mail text.
        If sMailText4.Length > 0 Then 'standard
            If String.IsNullOrEmpty(gAnrede.Trim) Then
                gAnrede = "Sehr geehrte Damen und Herren, "
            End If
            If String.IsNullOrEmpty(_mfg.Trim) Then
                If myMFGBefehl Then
                    _mfg = gMFGText
                End If
            End If
            nSprache = 4
            cText = String.Format("{0}<BR><BR><BR><BR>{1}<BR>@#@MFG@#@<BR>{2}", gAnrede, _mfg, sMailText4)

        End If

        If sMailText5.Length > 0 Then
            nSprache = 3 'Text1
            cText = sMailText5
        End If

        ' When every stored text is empty, the body is built as standard mode 4 with an empty
        ' cText.
        If nSprache = 0 Then nSprache = 4

        If nSprache <> 5 Then

            ' For plain text (0), CR/LF pairs become <BR>. For the HTML modes (1 and 2), standard
            ' mode 4 is switched to mode 3 before E_View2 runs.
            Select Case EmailArt

                Case 0 'einfacher Text
                    cText = cText.Replace(ChrW(13) & ChrW(10), "<BR>")
                Case 1 'html
                    If nSprache = 4 Then nSprache = 3
                Case 2 'html mit Unterschrift vergleichen

                    If nSprache = 4 Then nSprache = 3
            End Select

        End If

        cText = cText.Replace("%%WAVPFAD%%", gWAVPfad)

        If nSprache <> 5 Then
            ' E_View2 turns the prepared text into the final body, using the sender account, both
            ' record numbers and the mode in nSprache.
            cText = EvmeLio.E_View2(cText, cVon, gALTATECNummer, nSprache, gASPNummer)
        End If

        Dim _FontName As String = getREG("SendEmail_PreferedFont")

        ' A preferred font replaces the three spellings of Arial in the body only if it is in
        ' _FontNames. Otherwise a message is shown and the text keeps Arial. With no preference,
        ' _FontName becomes "Arial" for the salutation wrapper further down.
        If Not String.IsNullOrEmpty(_FontName) Then
            If _FontNames.Contains(_FontName) Then
                cText = cText.Replace("ARIAL", _FontName).Replace("Arial", _FontName).Replace("arial", _FontName)
            Else
                altatecClass.MsgBox2("Die Schriftart """ & _FontName & """, welche als Standard festgelegt wurde, ist nicht installiert.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information)
            End If
        Else
            _FontName = "Arial"
        End If

        Me._WBO.Editor.Write(cText)

        ' Both flags are reset to "0" each time the window is filled, so they start as not set for
        ' this mail.
        WriteReg("ZumSchlussKeinSgDuH_und_MFG_JN", "0")
        WriteReg("SendEmail_EntwurfJN", "0")
        If getREG("ComCenterLesebestätigungJN", "0") <> "0" Then
            Me.tglReadReply.IsChecked = True
        End If

        'Vcard in Attachments übertragen:
        If getREG("ComCenter_vCard_JN", "0") = "1" Then
            ' The vCard path is built from the user's home folder and user name, for example
            ' "<home>\<user>.VCF". It is attached only if that file exists.
            Dim vCardPathName As String = String.Format("{0}.VCF", System.IO.Path.Combine(getUserHome(Username), Username))

            If FileExists(vCardPathName) Then
                Me.addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(Application.Current, vCardPathName, True, False), vCardPathName))

            End If
        End If


        ' The setting is read with a description and a default of "true", and any true result
        ' switches on the backup flag for this session.
        If IIf(getSVariable("comcenter_make_emailbackup",
               "Wenn Ja wird im altatec.comcenter alle 30 Sekunden ein Backup Ihrer Email erstellt", "true"), True, False) Then
            gMakeEmailBackup = True
        End If

        Dim imgHelper As New ImageHelper
        ' Val turns a non-numeric contact number into 0 before the picture lookup.
        Me.imgLogo.Source = imgHelper.getASPPic(CLng(Val(gASPNummer)), 10, gALTATECNummer)

        ' The date is written as dd.MM.yyyy, the text that validateData later parses back with
        ' Date.TryParse.
        Me.dtpSendDate.DateTimeText = Date.Now.ToString("dd.MM.yyyy")

        Me.LantelixWindow.TitleBarText = String.Format("Email versenden ... / {0}", cVon)

        ' The first occurrence of the salutation gets an opening FONT tag with id "testID" and the
        ' chosen font. After the body is rewritten, this id lets the editor find the element and
        ' place the caret gAnrede.Length characters into it.
        If Not String.IsNullOrEmpty(gAnrede) And cText IsNot Nothing Then

            cText = cText.Replace(gAnrede, "<FONT id=""testID"" face=""" & _FontName & """>" & gAnrede)
        End If

        Me._WBO.Editor.Styling.Clear()
        Me._WBO.Editor.Write(cText)

        Dim DigElement As mshtml.IHTMLElement
        DigElement = Me._WBO.Editor.Doc.getElementById("testID")
        If Not DigElement Is Nothing Then
            DigElement.click()
            Me._WBO.Editor.Styling.moveToElement("testID", gAnrede.Length)
        End If
        ' Passing False keeps _AllowFontSelectionUpdate off while the font box is synced to the
        ' caret position.
        updateFontInformation(False)


        Me._WBO.Editor.Doc.parentWindow.scrollTo(0, 0)

        Me.tbxSubject.Focus()

        ' When "SendEmail_GleichSenden" is "1", the mail is sent straight after filling without
        ' waiting for the user.
        If getREG("SendEmail_GleichSenden", "0") = "1" Then

            Me._SendDirectly = True

            Me.SendMail()
        End If

    End Sub

    Public Sub updateFontInformation(Optional update As Boolean = True)
        ' The flag holds the passed value only while the combo text is set from the editor's
        ' current font face. It is then put back to True, so only that one assignment sees a False
        ' value.
        Me._AllowFontSelectionUpdate = update
        Me.cboFontNames.Text = Me._WBO.kheMail.Styling.GetFont(brinoFen.FontAttribute.Face)
        Me._AllowFontSelectionUpdate = True
    End Sub

    Public Function validateEmail(mails As String) As Boolean
        Do While mails.Contains(";;")
            mails = mails.Replace(";;", ";")
        Loop

        Dim addies As New List(Of String)(mails.Split(CChar(";")))
        Dim filter As Predicate(Of String)
        filter = Function(s) Not String.IsNullOrEmpty(s.Trim)
        Dim MailAddresses As String() = addies.FindAll(filter).ToArray
        ' IsMatch looks for the pattern anywhere in an entry, so an entry passes when it contains
        ' an address-like part. Any entry without one makes the whole list invalid, while an empty
        ' list returns True.
        Dim regexp As New System.Text.RegularExpressions.Regex("([\w-+]+(?: \.[\w-+]+)*@(?:[\w-]+\.)+[a-zA-Z]{2,7})")

        Dim cMailAddress As String
        For Each cMailAddress In MailAddresses
            If Not regexp.IsMatch(cMailAddress) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Checks whether the files of all attachments exist.
    ''' </summary>
    ''' <returns>The first attachment whose file does not exist, or Nothing.</returns>
    Private Function validateAttachments() As ListBoxAttachmentItem
        Dim idx As Integer
        ' Items are read by index and cast to ListBoxAttachmentItem, and each CompleteFilePath is
        ' checked on disk at the moment of validation.
        For idx = 0 To Me.lbxAttachment.Items.Count - 1
            Dim attachmentItem As ListBoxAttachmentItem = Me.lbxAttachment.Items(idx)
            If Not System.IO.File.Exists(attachmentItem.CompleteFilePath) Then
                Return attachmentItem
            End If
        Next
        Return Nothing
    End Function

    Private Function validateData() As Boolean
        ' The checks run in this order and the first failure shows its message and returns False.
        ' The order is: To, subject present, subject at most 250 characters, addresses, date,
        ' time, attachment reminder and missing attachment files.
        If String.IsNullOrEmpty(Me.tbxAddresseeTo.Text) Then
            altatecClass.MsgBox2("Empfänger-Adresse darf nicht leer sein!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information)
            Return False
        End If

        If String.IsNullOrEmpty(Me.tbxSubject.Text) Then
            altatecClass.MsgBox2("Betreff darf nicht leer sein.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information)
            Return False
        End If
        If Me.tbxSubject.Text.Length > 250 Then
            altatecClass.MsgBox2("Betreff ist zu lang.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information)
            Return False
        End If

        ' To, CC and BCC are joined with ";", so empty CC or BCC fields leave only empty entries
        ' that validateEmail drops.
        If Not Me.validateEmail(String.Format("{0};{1};{2}", Me.tbxAddresseeTo.Text, Me.tbxAddresseeCC.Text, Me.tbxAddresseeBCC.Text)) Then
            altatecClass.MsgBox2("Empfänger-, CC- oder BCC-Mail-Adressen sind nicht valide!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information)
            Return False
        End If

        Dim mailDateStr As String
        mailDateStr = (Me.dtpSendDate.DateTimeText)
        Dim mailDate As Date
        ' An unparsable date is mapped to Date.MinValue and reported as badly formatted. A valid
        ' date is compared by day with _DateNow, so today is accepted and yesterday is not.
        If Not Date.TryParse(mailDateStr, mailDate) Then
            mailDate = Date.MinValue
        End If
        If mailDate = Date.MinValue Then

            altatecClass.MsgBox2("Das angegebene Datum zum Verschicken der E-Mail ist falsch formatiert.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information)
            Return False

        Else
            If Date.Compare(mailDate.Date, Me._DateNow.Date) < 0 Then
                altatecClass.MsgBox2("Das angegebene Datum zum Verschicken der E-Mail darf nicht in der Vergangenheit liegen.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information)
                Return False
            End If

        End If

        Dim mailTimeStr As String
        ' Seconds ":59" are appended and one more minute is added before comparing with _DateNow.
        ' Only TimeOfDay of the parsed value is combined with the chosen date. For example,
        ' "14:30" on today's date counts as 14:31:59, so it is still accepted at 14:31:30 but
        ' rejected at 14:32:00.
        mailTimeStr = (Me.tbxSendTime.Text & ":59")

        Dim mailTime As Date
        If Not Date.TryParse(mailTimeStr, mailTime) Then
            mailTime = Date.MinValue
        End If
        If mailTime = Date.MinValue Then

            altatecClass.MsgBox2("Die angegebene Uhrzeit zum Verschicken der E-Mail ist falsch formatiert.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information)
            Return False

        Else
            If Date.Compare(mailDate.Date.Add(mailTime.TimeOfDay).AddMinutes(1), Me._DateNow) < 0 Then
                altatecClass.MsgBox2("Die angegebene Uhrzeit zum Verschicken der E-Mail darf nicht in der Vergangenheit liegen.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information)
                Return False
            End If

        End If
        ' The attachment reminder appears only when the flag is set and no attachment is present.
        ' Choosing button 2 cancels sending. Any other result clears the flag, so the question is
        ' not asked again on the next attempt.
        If Me._AttachmentRemindMeLater = True Then
            If (Me.Attachment.Count = 0) Then
                Dim DlgBtn1 As New List(Of brinoFen.DialogButton)
                DlgBtn1.Add(New DialogButton("Nein, Email versenden.", 1))
                DlgBtn1.Add(New DialogButton("Ja, Email nicht versenden.", 2))

                Dim kDlg As New GardeBex.LantelixDialog(Me, DialogType.NONDEFINED,
                                                          "Hinweis",
                                                          "Haben Sie möglicherweise vergessen einen Anhang anzufügen?",
                                                          DlgBtn1, TextAlignment.Center, HorizontalAlignment.Center)
                kDlg.ShowDialog()


                If kDlg.Result.ResultCode = 2 Then
                    Return False
                Else
                    Me._AttachmentRemindMeLater = False
                End If

            End If
        End If

        Dim invalidAttachment As ListBoxAttachmentItem
        invalidAttachment = Me.validateAttachments()
        ' A missing attachment file blocks sending. The message names only the first missing file,
        ' and the user is asked to remove it and add it again.
        If invalidAttachment IsNot Nothing Then
            Dim str As String = String.Format("Datei '{0}' im Anhang konnte nicht gefunden werden.{1}Bitte entfernen Sie diese Datei aus der Liste und fügen diese nochmals hinzu.", invalidAttachment.FileName, ChrW(13) & ChrW(10))
            altatecClass.MsgBox2(str, MessageBoxButton.OK, "Information!", MessageBoxImage.Information)
            Return False
        End If

        Return True

    End Function

End Class
