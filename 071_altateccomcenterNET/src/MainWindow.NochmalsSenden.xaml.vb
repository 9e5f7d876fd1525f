' Resends an archived email and also provides printing, archive paging, browser and tree helpers
' for the main window. For a resend, the user confirms a recipient and the stored HTML body is
' rebuilt with placeholders filled. Locally referenced images and attachments are copied into a
' per-user monthly outbox folder named after a freshly drawn correspondence number; attachments
' are recorded in the database and the mail goes to the sending component. The global number is
' swapped in for the resend and put back in Finally. Printing temporarily replaces the document
' body and clears the page-setup header and footer, leaving their restoration to restoreSavedKeys
' on a separate thread via shared fields.
Imports System.Reflection
Imports System.ComponentModel
Imports System.IO

Imports System.Windows
Imports System.Windows.Controls

Imports EmailSenden.NET
Imports System.Net.Mail

Imports Telerik.Windows.Controls.GridView
Imports Microsoft.Win32

Imports brinoFen.altatecClass

Partial Public Class MainWindow
    Inherits Window
    Implements INotifyPropertyChanged
    Implements IMainWindow

    '//////////////////////////////////////////////////////////////////////////////////////////////////////
    '// Berechnet den Email Sendeversuch neu
    '// V2023 00 06
    Public Sub SendMail_NochmalsSenden(email As EmailItem)
        Dim config_EmailSendPrg As EmailSenden.NET.MailType

        Dim strALTATECNummer_Korrespondenzentwurf As String = ""

        Dim xFileFrom As String = ""

        Dim oMail As EmailSenden.NET.Mail

        Dim strOutlook As String = ""

        Dim CreationDate As Date
        Dim Datum As Date

        strALTATECNummer_Korrespondenzentwurf = gALTATECNummer

        Try

            Dim SaveEMailTo As String = email.eTo

            Dim WPFFenster_EmpfängerAdresse As New StringEingabeFenster("E-Mail nochmals versenden an:", "E-Mail-Adresse:", SaveEMailTo)
            ' DigRes is not consulted: whether to continue depends only on the returned string, so
            ' a blank or whitespace-only entry ends the method before any database or file work.
            Dim DigRes As Boolean? = WPFFenster_EmpfängerAdresse.ShowDialog()

            SaveEMailTo = WPFFenster_EmpfängerAdresse.EingegebenerString

            If SaveEMailTo.Trim = "" Then
                ' abbrechen
                Exit Sub
            End If

            ' Set before ReplaceValuesInString below so placeholders resolve to the resent email's
            ' number rather than the one currently shown.
            gALTATECNummer = CStr(email.ALTATECNummer)

            System.Windows.Forms.Application.DoEvents()


            Dim strHTML As String = ComcenterSQL.GibHTMLText(email.Nummer)
            Dim SaveAttachments As String = ""

            Dim Subject As String = email.Betreff

            System.Windows.Forms.Application.DoEvents()

            ' Null CC/BCC values become empty strings so Check_Email_Adress2 and the
            ' trailing-semicolon checks below always receive a string.
            Dim mailto As String = If(Not String.IsNullOrEmpty(SaveEMailTo), SaveEMailTo, "")
            Dim cc As String = If(Not String.IsNullOrEmpty(email.CC), email.CC, "")
            Dim bcc As String = If(Not String.IsNullOrEmpty(email.BCC), email.BCC, "")

            mailto = Check_Email_Adress2(mailto)
            cc = Check_Email_Adress2(cc)
            bcc = Check_Email_Adress2(bcc)

            EvmeLio.AddEmailAddi(mailto)
            EvmeLio.AddEmailAddi(cc)
            EvmeLio.AddEmailAddi(bcc)

            ' SaveAttachments is passed empty here; attachments are collected separately from the
            ' database further down.
            strHTML = EvmeLio.ReplaceValuesInString(strHTML, "", gASPNummer, email.Ansprechpartner, gALTATECNummer, SaveAttachments)

            ' Only these exact spellings, each with a leading space, are stripped; other casings
            ' of the attributes stay in the HTML.
            strHTML = strHTML.Replace(" contentEditable=true", "").Replace(" id=testID", "")

            ' The plain-text part is derived after placeholder replacement so both parts carry the
            ' same filled-in values.
            Dim strPlainText As String = EvmeLio.HtmlToText(strHTML)

            ' Wenn Emailaktionsart = Add then 30.09.2021
            If getREG("SendEmail_Korrnummer", "0") <> "0" Then
                ' Registry-driven flagging of the original correspondence: action "1" marks it
                ' answered, "2" marks it forwarded, anything else changes nothing. Example:
                ' Korrnummer "4711" with action "2" runs UPDATE Korrespondenz SET WeitergeleitetJN
                ' = -1 WHERE Nummer=4711; Val then CLng turns a non-numeric value into 0.
                Dim Aktionsart As String = getREG("SendEmail_EmailAktionArt", "0")

                If Aktionsart = "1" Then
                    SQLExecute("UPDATE Korrespondenz SET GeantwortetJN = -1 WHERE Nummer=" & CLng(Val(getREG("SendEmail_Korrnummer", "0"))) & ";", "", False)
                ElseIf Aktionsart = "2" Then
                    SQLExecute("UPDATE Korrespondenz SET WeitergeleitetJN = -1 WHERE Nummer=" & CLng(Val(getREG("SendEmail_Korrnummer", "0"))) & ";", "", False)
                End If
            End If

            'Versand
            config_EmailSendPrg = CType(gEMailPrg, EmailSenden.NET.MailType)

            oMail = New EmailSenden.NET.Mail(config_EmailSendPrg) With {
                .From = email.eFrom,
                .MailTo = mailto,
                .MailCc = cc,
                .MailBcc = bcc,
                .Subject = Subject,
                .PlainText = strPlainText,
                .HTML = strHTML,
                .Prio = email.Importance,
                .ReadReply = If(getREG("ComCenterLesebestätigungJN", "0") = "0", False, True)
            }

            ' Each stage from here on has its own Try, so a failure is logged with its stage code
            ' and the method continues with the next stage rather than aborting the send.
            Try

                If Right(oMail.MailTo, 1) <> ";" Then
                    oMail.MailTo &= ";"
                End If

                If Right(oMail.MailCc, 1) <> ";" Then
                    oMail.MailCc &= ";"
                End If

                If Right(oMail.MailBcc, 1) <> ";" Then
                    oMail.MailBcc &= ";"
                End If

                ' The resend gets a new correspondence number; it names the outbox subfolder and
                ' is the key for the attachment rows and the attachmentjn update.
                oMail.CorrespondenceNumber = getZählerID("Korrespondenz", "")
                ' The contact name comes from the global gASPNummer, not from the email's own
                ' contact.
                oMail.CorrespondenceName = getASPName(CLng(gASPNummer))

                ' A non-numeric project number is silently left unset.
                If Not String.IsNullOrEmpty(email.Projektnummer) AndAlso IsNumeric(email.Projektnummer) Then
                    oMail.ProjectNumber = email.Projektnummer
                End If

                oMail.PermissionLevel = email.Berechtigungsstufe

                ' Today's date and the current time are combined through format-and-parse round
                ' trips, dropping milliseconds: 14:05:33.812 becomes 14:05:33. Parsing
                ' "dd.MM.yyyy" depends on the current culture accepting that format.
                Datum = DateTime.Parse(Format(DateTime.Now, "HH:mm:ss"))

                Dim tmpDate As Date = DateTime.Parse(Format(DateTime.Now, "dd.MM.yyyy"))

                CreationDate = New Date(tmpDate.Year, tmpDate.Month, tmpDate.Day, Datum.Hour, Datum.Minute, Datum.Second)

                oMail.CreationDate = CreationDate.ToString

            Catch ex As Exception
                WriteLineToDBLog("Zeile: 16000" & vbNewLine & getErr(ex), oMail.CorrespondenceNumber, "Fehler", "SendMail", Username, True, False, "", "", 0)
            End Try

            strOutlook = ""
            xFileFrom = ""

            Try
                ' Tempverzeichnis des aktuellen Anwenders
                xFileFrom = Path.Combine(getUserHome(Username), "Email", "OUT")

                xFileFrom = Path.Combine(xFileFrom, Date.Now.ToString("yyyy_MM"))

                If Not Directory.Exists(xFileFrom) Then
                    Directory.CreateDirectory(xFileFrom)
                End If

                xFileFrom = Path.Combine(xFileFrom, CStr(oMail.CorrespondenceNumber))

                If Not Directory.Exists(xFileFrom) Then
                    Directory.CreateDirectory(xFileFrom)
                End If

                strOutlook = Replace(oMail.HTML, vbCrLf, "[% newline %]")
                strOutlook = Replace(strOutlook, "file:///", "")

                oMail.HTML = Replace(oMail.HTML, "file:///", "")

            Catch ex As Exception
                WriteLineToDBLog("Zeile: 16010" & vbNewLine & getErr(ex), oMail.CorrespondenceNumber, "Fehler", "SendMail", Username, True, False, "", "", 0)
            End Try

            Try
                ' tempWord is a snapshot taken before any path rewriting, so search positions stay
                ' valid while oMail.HTML and strOutlook change inside the loop.
                Dim i As Integer = 1

                Dim tempWord As String = oMail.HTML
                Dim temp As String = ""

                Dim j As Integer = 0
                Do While tempWord.ToUpper.IndexOf("SRC=", i) <> -1
                    j += 1

                    ' Nicht mehr als 1000 Bilder draus machen
                    If j > 1000 Then Exit Do

                    ' Takes the text after SRC=" up to the next double quote: src="C:\img\a b.png"
                    ' yields C:\img\a b.png. A value without a closing quote gives Left a length
                    ' of -1, which throws and ends the whole image stage through the Catch at 233.
                    temp = Right(tempWord, Len(tempWord) - InStr(i, UCase(tempWord), "SRC=") - 4)
                    temp = Strings.Left(temp, InStr(1, temp, Chr(34)) - 1)

                    ' Relative sources are anchored on drive Z:, so "../bild.png" becomes
                    ' "Z:/bild.png".
                    If Strings.Left(temp, 2) = ".." Then
                        temp = "Z:" & Right(temp, Len(temp) - 2)
                    End If

                    ' 02.06.2019
                    If temp.Contains("about:") AndAlso Not temp.Contains("%%WAVPFAD%%") Then

                        temp = temp.Replace("about:", "")

                    End If

                    ' Only local sources are copied; web URLs and files already inside gWAVPfad
                    ' are left as they are.
                    If InStr(temp, "http://") = 0 And InStr(temp, "https://") = 0 Then
                        If InStr(temp, gWAVPfad) = 0 Then
                            ' The copied file keeps its name minus spaces, so "a b.png" is stored
                            ' as "ab.png" in the outbox folder.
                            Dim SourceFile As String = Path.GetFileName(temp).Replace(" ", "")
                            Dim outputDirectory As String = Path.Combine(xFileFrom, SourceFile)

                            ' Quotes are removed and %20 decoded before the existence check, so
                            ' the path matches the file on disk.
                            temp = Replace(temp, Chr(34), "")
                            temp = Replace(temp, "%20", " ")

                            temp = temp.Replace("about:%%WAVPFAD%%", gWAVPfad)

                            ' Missing source files are skipped and keep their original reference
                            ' in the HTML.
                            If File.Exists(temp) Then
                                FileCopy(temp, outputDirectory)

                                If Not File.Exists(outputDirectory) Then
                                    File.Copy(temp, outputDirectory)
                                End If

                                oMail.HTML = oMail.HTML.Replace(temp, outputDirectory)
                                strOutlook = strOutlook.Replace(temp, outputDirectory)

                            End If

                        End If

                    End If

                    ' Moves the search start past the current match so the next SRC= is found on
                    ' the following pass.
                    i = InStr(i, UCase(tempWord), "SRC=") + 1
                Loop

                oMail.HTML = strOutlook.Replace("[% newline %]", vbCrLf)

            Catch ex As Exception
                WriteLineToDBLog("Zeile: 16020" & vbNewLine & getErr(ex), oMail.CorrespondenceNumber, "Fehler", "SendMail", Username, True, False, "", "", 0)
            End Try

            Dim lngMaxiAttachZaehler As Integer = 0
            Dim blnSave As Boolean = False

            Dim SQLstring As String = ""

            Try

                Dim Attachments As New List(Of Anhangdatei)

                ' The stored attachment paths of the original email become the attachment list of
                ' the resend.
                For Each tmpanhang As String In getEmailAttachments(email.Nummer, False)
                    Attachments.Add(New Anhangdatei() With {.Fullname = tmpanhang})
                Next

                Dim AttachmentsAsString As New Text.StringBuilder

                For Each tmpattachment As Anhangdatei In Attachments
                  ' A per-attachment Try lets one unreadable or uncopyable file be logged while
                  ' the remaining attachments are still processed.
                  Try
                    Dim tmpFileInfo As New FileInfo(tmpattachment.Fullname)
                    Dim FileNameAttach As String = Path.Combine(xFileFrom, tmpFileInfo.Name)

                    ' Existing files in the outbox folder are not copied again; when a copy is
                    ' made, it overwrites.
                    If Not FileExists(Path.Combine(xFileFrom, tmpattachment.Filename)) Then
                        WriteLineToDBLog("Quellanhang: '" & tmpattachment.Fullname & "', Zielanhang: '" & FileNameAttach & "'", oMail.CorrespondenceNumber, "Fehler", "SendMail", Username, True, False, "", "", 0)
                        File.Copy(tmpattachment.Fullname, FileNameAttach, True)
                    End If

                    ' Positions are 1-based and count only attachments that got this far without
                    ' an exception.
                    lngMaxiAttachZaehler += 1

                    SQLstring = "INSERT INTO attachments "
                    SQLstring &= "(`KorrNummer`, `Dateiname`, `Dateityp`, `Pfad`, `Dateigroesse`, `Position`)"
                    SQLstring &= " VALUES "
                    SQLstring &= "(" & oMail.CorrespondenceNumber & ", " &
                    "'" & getSQLConvert(tmpFileInfo.Name) & "', " &
                    "'" & tmpFileInfo.Extension.Replace(".", "").ToUpper & "', " &
                    "'" & getSQLConvert(xFileFrom.Replace(gWAVPfad, "%%WAVPFAD%%") & "\") & "', " &
                    tmpFileInfo.Length & ", " & lngMaxiAttachZaehler & ");"

                    SQLExecute(SQLstring, "", False)

                    blnSave = True

                    ' The attachment string is the full target paths, each followed by "|":
                    ' "C:\o\a.pdf|C:\o\b.pdf|".
                    AttachmentsAsString.Append(FileNameAttach & "|")
                  Catch exAnhang As System.Exception
                    WriteLineToDBLog("Zeile: 16100" & vbNewLine & getErr(exAnhang), oMail.CorrespondenceNumber, "Fehler", "SendMail", Username, True, False, "", "", 0)
                  End Try
                Next

                oMail.Attachment = AttachmentsAsString.ToString
            Catch ex As System.Exception
                WriteLineToDBLog("Zeile: 16100" & vbNewLine & getErr(ex), oMail.CorrespondenceNumber, "Fehler", "SendMail", Username, True, False, "", "", 0)
            End Try

            Try
                EvmeLio.SendMail(oMail)

                ' After sending, the address lists, which now end in semicolons, pass through
                ' Check_Email_Adress2 again before AddEmailAddi.
                EvmeLio.AddEmailAddi(Check_Email_Adress2(oMail.MailTo))
                EvmeLio.AddEmailAddi(Check_Email_Adress2(oMail.MailCc))
                EvmeLio.AddEmailAddi(Check_Email_Adress2(oMail.MailBcc))
            Catch ex As System.Exception
                WriteLineToDBLog("Zeile: 16200" & vbNewLine & getErr(ex), oMail.CorrespondenceNumber, "Fehler", "SendMail", Username, True, False, "", "", 0)
            End Try

            ' attachmentjn is set once at least one attachment row was inserted, regardless of
            ' whether SendMail above succeeded.
            If blnSave Then
                SQLstring = "UPDATE korrespondenz SET attachmentjn=-1" &
                " WHERE Nummer=" & oMail.CorrespondenceNumber & ";"
                SQLExecute(SQLstring, "", False)
            End If

        Catch ex As Exception
            ' The message box appears only for one customization number; every other installation
            ' only writes the error log.
            If gAnpassungsnummer = "LANTELIX" Then
                MsgBox2(getErr(ex), vbOKOnly, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If
            WriteErrLog(ex, "SendMail", "")
        Finally
            gALTATECNummer = strALTATECNummer_Korrespondenzentwurf
        End Try

    End Sub

    ''' <summary>
    ''' Logs an empty Username, then checks the database connection; a non-empty error string from
    ''' CheckDBVerbindung means no working connection, which is reported to the user and logged with
    ''' DB_ConnString.
    ''' </summary>
    Private Sub Check_Connection()
        If String.IsNullOrEmpty(Username) Then
            WriteErrLog(New Exception("Ungültiger Anwender: " & Username), "Check_Connection", "")
        End If

        ' Prüfen ob es uns zu dieser DNS-Konfiguration eine funktionierende Datenbankverbindung gibt
        Dim strError As String = CheckDBVerbindung()

        If Not String.IsNullOrEmpty(strError) Then
            ' Keine funktionierende Datenbankverbindung
            MsgBox2("Keine Datenbankverbindung!", vbOKOnly, "Fehler", MessageBoxImage.Information, MessageBoxOptions.None)
            WriteErrLog(New Exception("DB-Conn: " & DB_ConnString), "Check_Connection", "")
        End If

    End Sub
    ''' <summary>
    ''' This overload sets allowBlock and clears block; unlike the overload below, it has no Handles
    ''' clause.
    ''' </summary>
    Private Sub TreeOrdner_PreviewMouseLeftButtonDown(sender As Object, e As RoutedEventArgs)
        allowBlock = True
        block = False

    End Sub

    '05.11.2021
    Private Sub TreeOrdner_PreviewMouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles TreeOrdner.PreviewMouseLeftButtonDown
        ' Persists settings on every left click in the folder tree and allows the search text to
        ' be cleared.
        allowSearchTextClear = True
        saveSetting()
    End Sub


    ''' <summary>
    ''' The slider value becomes the shared width in BildbreiteSingleton, and every Anwender item in
    ''' the tree refreshes its preview width. The null checks cover ValueChanged firing during XAML
    ''' initialization before the other named elements exist; an ItemsSource entry of another type
    ''' throws and is swallowed by the empty Catch.
    ''' </summary>
    Private Sub sliderAnwenderBildBreite_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of System.Double)) Handles sliderAnwenderBildBreite.ValueChanged
        Try
            'Zu jedem Anwender wird die Breite festgehalten
            BildbreiteSingleton.Breite = sliderAnwenderBildBreite.Value
            If imgBildBreite IsNot Nothing Then imgBildBreite.Width = BildbreiteSingleton.Breite

            'Für die Vorschaubilder wird nun gleich für jeden Anwender die Breite aktualisiert
            If TreeOrdner IsNot Nothing Then
                For Each item As TreeViewModel.Anwender In TreeOrdner.ItemsSource
                    item.BreiteAktualisieren()
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    'Allgemein
#Region "Interface-Implementations"

    '''Allgemein
    Public Sub btnEmailStepFwd_Click(sender As Object, e As RoutedEventArgs)
        ' A page filled to MaxEmailCount is taken to mean more entries may follow. Example: with
        ' MaxEmailCount 100, EntityCount 100 moves to the next page, while 37 stays put. The
        ' isLoading guard prevents a second load while one is running.
        If Not isLoading Then
            Dim lastPageNo As Boolean? = ComcenterSQL.EntityCount = MaxEmailCount
            If lastPageNo Then
                ArchivPage += 1
                Lade_EMails(-1)
            End If
        End If
    End Sub

    ''Allgemein
    Public Sub btnEmailStepBck_Click(sender As Object, e As RoutedEventArgs)
        ' Page 0 is the first archive page, so the counter never goes negative.
        If Not isLoading Then
            If ArchivPage > 0 Then
                ArchivPage -= 1
                Lade_EMails(-1)
            End If
        End If
    End Sub


    'Geändert: 13.02.2022
    Public Shared Sub Print(mail As EmailItem, docu As mshtml.IHTMLDocument2)
        ' The current body is saved first so the Finally block restores the on-screen document
        ' even if printing fails.
        Dim strHTMLSicher As String = String.Empty

        Try
            Dim htmlCommandID As New Guid("DE4BA900-59CA-11CF-9592-444553540000")

            Dim strKey As String = "Software\Microsoft\Internet Explorer\PageSetup"

            Dim strFooter As String
            Dim strHeader As String

            ' OpenSubKey returns Nothing when the page-setup key is missing; the following
            ' GetValue then throws and ends up in the Catch with a message box.
            Using Key As Microsoft.Win32.RegistryKey = Registry.CurrentUser.OpenSubKey(strKey, True)
                ' alten Footer und Header abspeichern
                strFooter = CStr(If(Key.GetValue("footer") IsNot Nothing, Key.GetValue("footer"), ""))
                strHeader = CStr(If(Key.GetValue("header") IsNot Nothing, Key.GetValue("header"), ""))
                ' The shared fields hand the saved footer and header to restoreSavedKeys, which
                ' runs on its own thread after the print command has been issued.
                _gespeicherterFooter = strFooter : _gespeicherterHeader = strHeader

                Key.SetValue("footer", "")
                Key.SetValue("header", "")

                strHTMLSicher = docu.body.innerHTML

                Dim strPrintHeader As String = "<html><header></header><body>"

                strPrintHeader &= "<table style=""width:100%"">"
                strPrintHeader &= "<tr>"
                strPrintHeader &= "<td width=""150""><b>AltatecNummer:</b></td>"
                strPrintHeader &= String.Format("<td><b>{0}</b></td>", mail.ALTATECNummer)
                strPrintHeader &= "</tr>"

                strPrintHeader &= "<tr>"
                strPrintHeader &= "<td><b>Betreff:</b></td>"
                ' Subject and addresses are HTML-encoded; the number and Uhrzeit are inserted
                ' unencoded.
                strPrintHeader &= String.Format("<td><b>{0}</b></td>", System.Net.WebUtility.HtmlEncode(mail.Betreff))
                strPrintHeader &= "</tr>"

                strPrintHeader &= "<tr>"
                strPrintHeader &= "<td>Von:</td>"
                strPrintHeader &= String.Format("<td>{0}</td>", System.Net.WebUtility.HtmlEncode(mail.eFrom))
                strPrintHeader &= "</tr>"

                strPrintHeader &= "<tr>"
                strPrintHeader &= "<td>An:</td>"
                strPrintHeader &= String.Format("<td>{0}</td>", System.Net.WebUtility.HtmlEncode(mail.eTo))
                strPrintHeader &= "</tr>"
                ' CC, wenn vorhanden
                If Not String.IsNullOrEmpty(mail.CC) Then
                    strPrintHeader &= "<tr>"
                    strPrintHeader &= "<td>Cc:</td>"
                    strPrintHeader &= String.Format("<td>{0}</td>", System.Net.WebUtility.HtmlEncode(mail.CC))
                    strPrintHeader &= "</tr>"
                End If
                ' Bcc, wenn vorhanden
                If Not String.IsNullOrEmpty(mail.BCC) Then
                    strPrintHeader &= "<tr>"
                    strPrintHeader &= "<td>Bcc:</td>"
                    strPrintHeader &= String.Format("<td>{0}</td>", System.Net.WebUtility.HtmlEncode(mail.BCC))
                    strPrintHeader &= "</tr>"
                End If

                strPrintHeader &= "<tr>"
                strPrintHeader &= "<td>Datum:</td>"
                strPrintHeader &= String.Format("<td>{0}</td>", mail.Uhrzeit)
                strPrintHeader &= "</tr>"
                strPrintHeader &= "</table>"

                ' The header table is prepended to the unchanged original body, separated by a
                ' horizontal rule.
                strPrintHeader &= String.Format("<br><hr><br>{0}</body></html>", docu.body.innerHTML)

                With docu
                    .body.innerHTML = strPrintHeader

                    ' Achtung: Recast
                    CType(docu, Microsoft.VisualStudio.OLE.Interop.IOleCommandTarget).Exec(htmlCommandID, 2003, 0, IntPtr.Zero, IntPtr.Zero)

                End With

                Dim objThread As New System.Threading.Thread(AddressOf restoreSavedKeys, 4)
                objThread.Start()

            End Using

        Catch ex As System.Exception
            MsgBox2("Ein Fehler ist aufgetreten:" & vbNewLine & vbNewLine & ex.Message, vbOKOnly, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            WriteErrLog(ex, "Print", "")
        Finally
            If docu IsNot Nothing Then docu.body.innerHTML = strHTMLSicher
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Uses reflection to reach the WPF WebBrowser's private _axIWebBrowser2 field and sets the COM
    ''' object's Silent property. If the field does not exist or the COM object is not yet created,
    ''' nothing happens.
    ''' </summary>
    Public Sub HideScriptErrors(wb As System.Windows.Controls.WebBrowser, Hide As Boolean)
        Dim fiComWebBrowser As FieldInfo = GetType(System.Windows.Controls.WebBrowser).GetField("_axIWebBrowser2", BindingFlags.Instance Or BindingFlags.NonPublic)
        If fiComWebBrowser IsNot Nothing Then
            Dim objComWebBrowser As Object = fiComWebBrowser.GetValue(wb)
            If objComWebBrowser IsNot Nothing Then
                objComWebBrowser.GetType().InvokeMember("Silent", BindingFlags.SetProperty, Nothing, objComWebBrowser, New Object() {Hide})
            End If
        End If
    End Sub

    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As Navigation.NavigatingCancelEventArgs) Handles WebBrowser1.Navigating
        ' Called on every navigation so the setting is applied once the underlying browser object
        ' exists.
        HideScriptErrors(WebBrowser1, True)

    End Sub
    ''' <summary>
    ''' Single-click expansion stays enabled only while the clicked item is collapsed, so a click
    ''' can expand a closed node but does not collapse an open one. The cast throws if
    ''' OriginalSource is not a RadTreeViewItem.
    ''' </summary>
    Public Sub Tree_ItemClick(sender As Object, e As RoutedEventArgs)
        Dim treeViewItem As Telerik.Windows.Controls.RadTreeViewItem = CType(e.OriginalSource, Telerik.Windows.Controls.RadTreeViewItem)
        TreeOrdner.IsExpandOnSingleClickEnabled = True
        If treeViewItem.IsExpanded Then
            TreeOrdner.IsExpandOnSingleClickEnabled = False

        End If
    End Sub

    Private Sub btnPrgVersion_Click(sender As Object, e As RoutedEventArgs) Handles btnPrgVersion.Click
        Version()
    End Sub

    Private Sub btnVersion_Click(sender As Object, e As RoutedEventArgs) Handles btnVersion.Click
        Version()
    End Sub

    Private Sub Version()
        Try
            Dim MyAsm As Assembly = System.Reflection.Assembly.GetExecutingAssembly

            Dim MyName As AssemblyName = AssemblyName.GetAssemblyName(Assembly.GetEntryAssembly.Location)
            Dim MyVersion As System.Version = MyName.Version

            MsgBox2(String.Format("Version: {0}", MyVersion), vbOKOnly, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        Catch ex As Exception
            WriteErrLog(ex, "btnVersion_Click", "")
        End Try
    End Sub

    Private Sub Grid_MouseMove(sender As Object, e As Input.MouseEventArgs)
        Try
            ' Any mouse movement over the grid resets xZaehler to 0.
            xZaehler = 0
        Catch
        End Try
    End Sub

    Private Sub WebBrowser1_LoadCompleted(sender As Object, e As Navigation.NavigationEventArgs) Handles WebBrowser1.LoadCompleted

    End Sub

End Class
