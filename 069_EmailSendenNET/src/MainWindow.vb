' Sets up an email compose window: fillData loads recipients, subject, send time and attachments
' from stored settings read through altatecClass.getREG, makes sure a company number is chosen,
' picks a sender account, builds the body HTML through EvmeLio.E_View2 and inserts it into
' wpfHtmlEditor1. The ribbon and right-click menu handlers pass table, alignment, clipboard and
' selection commands on to the editor. fillData also copies user and company settings into
' altatecClass fields and can start sending at once when GleichSendenJN asks for it. validateEmail
' and validateAttachments check the recipient text and the listed attachment files.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic.CallType
Imports Microsoft.Win32
Imports brinoFen
Imports Telerik.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class MainWindow
    Inherits System.Windows.Window
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' fillData compares GleichSendenJN with "24", which sends an ICS appointment mail, and with
    ''' "1", which sends a normal mail. _ProjectNumber comes from SendEmail_Projektnummer and _ASP
    ''' from SendEmail_ASPName.
    ''' </summary>
    Private GleichSendenJN, _ProjectNumber, _ASP As String
    ''' <summary>
    ''' Filled by getAddies() as the first step of fillData.
    ''' </summary>
    Private _Addies As List(Of String)
    ''' <summary>
    ''' Set to True just before Close() when getMailAccount finds no account, so the rest of
    ''' fillData is skipped.
    ''' </summary>
    Private _CloseInstantly As Boolean
    ''' <summary>
    ''' Holds the sender account chosen in fillData, taken directly when there is one account or
    ''' from SelectMailAccountDialog otherwise.
    ''' </summary>
    Private _MailAccount As String

    ''' <summary>
    ''' fillData calls Contains on this list when a preferred font is configured, so it must not be
    ''' Nothing by then or a NullReferenceException is thrown.
    ''' </summary>
    Private _FontNames As List(Of String)

    ''' <summary>
    ''' Set before Application.Shutdown when the address search dialog is cancelled.
    ''' </summary>
    Private forceQuite As Boolean

    ''' <summary>
    ''' Checked by fillData when ComCenterLesebestätigungJN is anything other than "0".
    ''' </summary>
    Friend WithEvents tglReadReply As System.Windows.Controls.Primitives.ToggleButton
    Friend WithEvents imgLogo As System.Windows.Controls.Image
    Friend WithEvents tbxAddresseeTo As System.Windows.Controls.TextBox
    Friend WithEvents tbxAddresseeCC As System.Windows.Controls.TextBox
    Friend WithEvents tbxAddresseeBCC As System.Windows.Controls.TextBox
    Friend WithEvents dtpSendDate As Telerik.Windows.Controls.RadDateTimePicker
    Friend WithEvents tbxSendTime As System.Windows.Controls.TextBox
    Friend WithEvents tbxSubject As System.Windows.Controls.TextBox
    Friend WithEvents lbxAttachment As System.Windows.Controls.ListBox
    Friend WithEvents wpfHtmlEditor1 As SpiceLogic.WpfHtmlEditor.WpfHtmlEditor

