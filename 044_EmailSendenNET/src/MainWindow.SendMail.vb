' Sends the mail composed in this window and handles the window's smaller UI events. SendMail
' validates the input, can run a spell check, and fills placeholders in the editor HTML. It then
' builds a Mail object and copies local images and attachments into a per-user outgoing folder
' named by month and correspondence number. It records the attachments in the database, hands the
' mail to EvmeLio.SendMail, and on success closes the window and shuts down the application. Most
' stages after validation run in their own Try, so a failure is logged and the next stage still
' runs; only a failed send returns early. OpenConnectToExchange configures the ExchangeService
' from a stored account, using RedirectionUrlValidationCallback when it has to autodiscover the
' server.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports System.Windows.Threading
Imports brinoFen
Imports System.IO
Imports System.Xml.XPath

Partial Public Class MainWindow
    Inherits Window

    ''' <summary>
    ''' Disables both send buttons first so a second click cannot start another send. Each path that
    ''' does not close the window turns them back on: invalid data, a failed send, or an unexpected
    ''' exception.
    ''' </summary>
    Sub SendMail()

        btnSend.IsEnabled = False
        btnSend2.IsEnabled = False
        _DateNow = Date.Now

        Try

            If validateData() = True Then

                ' DoEvents lets the activation and the popup closing be processed before the
                ' editor HTML is read.
                _WBO.Activate()
                popAddresses.IsOpen = False
                System.Windows.Forms.Application.DoEvents()
                Dim sBody As String = _WBO.Editor.HTML

                Dim sOption As String = ""
                Dim sSubject As String = tbxSubject.Text

                ' Spell checking runs only for mails that are not sent directly. It runs when the
                ' setting is not "0" or the customization number matches, except for that
                ' customization's interim-update link subject. An empty subject is not checked.
                If Not _SendDirectly Then
                    If (altatecClass.getREG("ComCenter_RSPruefungBeimVersenden_JN", 0) <> "0" Or gAnpassungsnummer = "LANTELIX") And Not (gAnpassungsnummer = "LANTELIX" And sSubject.Contains("Link für das Zwischenupdate!")) Then
                        If Not String.IsNullOrEmpty(sSubject) Then
                            sSubject = altatecClass.RunSpellChecker(sSubject, False)
                        End If
                        sBody = altatecClass.RunSpellChecker(sBody, True)
                    End If
                End If

                popBusy.Placement = PlacementMode.Center
                popBusy.IsOpen = True
                System.Windows.Forms.Application.DoEvents() 'andernfalls wird das Busy-Icon nicht angezeigt

                Dim addressee As String = tbxAddresseeTo.Text.Trim()
                Dim ccaddressee As String = tbxAddresseeCC.Text.Trim()
                Dim bccaddressee As String = tbxAddresseeBCC.Text.Trim()

                ' Each recipient field is normalized by Check_Email_Adress2 and registered with
                ' AddEmailAddi before the Mail is built.
                addressee = Check_Email_Adress2(addressee)
                ccaddressee = Check_Email_Adress2(ccaddressee)
                bccaddressee = Check_Email_Adress2(bccaddressee)

                EvmeLio.AddEmailAddi(addressee)
                EvmeLio.AddEmailAddi(ccaddressee)
                EvmeLio.AddEmailAddi(bccaddressee)

                ' sOption starts empty and is read after this call; the image attachments below
                ' are added only if it equals one of two specific values.
                sBody = EvmeLio.ReplaceValuesInString(sBody, 0, gASPNummer, _ASP, gALTATECNummer, sOption)

                ' Removes the editor-only attributes so the sent HTML is no longer editable and
                ' does not carry the test id.
                sBody = sBody.Replace(" contentEditable=true", "").Replace(" id=testID", "")

                If sOption = "Updateformular" Then addAttachment(New ListBoxAttachmentItem(Nothing, IO.Path.Combine(gWAVPfad, "update_anfordern.jpg")))
                If sOption = "Updatelink" Then addAttachment(New ListBoxAttachmentItem(Nothing, IO.Path.Combine(gWAVPfad, "update_download.jpg")))

                ' Joins the attachment paths with pipes, so two files give "a.pdf|b.doc".
                Dim sAttachment As String = String.Join("|", Attachment.Select(Function(item) item.CompleteFilePath).ToList)

                Dim sTextbody As String = EvmeLio.HtmlToText(sBody)

                'Sollte Dieses eine Antwortnachricht sein, dann sollte der Status der jeweiligen Korrespondenz 'Geantwortet' werden.
                If altatecClass.getREG("SendEmail_Korrnummer", "0") <> "0" Then
                    ' Action type "1" marks the correspondence record as replied and "2" as
                    ' forwarded; any other value leaves it unchanged. Val turns a non-numeric
                    ' number into 0.
                    Dim actionArt = altatecClass.getREG("SendEmail_EmailAktionArt", "0")
                    Select Case actionArt
                        Case "1"
                            altatecClass.SQLExecute("UPDATE Korrespondenz SET GeantwortetJN = -1 WHERE Nummer=" & CLng(Val(altatecClass.getREG("SendEmail_Korrnummer", "0"))) & ";", "", False)
                        Case "2"
                            altatecClass.SQLExecute("UPDATE Korrespondenz SET WeitergeleitetJN = -1 WHERE Nummer=" & CLng(Val(altatecClass.getREG("SendEmail_Korrnummer", "0"))) & ";", "", False)
                    End Select
                End If

                ' gEMailPrg is cast to MailType to choose how the Mail object sends.
                Dim mStandard As Mail = New Mail(CType(gEMailPrg, MailType)) With {
                    .From = _MailAccount,
                    .MailTo = addressee,
                    .MailCc = ccaddressee,
                    .MailBcc = bccaddressee,
                    .Subject = sSubject,
                    .PlainText = sTextbody,
                    .HTML = sBody,
                    .Prio = _Prio,
                    .ReadReply = tglReadReply.IsChecked
                }

                Try
                    If Right(mStandard.MailTo, 1) <> ";" Then mStandard.MailTo &= ";"
                    If Right(mStandard.MailCc, 1) <> ";" Then mStandard.MailCc &= ";"
                    If Right(mStandard.MailBcc, 1) <> ";" Then mStandard.MailBcc &= ";"
                    ' A new correspondence number from the counter names the output folder and
                    ' links the attachment rows and the later attachment-flag update.
                    mStandard.CorrespondenceNumber = getZählerID("Korrespondenz", "")
                    mStandard.CorrespondenceName = getASPName(CLng(Val(gASPNummer)))
                    mStandard.ProjectNumber = CInt(_ProjectNumber)
                    mStandard.PermissionLevel = cbxPermissionLevel.SelectedValue
                    ' The date comes from the date picker and the hour and minute from the time
                    ' box. For example, a picked day and "14:35" give that day at 14:35, with the
                    ' seconds taken from the parsed date.
                    Dim dateArt As Date = Date.Parse(dtpSendDate.DateTimeText)
                    Dim dateTime As Date = Date.Parse(tbxSendTime.Text)
                    Dim date1 As New Date(dateArt.Year, dateArt.Month, dateArt.Day, dateTime.Hour, dateTime.Minute, dateArt.Second)
                    mStandard.CreationDate = date1.ToString

                Catch ex As Exception
                    WriteLineToDBLog("Zeile: 16000" & vbNewLine & getErr(ex), CStr(mStandard.CorrespondenceNumber), "Fehler", "SendMail", Username, True, False, "", "", 0L)
                    If gAnpassungsnummer = "LANTELIX" Then MsgBox2(getErr(ex), MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                End Try

                'Modifizierte HTMLItems...

                Dim sHtmlcode As String = ""

                Dim sURL As String = ""
                Dim sMailOUTTargetDir As String = ""

                Try
                    ' Builds the path user home\Email\OUT\year_month\correspondence number,
                    ' creating each level if it does not exist.
                    sMailOUTTargetDir = Path.Combine(altatecClass.getUserHome(brinoFen.altatecClass.Username), "Email", "OUT")
                    sMailOUTTargetDir = Path.Combine(sMailOUTTargetDir, Date.Now.ToString("yyyy_MM"))
                    If Not Directory.Exists(sMailOUTTargetDir) Then Directory.CreateDirectory(sMailOUTTargetDir)
                    sMailOUTTargetDir = Path.Combine(sMailOUTTargetDir, mStandard.CorrespondenceNumber.ToString)
                    If Not Directory.Exists(sMailOUTTargetDir) Then Directory.CreateDirectory(sMailOUTTargetDir)

                    sHtmlcode = Replace(mStandard.HTML, vbNewLine, "[% newline %]")
                    sHtmlcode = Replace(sHtmlcode, "file:///", "")
                    mStandard.HTML = Replace(mStandard.HTML, "file:///", "")

                Catch ex As Exception
                    WriteLineToDBLog("Zeile: 16010" & vbNewLine & altatecClass.getErr(ex), CStr(mStandard.CorrespondenceNumber), "Fehler", "SendMail", Username, True, False, "", "", 0L)
                    If gAnpassungsnummer = "LANTELIX" Then
                        MsgBox2(getErr(ex), MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                    End If
                End Try

                'Ist ein Bild im HTML drin, muss das Bild kopiert werden
                Try
                    ' Walks over each "SRC=" in a copy of the HTML, matched without regard to
                    ' case. lCancel stops the loop after 1000 passes.
                    Dim lStartPosition As Integer = 1
                    Dim sHTML As String = mStandard.HTML
                    Dim sImage As String = ""
                    Dim sImageName As String = ""
                    Dim lCancel As Integer = 0
                    Do While sHTML.ToUpper.IndexOf("SRC=", lStartPosition) <> -1
                        lCancel = lCancel + 1
                        If lCancel > 1000 Then Exit Do
                        ' Takes the text after SRC=" up to the next quote. For src="C:\a b.jpg"
                        ' that gives C:\a b.jpg. A src without a closing quote gives "" and is skipped.
                        sImage = Right(sHTML, Len(sHTML) - InStr(lStartPosition, UCase(sHTML), "SRC=") - 4)
                        sImage = Strings.Left(sImage, Math.Max(InStr(1, sImage, """") - 1, 0))
                        Dim sSrcText As String = sImage
                        ' A relative source such as "../img/a.jpg" becomes "Z:/img/a.jpg".
                        If Strings.Left(sImage, 2) = ".." Then
                            sImage = "Z:" & Right(sImage, Len(sImage) - 2)
                        End If

                        ' Removes an "about:" prefix unless the source uses the %%WAVPFAD%%
                        ' placeholder, which is replaced with gWAVPfad further down.
                        If sImage.Contains("about:") AndAlso Not sImage.Contains("%%WAVPFAD%%") Then
                            sImage = sImage.Replace("about:", "")
                        End If

                        ' Copies only local files outside gWAVPfad; web images and files already
                        ' under gWAVPfad keep their source.
                        If InStr(sImage, "http://") = 0 And InStr(sImage, "https://") = 0 Then
                            If InStr(sImage, gWAVPfad) = 0 Then

                                sImageName = Path.GetFileName(sImage)

                                ' Removes spaces from the target name, so "my pic.jpg" is copied
                                ' as "mypic.jpg".
                                sImageName = sImageName.Replace(" ", "")
                                Dim sImageTarget As String = Path.Combine(sMailOUTTargetDir, sImageName)
                                ' Removes quotes, turns "%20" back into spaces and fills in the
                                ' gWAVPfad placeholder so that File.Exists checks a real path.
                                sImage = Replace(sImage, """", "")
                                sImage = Replace(sImage, "%20", " ")
                                sImage = sImage.Replace("about:%%WAVPFAD%%", gWAVPfad)
                                If File.Exists(sImage) Then
                                    FileCopy(sImage, sImageTarget)
                                    ' Takes the lowercase name without "htmlemail" and ".jpg", so
                                    ' "HtmlEmail12.jpg" gives "12".
                                    sURL = Replace(Replace(LCase(sImageName), "htmlemail", ""), ".jpg", "")
                                    If Not File.Exists(sImageTarget) Then
                                        File.Copy(sImage, sImageTarget)
                                    End If
                                    mStandard.HTML = mStandard.HTML.Replace(sImage, sImageTarget)
                                    ' Replaces the original src text so the rewritten HTML points
                                    ' to the copy in the outgoing folder; an image whose file is
                                    ' missing keeps its original source.
                                    sHtmlcode = sHtmlcode.Replace(sSrcText, sImageTarget)
                                End If
                            End If
                        End If
                        ' Starts the next search one character past the current match.
                        lStartPosition = InStr(lStartPosition, UCase(sHTML), "SRC=") + 1
                    Loop
                    ' The rewritten sHtmlcode, with its line breaks restored, becomes the HTML
                    ' that is sent.
                    mStandard.HTML = sHtmlcode.Replace("[% newline %]", vbNewLine)
                Catch ex As Exception
                    WriteLineToDBLog("Zeile: 16020" & vbNewLine & altatecClass.getErr(ex), CStr(mStandard.CorrespondenceNumber), "Fehler", "SendMail", Username, True, False, "", "", 0L)
                    If gAnpassungsnummer = "LANTELIX" Then
                        MsgBox2(getErr(ex), MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                    End If
                End Try


                'Jetzt die eventuelle Attachments...
                Dim lAttachmentPosition As Integer = 0
                Dim bAttachmentRecorded As Boolean = False
                Dim sSQLString44 As String = ""
                ' Collects target paths as "a.pdf|b.doc|". If an error occurs, the Catch assigns
                ' the paths collected so far to the mail.
                Dim strAttachmentTarget As New Text.StringBuilder()
                Try
                    For Each item As ListBoxAttachmentItem In Attachment
                        Dim ioInfo As FileInfo = New FileInfo(item.CompleteFilePath)

                        Dim sAttachmentTarget As String = IO.Path.Combine(sMailOUTTargetDir, ioInfo.Name)
                        ' Copies the file only if it is not already in the folder; File.Copy with
                        ' True overwrites the target.
                        If Not altatecClass.FileExists(Path.Combine(sMailOUTTargetDir, item.FileName)) Then
                            WriteLineToDBLog("Quellanhang: '" & item.CompleteFilePath & "', Zielanhang: '" & sAttachmentTarget & "'", CStr(mStandard.CorrespondenceNumber), "Fehler", "SendMail", Username, True, False, "", "", 0L)
                            File.Copy(item.CompleteFilePath, sAttachmentTarget, True)
                        End If
                        ' Positions count from 1 in the order of the attachment list.
                        lAttachmentPosition = lAttachmentPosition + 1
                        sSQLString44 = "INSERT INTO attachments "
                        sSQLString44 &= "(`KorrNummer`, `Dateiname`, `Dateityp`, `Pfad`, `Dateigroesse`, `Position`)"
                        sSQLString44 &= " VALUES "
                        ' The extension ".pdf" is stored as "PDF". The folder is stored with
                        ' gWAVPfad replaced by %%WAVPFAD%% and with a trailing backslash.
                        sSQLString44 &= "(" & mStandard.CorrespondenceNumber & ", '" & getSQLConvert(ioInfo.Name) & "', '" & getSQLConvert(ioInfo.Extension.Replace(".", "").ToUpper) & "', '" &
                                            getSQLConvert(sMailOUTTargetDir.Replace(gWAVPfad, "%%WAVPFAD%%") & "\") & "', " & ioInfo.Length & ", " & lAttachmentPosition & ");"
                        SQLExecute(sSQLString44, "", False)
                        ' Remembered so the correspondence attachment flag is set only after the
                        ' send succeeds.
                        bAttachmentRecorded = True
                        strAttachmentTarget.Append(sAttachmentTarget & "|")
                    Next
                    mStandard.Attachment = strAttachmentTarget.ToString
                Catch ex As Exception
                    WriteLineToDBLog("Zeile: 16100" & vbNewLine & altatecClass.getErr(ex), CStr(mStandard.CorrespondenceNumber), "Fehler", "SendMail", Username, True, False, "", "", 0L)
                    mStandard.Attachment = strAttachmentTarget.ToString
                    ' Unlike the earlier stages, this error message is shown to every user.
                    MsgBox2(getErr(ex), MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                End Try

                Try
                    ' Only a failure here stops SendMail. The error is shown, the send buttons are
                    ' turned back on and the window stays open, while attachment rows already
                    ' inserted are kept.
                    EvmeLio.SendMail(mStandard)
                    EvmeLio.AddEmailAddi(Check_Email_Adress2(tbxAddresseeTo.Text))
                    EvmeLio.AddEmailAddi(Check_Email_Adress2(tbxAddresseeCC.Text))
                    EvmeLio.AddEmailAddi(Check_Email_Adress2(tbxAddresseeBCC.Text))
                Catch ex As Exception
                    WriteLineToDBLog("Zeile: 16200" & vbNewLine & altatecClass.getErr(ex), CStr(mStandard.CorrespondenceNumber), "Fehler", "SendMail", Username, True, False, "", "", 0L)
                    MsgBox2(getErr(ex), MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                    btnSend.IsEnabled = True
                    btnSend2.IsEnabled = True
                    Return
                End Try

                ' Sets the attachment flag only after EvmeLio.SendMail has returned without an
                ' exception.
                If bAttachmentRecorded Then
                    sSQLString44 = "UPDATE korrespondenz SET attachmentjn=-1 WHERE Nummer=" & mStandard.CorrespondenceNumber & ";"
                    altatecClass.SQLExecute(sSQLString44, "", False)
                End If

                ' Both flags are set before Close so the window's closing logic sees them; the
                ' application is then shut down as a whole.
                _CanClose = True
                _CloseInstantly = True
                Me.Close()
                Application.Current.Shutdown()

            Else
                btnSend.IsEnabled = True
                btnSend2.IsEnabled = True
            End If

        Catch ex As Exception
            If gAnpassungsnummer = "LANTELIX" Then
                MsgBox2(getErr(ex), MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If
            WriteErrLog(ex, "SendMail", "")
            btnSend.IsEnabled = True
            btnSend2.IsEnabled = True
        Finally
            ' Closes the busy popup on every path, including the early return after a failed send.
            popBusy.IsOpen = False
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the record exists and both the credentials and the server URL are set
    ''' without an exception. Each failure shows a message numbered by its stage and returns False.
    ''' </summary>
    Function OpenConnectToExchange(sID As String) As Boolean
        Dim adoRS As ADODB.Recordset = Nothing
        Try
            adoRS = New ADODB.Recordset()
            ' Val and CLng turn a non-numeric id into 0.
            Dim sSQL = "SELECT Anwender, Emailadresse, PWD, Domain, URL, ExchangeVersion, DateianhaengePosteingang, EMailsLoeschen, EMLFilePosteingang, Trace, DefaultCredentials, FSchluessel FROM s_exchange_sync WHERE Nummer=" & CLng(Val(sID)) & ";"
            adoRS.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            adoRS.Open(sSQL, mySQL_ConnString, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
            ' A non-zero RecordCount counts as True; the client-side cursor makes the count
            ' available right after Open.
            If adoRS.RecordCount Then
                Dim lExchangeversion = CInt(adoRS.Fields("ExchangeVersion").Value)

                ' The stored integer version is passed on as the Exchange version.
                ExchangeService = New Microsoft.Exchange.WebServices.Data.ExchangeService(lExchangeversion)
                Try

                    ' The stored password is decrypted with Entschlüsseln (mode 1) before the
                    ' credentials are built.
                    ExchangeService.Credentials = New Microsoft.Exchange.WebServices.Data.WebCredentials(NullConverter3(adoRS.Fields("Emailadresse").Value), Entschlüsseln(NullConverter3(adoRS.Fields("PWD").Value), 1), NullConverter3(adoRS.Fields("Domain").Value))
                Catch ex As Exception
                    MsgBox2("'OpenConnectToExchange 1' " & vbNewLine & getErr(ex), MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                    Return False
                End Try

                Try 'Best Practice hierfür ist das ExchangeService.AutodiscoverUrl
                    ' A blank URL starts autodiscovery from the mail address; any other value is
                    ' used as the fixed service URL.
                    If adoRS.Fields("URL").Value.Trim = "" Then
                        ExchangeService.AutodiscoverUrl(adoRS.Fields("Emailadresse").Value, AddressOf RedirectionUrlValidationCallback)
                    Else
                        ExchangeService.Url = New Uri(adoRS.Fields("URL").Value)
                    End If
                Catch ex As Exception
                    MsgBox2("'OpenConnectToExchange 2' " & vbNewLine & getErr(ex), MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                    Return False
                End Try

            Else
                MsgBox2("Konnte Verbindung '" & sID & "' nicht finden!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                Return False
            End If
            ' The early returns skip this Close; Finally closes any recordset that is still open.
            adoRS.Close()

        Catch ex As Exception
            MsgBox2("'OpenConnectToExchange 3' " & vbNewLine & getErr(ex), MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Return False
        Finally
            If adoRS IsNot Nothing AndAlso adoRS.State = ADODB.ObjectStateEnum.adStateOpen Then adoRS.Close()
        End Try
        Return True
    End Function

    Public Shared Function RedirectionUrlValidationCallback(redirectionUrl As String) As Boolean
        ' The default for the validation callback is to reject the URL.
        Dim result As Boolean = False

        Dim redirectionUri As New Uri(redirectionUrl)

        ' Validate the contents of the redirection URL. In this simple validation
        ' callback, the redirection URL is considered valid if it is using HTTPS
        ' to encrypt the authentication credentials. 
        If redirectionUri.Scheme = "https" Then
            result = True
        End If

        Return result
    End Function

    ''' <summary>
    ''' Shows the attachment reminder if the text above the quoted original message contains an
    ''' attachment keyword. It does nothing once _AttachmentReminder is set. The marker is found
    ''' with a case-sensitive search, and the keywords are matched against lowercase text; for
    ''' example, "Anbei die Datei" matches "anbei".
    ''' </summary>
    Sub CheckForAttachmentKeyword()
        If _AttachmentReminder Then Return
        Dim i = _WBO.Editor.HTML.IndexOf("Ursprüngliche Nachricht")
        Dim sHTML As String = ""
        If i > -1 Then
            sHTML = _WBO.Editor.HTML.ToLower.Substring(0, i)
        Else
            sHTML = _WBO.Editor.HTML.ToLower
        End If

        Dim AnhangStichwort As New List(Of String) From {"anhang", "anhänge", "angehängt", "attachment", "anbei"}
        For Each item In AnhangStichwort
            If sHTML.Contains(item) Then
                dpAttachmentReminder.Visibility = Windows.Visibility.Visible
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Creates a KeyDown for key, sourced from sourceElement's presentation source with timestamp
    ''' 0, and sends it through the WPF input manager as if the key had been pressed. It does
    ''' nothing when there is no primary keyboard or active source.
    ''' </summary>
    Shared Sub Send(ByVal sourceElement As UIElement, ByVal key As System.Windows.Input.Key)

        If Keyboard.PrimaryDevice IsNot Nothing Then

            If Keyboard.PrimaryDevice.ActiveSource IsNot Nothing Then

                Dim e1 = New KeyEventArgs(InputManager.Current.PrimaryKeyboardDevice, PresentationSource.FromVisual(sourceElement), 0, key) With {.RoutedEvent = Keyboard.KeyDownEvent}

                InputManager.Current.ProcessInput(e1)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Unlike SendMail, this passes True for the subject as well. The body is read from Editor.Body
    ''' and written back to kheMail.Body.
    ''' </summary>
    Private Sub btnSpellCheck_Click(sender As Object, e As RoutedEventArgs)

        If Not String.IsNullOrEmpty(tbxSubject.Text) Then
            tbxSubject.Text = altatecClass.RunSpellChecker(tbxSubject.Text, True)
        End If

        _WBO.kheMail.Body = altatecClass.RunSpellChecker(_WBO.Editor.Body, True)
    End Sub

    Private Sub Button_Click(sender As Object, e As RoutedEventArgs)
        ' Hides the editor popup by shrinking it to zero size instead of closing it.
        popEditor.Width = 0
        popEditor.Height = 0
        popContextMenu.IsOpen = False
    End Sub

    Private Sub grdContextMenu_MouseDown(sender As Object, e As MouseButtonEventArgs)
        popContextMenu.IsOpen = False
    End Sub