#Region "Ribbon Menu"

    ''' <summary>
    ''' Table commands from the ribbon go to the editor's TableAuthoringService; this handler and
    ''' the YouTube one instead forward the original sender and event args to ToolbarItemOverrider.
    ''' </summary>
    Private Sub tablePropertiesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        wpfHtmlEditor1.ToolbarItemOverrider.OnTableModifyButtonClicked(sender, e)
    End Sub

    Private Sub insertRowBeforeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        ' The InsertPositions value decides whether the new row or column goes before or after the
        ' current one.
        wpfHtmlEditor1.Content.TableAuthoringService.InsertRow(SpiceLogic.HtmlEditorControl.Domain.BOs.InsertPositions.Before)
    End Sub

    Private Sub insertRowAfterToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        wpfHtmlEditor1.Content.TableAuthoringService.InsertRow(SpiceLogic.HtmlEditorControl.Domain.BOs.InsertPositions.After)
    End Sub

    Private Sub deleteRowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        wpfHtmlEditor1.Content.TableAuthoringService.DeleteRow()
    End Sub

    Private Sub insertColumnBeforeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        wpfHtmlEditor1.Content.TableAuthoringService.InsertColumn(SpiceLogic.HtmlEditorControl.Domain.BOs.InsertPositions.Before)
    End Sub

    Private Sub insertColumnAfterToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        wpfHtmlEditor1.Content.TableAuthoringService.InsertColumn(SpiceLogic.HtmlEditorControl.Domain.BOs.InsertPositions.After)
    End Sub

    Private Sub deleteColumnToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        wpfHtmlEditor1.Content.TableAuthoringService.DeleteColumn()
    End Sub

    Private Sub mergeCellsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        wpfHtmlEditor1.Content.TableAuthoringService.MergeSelectedCells()
    End Sub

    Private Sub youTubeVideoPropertiesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        wpfHtmlEditor1.ToolbarItemOverrider.OnYouTubeVideoInsertButtonClicked(sender, e)
    End Sub

#End Region

#Region "Rechtsklickmenu"

    ''' <summary>
    ''' Right-click alignment items call the matching Formatting method of the editor, and
    ''' RemoveAlignment clears any alignment that was set.
    ''' </summary>
    Private Sub contextMenuItem_align_left_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        wpfHtmlEditor1.Formatting.AlignLeft()
    End Sub

    Private Sub contextMenuItem_align_center_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        wpfHtmlEditor1.Formatting.AlignCenter()
    End Sub

    Private Sub contextMenuItem_align_right_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        wpfHtmlEditor1.Formatting.AlignRight()
    End Sub

    Private Sub contextMenuItem_align_remove_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        wpfHtmlEditor1.Formatting.RemoveAlignment()
    End Sub

    ''' <summary>
    ''' Cut, copy, paste and delete act on the editor's current selection, and Select All replaces
    ''' that selection.
    ''' </summary>
    Private Sub contextMenuItem_cut_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        wpfHtmlEditor1.Editor.Cut()
    End Sub

    Private Sub contextMenuItem_copy_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        wpfHtmlEditor1.Editor.Copy()
    End Sub

    Private Sub contextMenuItem_paste_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        wpfHtmlEditor1.Editor.Paste()
    End Sub

    Private Sub contextMenuItem_delete_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        wpfHtmlEditor1.Editor.Delete()
    End Sub

    Private Sub contextMenuItem_selectAll_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        wpfHtmlEditor1.Selection.SelectAll()
    End Sub

#End Region

    Private Function appendSemicolon(ByVal text As String) As String
        If (text.Length > 0) Then
            text = text.Trim() & IIf(text.TrimEnd().EndsWith(";"), "", "; ")
        End If
        Return text
    End Function

    ''' <summary>
    ''' Attaches the default file(s) stored in column "EmailDatei" plus the given suffix of
    ''' FirmaALTATEC row Nummer=1. "NO" skips this, and an empty value means "EM", which reads
    ''' EmailDateiEM. A value holding "|" is treated as several paths.
    ''' </summary>
    Private Sub addPredefinedDocument(ByVal was As String)
        If was = "NO" Then Return
        If String.IsNullOrEmpty(was) Then was = "EM"
        ' The suffix is concatenated into the column name of the SQL text, so only word characters
        ' (letters, digits, underscore) are allowed; anything else returns without attaching.
        If Not Regex.IsMatch(was, "^\w+$") Then Return
        Dim sSQL = "Select EmailDatei" & was & " from FirmaALTATEC Where Nummer=1;"
        Using dt = altatecClass.getDataTable(sSQL, "", "")
            ' If dt is Nothing, the null-conditional comparison yields Nothing, which If treats as
            ' False, so nothing is attached.
            If dt?.Rows.Count > 0 Then
                Dim link = dt.AsEnumerable().ElementAtOrDefault(0)("EmailDatei" & was).ToString().Trim()
                If String.IsNullOrEmpty(link) Then Return
                ' A single path is added as-is, with no File.Exists check; only the "|"-separated
                ' branch below checks each file and reports missing ones.
                If Not link.Contains("|") Then
                    addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(System.Windows.Application.Current, link, True, False), link))
                Else
                    ' Leading, trailing or doubled "|" produce empty segments, which are skipped.
                    For Each l In link.Split("|"c)
                        If Not String.IsNullOrEmpty(l) Then
                            If IO.File.Exists(l) Then
                                addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(System.Windows.Application.Current, l, True, False), l))
                            Else
                                altatecClass.MsgBox2($"Datei {l} nicht gefunden!", System.Windows.MessageBoxButton.OK, "Information!", System.Windows.MessageBoxImage.Asterisk, System.Windows.MessageBoxOptions.None)
                            End If
                        End If
                    Next
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Runs the whole window setup in a fixed order. Recipients and attachments come first; the
    ''' company and contact numbers must be resolved before the salutation, closing phrase and body
    ''' are built; and the body must be inserted before any immediate send at the end. fillData can
    ''' stop early through Shutdown (address search cancelled) or Close (no mail account).
    ''' </summary>
    Public Sub fillData()

        _Addies = getAddies()

        ' The setting is converted to Int32 and stored back as a string, which the Select Case
        ' below compares with "0", "1" and "2". A non-numeric setting throws FormatException here.
        Dim iEmailModus As String = Convert.ToInt32(altatecClass.getREG("SendEmail_EmailAktionArt", "1"))

        tbxAddresseeTo.Text = appendSemicolon(altatecClass.getREG("SendEmail_To", ""))
        tbxAddresseeCC.Text = appendSemicolon(altatecClass.getREG("SendEmail_Cc", ""))
        tbxAddresseeBCC.Text = appendSemicolon(altatecClass.getREG("SendEmail_Bcc", ""))
        tbxSubject.Text = altatecClass.getREG("SendEmail_Betreff", "")

        _ProjectNumber = altatecClass.getREG("SendEmail_Projektnummer", "")

        ' Each "|"-separated path is trimmed and added only if the file exists. The default "0"
        ' normally names no file, so nothing is added.
        For Each anhang As String In altatecClass.getREG("SendEmail_Anhang", "0").Split("|"c)
            If IO.File.Exists(anhang.Trim()) Then
                addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(System.Windows.Application.Current, anhang.Trim(), True, False), anhang.Trim()))
            End If
        Next

        ' An empty value makes addPredefinedDocument use "EM", and "NO" turns the predefined
        ' attachment off.
        Dim EMailArt As String = altatecClass.getREG("SendEmail_EMailArt", "").Trim
        addPredefinedDocument(EMailArt)

        'Hier kann man einstellen ob das Feld eingabemäßig ausgeschaltet ist. 1=aus, 0 =ein...
        Dim sToEnabledFalse As String = altatecClass.getREG("SendEmail_ToEnabledFalse", "0")
        Dim sCcEnabledFalse As String = altatecClass.getREG("SendEmail_CcEnabledFalse", "0")
        Dim sBccEnabledFalse As String = altatecClass.getREG("SendEmail_BccEnabledFalse", "0")
        Dim sBetreffEnabledFalse As String = altatecClass.getREG("SendEmail_BetreffEnabledFalse", "0")
        Dim sMailtextEnabledFalse As String = altatecClass.getREG("SendEmail_MailtextEnabledFalse", "0")

        ' Only the exact value "1" disables a field; any other value leaves it editable.
        If sToEnabledFalse = "1" Then tbxAddresseeTo.IsEnabled = False
        If sCcEnabledFalse = "1" Then tbxAddresseeCC.IsEnabled = False
        If sBccEnabledFalse = "1" Then tbxAddresseeBCC.IsEnabled = False

        If sBetreffEnabledFalse = "1" Then tbxSubject.IsEnabled = False

        ' A valid stored time is used once and then cleared, so the next call falls back to the
        ' current time in HH:mm format.
        If IsDate(altatecClass.getREG("SendEmail_Uhrzeit", "")) Then
            tbxSendTime.Text = altatecClass.getREG("SendEmail_Uhrzeit", "")
            altatecClass.WriteReg("SendEmail_Uhrzeit", "")
        Else
            tbxSendTime.Text = Microsoft.VisualBasic.Strings.Format(Now(), "HH:mm")
        End If

        'Set permissionlevel
        Try
            ' SendEmail_Sicherheitsstufe wins when it is non-empty, otherwise StandardBStufe is
            ' used, and "2" applies if both are empty. Example: "" and "3" give level 3. A
            ' non-numeric value makes CInt throw, and the Catch leaves initPermissionLevel
            ' uncalled.
            Dim sVonSystemsteuerung As String = altatecClass.getREG("SendEmail_Sicherheitsstufe", "")
            Dim sVonNormalenTexten As String = altatecClass.getREG("StandardBStufe", "2")
            If String.IsNullOrEmpty(sVonSystemsteuerung) And String.IsNullOrEmpty(sVonNormalenTexten) Then
                sVonNormalenTexten = "2"
            End If
            Dim iperm = CInt(IIf(String.IsNullOrEmpty(sVonSystemsteuerung), sVonNormalenTexten, sVonSystemsteuerung))
            initPermissionLevel(iperm)
        Catch ex As Exception
            'permission level not found   
        End Try

        ' User signature, contact and company details are copied from the settings into
        ' altatecClass global fields.
        altatecClass.gUserUnterschriftD = altatecClass.getREG("UserUnterschriftD", "")
        altatecClass.gUserUnterschriftE = altatecClass.getREG("UserUnterschriftE", "")
        altatecClass.gUserEMail = altatecClass.getREG("UserEMail", "")
        altatecClass.gUserAnrede = altatecClass.getREG("UserAnrede", "0")
        altatecClass.gUserZeichen = altatecClass.getREG("UserZeichen", "0")
        altatecClass.gUserTelefon = altatecClass.getREG("M_Telefon", "0")
        altatecClass.gUserTelefax = altatecClass.getREG("M_Telefax", "0")
        altatecClass.gUserMobil = altatecClass.getREG("M_Mobil", "0")
        altatecClass.gUserAbteilung = altatecClass.getREG("M_Abteilung", "0")
        altatecClass.gUserTitel = altatecClass.getREG("UserTitel", "0")

        altatecClass.gFirmaFB1 = altatecClass.getREG("FirmaFB1", "")
        altatecClass.gFirmaFB2 = altatecClass.getREG("FirmaFB2", "")
        altatecClass.gFirmaStr = altatecClass.getREG("FirmaStrasse", "")
        altatecClass.gFirmaPLZ = altatecClass.getREG("FirmaPLZ", "")
        altatecClass.gFirmaOrt = altatecClass.getREG("FirmaOrt", "")
        altatecClass.gFirmaTel = altatecClass.getREG("FirmaTel", "")
        altatecClass.gFirmaFax = altatecClass.getREG("FirmaFax", "")
        altatecClass.gFirmaEMail = altatecClass.getREG("FirmaEMail", "")
        altatecClass.gFirmaUrl = altatecClass.getREG("FirmaUrl", "")

        altatecClass.gEMailPrg = altatecClass.getREG("EMailPrg", "leer")

        Select Case altatecClass.gEMailPrg
            Case "9", "3"
            Case "2"

            Case Else
        End Select

        altatecClass.gALTATECNummer = altatecClass.getREG("SendEmail_ALTATECNummer", "")
        altatecClass.gASPNummer = altatecClass.getREG("SendEmail_ASPNummer", "")

        ' Repeats the address search until the company number is neither empty nor "0". Cancelling
        ' the dialog sets forceQuite, shuts the application down and leaves fillData. After each
        ' pick, the contact's e-mail address, if found, replaces the To field.
        While (String.IsNullOrEmpty(altatecClass.gALTATECNummer) Or altatecClass.gALTATECNummer = "0")
            Dim asd1 As New AdressSuchMaske(0, "", "", "", "")
            AdressSuchMaske.mASPAuswahlJN = True
            asd1.ShowDialog()
            If asd1.Abgebrochen Then
                forceQuite = True
                System.Windows.Application.Current.Shutdown()
                Return
            End If
            altatecClass.gALTATECNummer = asd1.ALTATECNummer
            altatecClass.gASPNummer = asd1.ASPNummer

            Dim mailfromasp = ""
            ' Val then CLng forces the contact number to a whole number before it is concatenated
            ' into the SQL. For example, "12abc" becomes 12 and "" becomes 0.
            Using dt = altatecClass.getDataTable("SELECT ansprechpartner.`E-Mail` FROM Ansprechpartner WHERE Zähler = " & CLng(Val(altatecClass.gASPNummer)) & ";", mailfromasp, "")
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 AndAlso Not IsDBNull(dt.Rows(0).Item(0)) Then
                    tbxAddresseeTo.Text = CStr(dt.Rows(0).Item(0))
                End If
            End Using
        End While

        If tbxAddresseeTo.Text.Length > 0 Then
            Dim frst_email As String = tbxAddresseeTo.Text.Split(";"c)(0).Trim()
            Dim lASPNummer As Long = 0
            altatecClass.gALTATECNummer = altatecClass.GetAltatecNummerByEmail(frst_email, lASPNummer, altatecClass.gALTATECNummer)
        End If

        If altatecClass.gASPNummer = "" And altatecClass.gALTATECNummer = "" Then
            If Not altatecClass.AddALTATECZaehlerNummer(altatecClass.gUserEMail) Then
                Dim asd = New AdressSuchMaske(0, "", "", "", "")
            End If
        End If


        Dim sMailtext As String = altatecClass.getREG("SendEmail_Mailtext", "").Trim
        Dim sText1 As String = altatecClass.getREG("SendEmail_Mailtext2", "").Trim
        Dim sText2 As String = altatecClass.getREG("SendEmail_Mailtext3", "").Trim
        Dim sText3 As String = altatecClass.getREG("SendEmail_Mailtext4", "").Trim
        Dim sText4 As String = altatecClass.getREG("SendEmail_Mailtext5", "").Trim

        ' The literal marker "##leer##" in the fifth text is treated as an empty text.
        If sText4.Trim = "##leer##" Then sText4 = ""

        ' If the company number is "0" but a contact is set, the company number is taken from that
        ' contact.
        If altatecClass.gALTATECNummer = "0" And altatecClass.gASPNummer <> "0" Then
            altatecClass.gALTATECNummer = altatecClass.getALTATECNummerFromASP(altatecClass.gASPNummer)
        End If

        _ASP = altatecClass.getREG("SendEmail_ASPName", "")
        Dim sAnhang As String = altatecClass.getREG("SendEmail_Anhang", "")
        Dim sSubject As String = altatecClass.getREG("SendEmail_Betreff", "")

        Dim sUnterschrift = altatecClass.getUnterschrift(altatecClass.gALTATECNummer)

        Dim sAbsender = ""
        ' If no account list is returned, fillData reports it and closes the window. One account
        ' is used directly. Otherwise, including an empty list, the selection dialog reopens until
        ' it returns a non-empty account.
        Dim aAccounts As List(Of String) = EvmeLio.getMailAccount()

        If aAccounts Is Nothing Then
            altatecClass.MsgBox2("Konnte kein Emailkonto finden! Bitte konfigurieren.", System.Windows.MessageBoxButton.OK, "Achtung!", System.Windows.MessageBoxImage.Asterisk, System.Windows.MessageBoxOptions.None)
            _CloseInstantly = True
            Close()
            Return
        End If

        If aAccounts.Count = 1 Then
            sAbsender = aAccounts(0)
        Else
            While String.IsNullOrEmpty(sAbsender)
                'init selection dialog
                SelectMailAccountDialog.OwnerCenter = Me
                Dim jDialog As New SelectMailAccountDialog(aAccounts)
                jDialog.ShowActivated = True
                jDialog.ShowDialog()
                sAbsender = SelectMailAccountDialog.Account
            End While
        End If

        _MailAccount = sAbsender
        ' MFG "0" keeps the closing phrase as "0". Any other value replaces it with the contact's
        ' greeting, or with getMFGText when that greeting is blank.
        Dim MitFreundlichenGruessen As String = altatecClass.getREG("MFG", "1")

        ' With a contact number, the salutation comes from the contact and is assembled with "-1"
        ' as the second argument if it is blank. Without one, it is assembled from the company
        ' number alone.
        If altatecClass.gASPNummer <> "0" Then
            altatecClass.gAnrede = altatecClass.getASPAnrede_Anrede(altatecClass.gASPNummer)
            If altatecClass.gAnrede.Trim = "" Then
                altatecClass.gAnrede = altatecClass.Anrede_Zusammenbasteln(altatecClass.gASPNummer, "-1")
            End If
            If MitFreundlichenGruessen <> "0" Then
                MitFreundlichenGruessen = altatecClass.getASPAnredeGruss(altatecClass.gASPNummer)
                If String.IsNullOrEmpty(MitFreundlichenGruessen.Trim) Then
                    MitFreundlichenGruessen = altatecClass.getMFGText(altatecClass.gALTATECNummer, altatecClass.gASPNummer)
                End If
            End If
        Else
            altatecClass.gAnrede = altatecClass.Anrede_Zusammenbasteln(0, altatecClass.gALTATECNummer)
            If MitFreundlichenGruessen <> "0" Then
                MitFreundlichenGruessen = altatecClass.getASPAnredeGruss(altatecClass.gASPNummer)
                If String.IsNullOrEmpty(MitFreundlichenGruessen.Trim) Then
                    MitFreundlichenGruessen = altatecClass.getMFGText(altatecClass.gALTATECNummer, altatecClass.gASPNummer)
                End If
            End If
        End If

        Dim cMailTextArt As Integer = 0
        Dim cMailTextArt_NewWayForComCenterM As String = ""
        ' MFG_JN is True only for exactly "1", while the lookup above runs for anything other than
        ' "0". So a value of "2" fetches a greeting but never falls back to gMFGText in the
        ' fourth-text branch.
        Dim MFG_JN As Boolean = IIf(altatecClass.getREG("MFG", "1") = "1", True, False)

        ' Later non-empty texts override earlier ones, so the priority is Mailtext5, Mailtext4,
        ' Mailtext3, Mailtext2, Mailtext. cMailTextArt becomes 1 for salutation plus Mailtext, 2
        ' for Mailtext2 with CRLFs removed, 3 for Mailtext3 or Mailtext5 taken as-is, and 4 for
        ' the Mailtext4 template. Example: Mailtext and Mailtext3 both set gives type 3 and a body
        ' of Mailtext3 only. If all texts are empty, the result is type 1 with just the
        ' salutation.
        If sMailtext & sText1 & sText2 & sText3 & sText4 = "" Then
            cMailTextArt = 1
            cMailTextArt_NewWayForComCenterM = String.Format("{0} <BR><BR> {1}", altatecClass.gAnrede, sMailtext)
        Else
            If sMailtext <> "" Then
                cMailTextArt = 1
                cMailTextArt_NewWayForComCenterM = String.Format("{0} <BR><BR> {1}", altatecClass.gAnrede, sMailtext)
            End If
            If sText1 <> "" Then
                cMailTextArt = 2
                cMailTextArt_NewWayForComCenterM = sText1.Replace(vbCrLf, "")   'Neuer Weg für ComCenterM.dll
            End If
            If sText2 <> "" Then
                cMailTextArt = 3
                cMailTextArt_NewWayForComCenterM = sText2  'Neuer Weg für ComCenterM.dll
            End If
            If sText3 <> "" Then
                cMailTextArt = 4
                ' The fourth-text template supplies a default salutation and, when MFG_JN is True,
                ' the global closing text if either is blank.
                If altatecClass.gAnrede.Trim = "" Then altatecClass.gAnrede = "Sehr geehrte Damen und Herren, "
                If MitFreundlichenGruessen.Trim = "" Then
                    If MFG_JN Then MitFreundlichenGruessen = altatecClass.gMFGText
                End If
                ' The template puts the salutation, four line breaks, the closing phrase, the
                ' literal marker @#@MFG@#@ and then Mailtext4 in sequence; the marker is passed on
                ' unchanged.
                cMailTextArt_NewWayForComCenterM = String.Format("{0}<BR><BR><BR><BR>{1}<BR>@#@MFG@#@<BR>{2}", altatecClass.gAnrede, MitFreundlichenGruessen, sText3) 'Neuer Weg für ComCenterM.dll
            End If
            If sText4 <> "" Then 'Vorname Nachname
                cMailTextArt = 3
                cMailTextArt_NewWayForComCenterM = sText4  'Neuer Weg für ComCenterM.dll
            End If
        End If
        If cMailTextArt = 0 Then cMailTextArt = 4

        ' Mode "0" turns CRLF into <BR> in the chosen body. Modes "1" and "2" change type 4 to 3.
        ' Example: Mailtext4 set with mode 1 reaches E_View2 as type 3.
        Select Case iEmailModus
            Case 0.ToString
                cMailTextArt_NewWayForComCenterM = cMailTextArt_NewWayForComCenterM.Replace(vbCrLf, "<BR>") 'Normales Textfeld austauschen
            Case 1.ToString, 2.ToString 'normal Fax
                If cMailTextArt = 4 Then cMailTextArt = 3
        End Select

        ' The placeholder %%WAVPFAD%% is replaced by gWAVPfad before the body, sender, company
        ' number, type and contact number go to EvmeLio.E_View2.
        Dim sMailtext2 As String = cMailTextArt_NewWayForComCenterM.Replace("%%WAVPFAD%%", altatecClass.gWAVPfad)
        If cMailTextArt <> 5 Then sMailtext2 = EvmeLio.E_View2(sMailtext2,
                                                                sAbsender, altatecClass.gALTATECNummer, cMailTextArt, altatecClass.gASPNummer)

        ' An installed preferred font replaces "ARIAL", "Arial" and "arial" in the HTML. A font
        ' that is not installed only triggers a notice, and its name is still used in the FONT tag
        ' below. With no preference, Arial is used.
        Dim preferedFont As String = altatecClass.getREG("SendEmail_PreferedFont", "")
        If Not String.IsNullOrEmpty(preferedFont) Then
            If _FontNames.Contains(preferedFont) Then
                sMailtext2 = sMailtext2.Replace("ARIAL", preferedFont).Replace("Arial", preferedFont).Replace("arial", preferedFont)
            Else
                altatecClass.MsgBox2("Die Schriftart """ & preferedFont & """, welche als Standard festgelegt wurde, ist nicht installiert.", System.Windows.MessageBoxButton.OK, "Information!", System.Windows.MessageBoxImage.Asterisk, System.Windows.MessageBoxOptions.None)
            End If
        Else
            preferedFont = "Arial"
        End If

        ' Every occurrence of the salutation gets an opening FONT tag with id "testID" in front of
        ' it; no closing tag is added here.
        If Not String.IsNullOrEmpty(altatecClass.gAnrede) And sMailtext2 IsNot Nothing Then sMailtext2 = sMailtext2.Replace(altatecClass.gAnrede, "<FONT id=""testID"" face=""" & preferedFont & """>" & altatecClass.gAnrede)
        ' The HTML is inserted first, then the caret is moved to the start of the line and then to
        ' index 4.
        wpfHtmlEditor1.Content.InsertHtml(sMailtext2, False)

        wpfHtmlEditor1.Caret.SetCaretAtLineBeginning()
        wpfHtmlEditor1.Caret.SetCaretByIndex(4)

        ' These two settings are reset to "0" on every load.
        altatecClass.WriteReg("ZumSchlussKeinSgDuH_und_MFG_JN", "0")

        altatecClass.WriteReg("SendEmail_EntwurfJN", "0")

        If altatecClass.getREG("ComCenterLesebestätigungJN", "0") <> "0" Then
            tglReadReply.IsChecked = True
        End If

        If altatecClass.getREG("ComCenter_vCard_JN", "0") = "1" Then
            ' The vCard path is the user's home folder joined with the user name plus ".VCF". For
            ' example, user "mm" gives "<home>\mm.VCF". It is attached only if that file exists.
            Dim vCard = String.Format("{0}.VCF", IO.Path.Combine(altatecClass.getUserHome(altatecClass.Username), altatecClass.Username))
            If altatecClass.FileExists(vCard) Then
                addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(System.Windows.Application.Current, vCard, True, False), vCard))
            End If
        End If

        ' The setting defaults to "true". The result only ever switches gMakeEmailBackup on; it is
        ' not set to False here.
        If IIf(CBool(altatecClass.getSVariable("comcenter_make_emailbackup", "Wenn Ja wird im altatec.comcenter alle 30 Sekunden ein Backup Ihrer Email erstellt", "true", altatecClass.e_altatec_return_type.e_boolean, False, False, "", False)), True, False) Then
            altatecClass.gMakeEmailBackup = True
        End If

        Dim picHelper = New ImageHelper()
        ' An empty contact number is read as 0; the company number must be a numeric string here.
        imgLogo.Source = picHelper.getASPPic(CLng(Val(altatecClass.gASPNummer)), 10, CLng(altatecClass.gALTATECNummer), True)

        ' The send date is shown as today in dd.MM.yyyy format.
        dtpSendDate.DateTimeText = DateTime.Now.ToString("dd.MM.yyyy")

        ' Each immediate-send flag is cleared in the settings before the one-second pause and the
        ' send, so the stored flag does not trigger the send again on a later load.
        If GleichSendenJN = "24" Then
            altatecClass.WriteReg("SendEmail_GleichSenden", "0")
            altatecClass.Sleep(1000)
            SendICSTerminMail()
        End If
        If GleichSendenJN = "1" Then
            'senden'
            altatecClass.WriteReg("SendEmail_GleichSenden", "0")
            altatecClass.Sleep(1000)
            SendMail()
        End If
    End Sub

    Public Function validateEmail(ByVal mails As String) As Boolean
        While mails.Contains(";;")
            mails = mails.Replace(";;", ";")
        End While

        Dim list = mails.Split(";"c).ToList()
        Dim readyToValidate = list.FindAll(Function(s) Not String.IsNullOrEmpty(s.Trim())).ToArray()
        Dim match As New Regex("([\w-+]+(?: \.[\w-+]+)*@(?:[\w-]+\.)+[a-zA-Z]{2,7})")

        For Each mali As String In readyToValidate
            If Not match.IsMatch(mali) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns the first attachment whose file no longer exists, so the caller can name it, or
    ''' Nothing when every file is present. Each list item must be a ListBoxAttachmentItem, or CType
    ''' throws InvalidCastException.
    ''' </summary>
    Private Function validateAttachments() As ListBoxAttachmentItem
        For i As Integer = 0 To lbxAttachment.Items.Count - 1
            Dim el = CType(lbxAttachment.Items(i), ListBoxAttachmentItem)
            If Not IO.File.Exists(el.CompleteFilePath) Then
                Return (el)
            End If
        Next

        Return Nothing
    End Function

End Class