#Region "Version 20150702"
    ''' <summary>
    ''' Hides the browser placeholder and kheMail while the application menu is open and shows them
    ''' again when it closes. The overlay is then repositioned to match.
    ''' </summary>
    Private Sub rrvMain_ApplicationMenuOpenStateChanged(sender As Object, e As Telerik.Windows.RadRoutedEventArgs)
        If rrvMain.IsApplicationMenuOpen Then
            bdrBrowserPlacementTarget.Visibility = Windows.Visibility.Hidden
            _WBO.kheMail.Visibility = Windows.Visibility.Hidden
        Else
            bdrBrowserPlacementTarget.Visibility = Windows.Visibility.Visible
            _WBO.kheMail.Visibility = Windows.Visibility.Visible
        End If
        _WBO.RepositioningOverlay()
    End Sub

    ''' <summary>
    ''' One handler for all three priority buttons: it clears every border, marks the clicked button
    ''' and stores its Tag in _Prio, which SendMail puts on the mail.
    ''' </summary>
    Private Sub changePrio(ByVal sender As Object, ByVal e As RoutedEventArgs)
        btnPrioHigh.BorderThickness = New Thickness(0)
        btnPrioMid.BorderThickness = New Thickness(0)
        btnPrioLow.BorderThickness = New Thickness(0)
        Dim btn As Button = CType(sender, Button)
        btn.BorderThickness = New Thickness(2)

        _Prio = btn.Tag
    End Sub

    ''' <summary>
    ''' Setting _AttachmentReminder keeps CheckForAttachmentKeyword from showing the reminder again;
    ''' the optional flag stores the remind-later choice.
    ''' </summary>
    Private Sub closeAttachmentReminder(Optional ByVal attachmentReminder As Boolean = False)
        dpAttachmentReminder.Visibility = Windows.Visibility.Hidden
        _AttachmentReminder = True
        _AttachmentRemindMeLater = attachmentReminder
    End Sub

#End Region

    ''' <summary>
    ''' The window stays hidden while it is sized from the stored values and positioned, then it is
    ''' shown. The data is filled and the browser placeholder and overlay are made visible and
    ''' opaque.
    ''' </summary>
    Private Sub EmailSendenDotNET_ContentRendered(sender As Object, e As EventArgs)
        tbxSubject.Focus()
        Visibility = Windows.Visibility.Hidden
        MinWidth = _TempMinWidth
        MinHeight = _TempMinHeight

        Width = _TempWidth
        Height = _TempHeight
        LantelixWindow.CreateWindowPositioning()

        ' The overlay is repositioned only when the owner window is maximized.
        If LantelixWindow.Owner.WindowState = Windows.WindowState.Maximized Then
            _WBO.RepositioningOverlay()
        End If
        Visibility = Windows.Visibility.Visible

        fillData()

        bdrBrowserPlacementTarget.Visibility = Windows.Visibility.Visible
        Opacity = 1
        _WBO.Opacity = 1
    End Sub

    Private Sub btnLoadImages_Click(sender As Object, e As RoutedEventArgs)
        BilderLaden(True, Nothing, False, Nothing)
    End Sub
End Class
