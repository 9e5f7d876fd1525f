' Event handlers of a WPF window for composing and sending an email, plus one query helper for
' address suggestions. Ribbon buttons hand data to external programs by writing registry values
' through altatecClass.WriteReg, starting the program with Shell3, and reading results back with
' getREG. The attachment buttons, drag-and-drop and the EvmeLio pickers each produce file paths
' that all go through addAttachment, and the recipient buttons push picker results into the
' To/CC/BCC text boxes. A DispatcherTimer tick corrects a past send time and periodically backs up
' the draft. State shared between handlers includes _ProjectNumber, NeueKorrNummer,
' gAutotextCursorPos, _LastFocusedAddressee and _FirstTick.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.IO
Imports System.Collections.Specialized
Imports System.Net.Mail
Imports System.ComponentModel
Imports System.Windows.Markup
Imports System.Windows.Threading
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports brinoFen

Partial Public Class MainWindow
    Inherits Window
    Implements System.ComponentModel.INotifyPropertyChanged

#Region "Properties"

#End Region

#Region "Event Handlers"

#Region "Ribbon"

    ''' <summary>
    ''' Fills the WV* registry values with the current subject, body, project, contact and
    ''' correspondence number, then starts WordModul.exe with argument "5" to read them. The
    ''' empty-subject check returns before any value is written, so nothing partial is left behind.
    ''' </summary>
    Private Sub btnResubmission_Click(sender As Object, e As RoutedEventArgs)
        If String.IsNullOrEmpty(tbxSubject.Text) Then
            altatecClass.MsgBox2("Der Betreff darf nicht leer sein.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Return
        End If
        Dim Now As String = DateTime.Now.ToString("dd.MM.yyyy")
        Dim NowSec As String = DateTime.Now.ToString()

        ' A blank or whitespace-only project number is stored as an empty WVPROJEKTNO; anything
        ' else is stored untrimmed.
        If _ProjectNumber.Trim = "" Then
            altatecClass.WriteReg("WVPROJEKTNO", "")
        Else
            If _ProjectNumber.Trim.Length = 0 Then
                altatecClass.WriteReg("WVPROJEKTNO", "")
            Else
                altatecClass.WriteReg("WVPROJEKTNO", _ProjectNumber)
            End If
        End If

        ' Without an ALTATEC number, the fixed placeholder 999999999 and contact number 0 are written
        ' instead.
        If Trim(altatecClass.gALTATECNummer) = "" Then
            altatecClass.WriteReg("WVEMISNO", "999999999")
            altatecClass.WriteReg("WVASPNO", "0")
        Else
            altatecClass.WriteReg("WVEMISNO", altatecClass.gALTATECNummer)
            altatecClass.WriteReg("WVASPNO", altatecClass.gASPNummer)
        End If

        Dim Text As String = ""
        Try
            ' If the editor cannot supply body text, the exception is swallowed and WVTEXT is
            ' written as an empty string, so the resubmission still goes ahead.
            Text = wpfHtmlEditor1.Content.GetBodyText()
        Catch ex As Exception

        End Try
        altatecClass.WriteReg("WVTEXT", Text)
        altatecClass.WriteReg("WVBETREFF", "Email: " & tbxSubject.Text)
        ' Val turns a non-numeric gASPNummer into 0 rather than throwing, so getASPName always
        ' receives a number.
        Dim aspNummer As Long = CLng(Val(altatecClass.gASPNummer))
        Const lALTATECNummer As Long = 0
        altatecClass.WriteReg("WVASP", altatecClass.getASPName(aspNummer, lALTATECNummer, ""))

        altatecClass.WriteReg("WVTYP", "email")

        ' The correspondence number is fetched from the counter only on the first resubmission and
        ' cached in NeueKorrNummer, so later clicks in the same window reuse the same number.
        If NeueKorrNummer = "" Then
            NeueKorrNummer = CStr(altatecClass.getZählerID("korrespondenz", ""))
        End If
        altatecClass.WriteReg("WVDSNUMMER", NeueKorrNummer)

        altatecClass.Shell3("WordModul.exe", "5", "", "", False, ProcessWindowStyle.Normal, True)
    End Sub

    Private Sub btnAutoText_Click(sender As Object, e As RoutedEventArgs) Handles btnAutoText.Click
        Try
            If EvmeLio.AutoText.GetAutoText = True Then
                Dim myTextS As String = EvmeLio.AutoText.Result
                ' The auto text is inserted as HTML, so CR/LF line breaks become <BR> tags to keep
                ' them visible in the editor.
                wpfHtmlEditor1.Content.InsertHtml(myTextS.Replace(vbCrLf, "<BR>"), False)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Inserts the chosen auto text into the one-line subject box at gAutotextCursorPos, the caret
    ''' position stored elsewhere. Line breaks become spaces and the text is cut to 250 characters.
    ''' </summary>
    Private Sub btnAutotextB_Click(sender As Object, e As RoutedEventArgs) Handles btnAutotextB.Click
        Try
            If EvmeLio.AutoText.GetAutoText = True Then
                Dim myTextS As String = EvmeLio.AutoText.Result
                myTextS = myTextS.Replace(vbCrLf, " ")
                If myTextS.Length > 250 Then
                    myTextS = myTextS.Substring(0, 250)
                End If
                If tbxSubject.Text.Trim = "" Then
                    tbxSubject.Text = myTextS
                Else
                    ' Splits the subject at gAutotextCursorPos and puts the auto text in between.
                    ' Example: subject "Hello World", position 6, text "big " gives "Hello big
                    ' World". A position past the end of the subject makes Substring throw, and
                    ' the empty Catch leaves the subject as it was.
                    tbxSubject.Text = tbxSubject.Text.Substring(0, gAutotextCursorPos) & myTextS & Right(tbxSubject.Text, Len(tbxSubject.Text) - gAutotextCursorPos)
                End If
                ' Puts the caret right after the inserted text: in the example above at 6 + 4 =
                ' 10.
                tbxSubject.SelectionStart = Len(tbxSubject.Text.Substring(0, gAutotextCursorPos) & myTextS)
                tbxSubject.Focus()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Exchanges the project number with EmailSenden.exe through the ResultPN registry value: the
    ''' current number is written first, then read back after Shell3 returns, with "-1" as the
    ''' getREG fallback.
    ''' </summary>
    Private Sub btnProjectNumber_Click(sender As Object, e As RoutedEventArgs)

        altatecClass.WriteReg("ResultPN", _ProjectNumber)

        altatecClass.Shell3("EmailSenden.exe", "PN", "", "ThunderRT6FormDC", True, ProcessWindowStyle.Normal, True)

        _ProjectNumber = altatecClass.getREG("ResultPN", "-1")

        ' ResultPN is cleared afterwards, so a later call cannot pick up a stale value.
        altatecClass.WriteReg("ResultPN", "")
    End Sub

    Private Sub btnKundeOeffnen_Click(sender As Object, e As RoutedEventArgs) Handles btnKundeOeffnen.Click
        Try
            Dim AltatecNUmmer As String = altatecClass.getREG("SendEmail_ALTATECNummer", "")
            ' Only a numeric ALTATEC number opens an address. An empty or non-numeric value is
            ' ignored.
            If IsNumeric(AltatecNUmmer) Then altatecClass.AdresseOeffnen(CLng(AltatecNUmmer))
        Catch ex As Exception
            ' Any failure is only logged under the handler name, and the user sees no message.
            altatecClass.WriteErrLog(ex, "btnKundeOeffnen_Click", "")
        End Try
    End Sub

    ''' <summary>
    ''' The tick count is kept in the timer's Tag. A Tag of Nothing converts to 0. The counter runs
    ''' 1 to 30 and then wraps, so case 10 and case 30 each fire once per 30 ticks.
    ''' </summary>
    Private Sub timer_Tick(sender As Object, e As EventArgs)
        Dim Timer As System.Windows.Threading.DispatcherTimer = sender
        Dim i As Integer = CInt(Timer.Tag)
        i += 1

        Select Case i
            Case 10
                Dim SendDate As DateTime
                Dim SendTime As DateTime
                ' The send time is corrected only when both the date and the time text parse.
                ' Example: the date is today, the time is 09:00 and it is now 10:15, so the time
                ' is moved forward to "10:15".
                If DateTime.TryParse(dtpSendDate.DateTimeText, SendDate) AndAlso DateTime.TryParse(tbxSendTime.Text, SendTime) Then
                    ' Compare uses the full current timestamp, so a date parsed as midnight today
                    ' counts as "not in the future" and today's times are checked as well.
                    If DateTime.Compare(SendDate, DateTime.Now) <= 0 Then
                        If SendTime.TimeOfDay < DateTime.Now.TimeOfDay Then
                            tbxSendTime.Text = DateTime.Now.ToString("HH:mm")
                        End If
                    End If
                End If
            Case 30
                i = 0
                ' The first time the cycle completes, only _FirstTick is cleared and no backup is
                ' made. Backups start one full cycle later.
                If _FirstTick = True Then
                    _FirstTick = False
                Else
                    If altatecClass.gMakeEmailBackup Then
                        ' The backup takes the subject, project, the StandardBStufe setting
                        ' (default 2), all three recipient fields, the editor HTML and _ASP. It
                        ' runs only when gMakeEmailBackup is set.
                        EvmeLio.MakeBackup(tbxSubject.Text, _ProjectNumber, CInt(altatecClass.getREG("StandardBStufe", "2")), tbxAddresseeTo.Text, tbxAddresseeCC.Text, tbxAddresseeBCC.Text, wpfHtmlEditor1.Content.GetBodyHtml(True), _ASP)
                    End If
                End If
        End Select

        Timer.Tag = i
    End Sub

#End Region

#Region "Bottom"

    Private Sub btnSend_Click(sender As Object, e As RoutedEventArgs)
        SendMail()
    End Sub

    Private Sub btnAbort_Click(sender As Object, e As RoutedEventArgs)
        Close()
    End Sub

#End Region

#Region "Attachments"

    Private Sub btnAddAttachment_Click(sender As Object, e As RoutedEventArgs)
        openAttachmentDialog()
    End Sub

    Private Sub btnDeleteAttachment_Click(sender As Object, e As RoutedEventArgs)
        deleteAttachments()
    End Sub

    Private Sub btnShowAttachment_Click(sender As Object, e As RoutedEventArgs)
        showAttachment()
    End Sub

    Private Sub btnScan_Click(sender As Object, e As RoutedEventArgs)
        ' The scan file name is the scan path, the first 10 characters of the user name and the
        ' current day, month, year, hour, minute and second with no zero padding, ending in
        ' ".TIF".
        Dim SNeu As String = altatecClass.gScannPfad & Strings.Left(altatecClass.Username, 10) & Now.Day & Now.Month & Now.Year & Now.Hour & Now.Minute & Now.Second & ".TIF"
        ' The scanner is started only if no process named "Scanner- Modul" is running, so two
        ' scans cannot write at the same time.
        Dim processes() As Process = Process.GetProcessesByName("Scanner- Modul")
        If processes.Length = 0 Then
            altatecClass.ShellWait(Path.Combine(altatecClass.gWAVPfad, altatecClass.gVelveTianEXE), SNeu, ProcessWindowStyle.Normal)

            ' After ShellWait returns, the file's existence decides the result: a missing file is
            ' treated as a cancelled scan.
            If File.Exists(SNeu) Then
                addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(Application.Current, SNeu, True, False), SNeu))
            Else
                altatecClass.MsgBox2("Vorgang wurde abgebrochen!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
            End If
        Else : altatecClass.MsgBox2("Das ALTATEC- Scannerprogramm ist schon geöffnet! Bitte beenden und Vorgang nochmals ausführen!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If
    End Sub

    Private Sub btnCDirectory_Click(sender As Object, e As RoutedEventArgs)
        Dim dialog As New Microsoft.Win32.OpenFileDialog()
        dialog.Multiselect = True
        dialog.InitialDirectory = altatecClass.gLocalUserPath
        Dim dlgres = dialog.ShowDialog
        ' ShowDialog returns a nullable Boolean. Cancelling or closing the dialog does not compare
        ' equal to True, so nothing is added.
        If dlgres = True Then
            For Each Filename As String In dialog.FileNames
                addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(Application.Current, Filename, True, False), Filename))
            Next
        End If
    End Sub

    Private Sub btnCustomerDirectory_Click(sender As Object, e As RoutedEventArgs)
        ' The dialog starts in gLocalUserPath unless the address lookup returns a row. In that
        ' case the Home column of the first matching Adressen row is used instead.
        Dim CFolder As String = altatecClass.gLocalUserPath
        Dim Cfehler As String = ""
        Using homeTable As DataTable = altatecClass.getDataTable("Select Home From Adressen WHERE ALTATECNummer=" & CStr(altatecClass.GetAltatecNummerByEmail(altatecClass.gUserEMail, Nothing, altatecClass.gALTATECNummer)) & ";", Cfehler, "")
            If homeTable IsNot Nothing AndAlso homeTable.Rows.Count > 0 Then
                CFolder = CStr(homeTable(0)("Home"))
            End If
        End Using

        Dim dialog As New Microsoft.Win32.OpenFileDialog()
        dialog.InitialDirectory = CFolder
        dialog.Filter = "Alle Dateien (*.*)|*.*"
        Dim dlgres = dialog.ShowDialog
        If dlgres = True Then
            addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(Application.Current, dialog.FileName, True, False), dialog.FileName))
        End If
    End Sub

    Private Sub btnFavoritesDirectory_Click(sender As Object, e As RoutedEventArgs)
        ' The favorites picker only provides a starting folder. The user then picks one file from
        ' it in a normal file dialog.
        If EvmeLio.FavoritesDirectory.GetFiles Then
            Dim dialog As New Microsoft.Win32.OpenFileDialog()
            dialog.InitialDirectory = EvmeLio.FavoritesDirectory.Result
            dialog.Filter = "Alle Dateien (*.*)|*.*"
            Dim dlgres = dialog.ShowDialog
            If dlgres = True Then
                addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(Application.Current, dialog.FileName, True, False), dialog.FileName))
            End If
        End If
    End Sub

    Private Sub btnPrintCopyDirectory_Click(sender As Object, e As RoutedEventArgs)
        If EvmeLio.PrintCopyDirectory.GetFiles Then
            ' The print-copy picker's Result is used directly as a single file path.
            addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(Application.Current, EvmeLio.PrintCopyDirectory.Result, True, False), EvmeLio.PrintCopyDirectory.Result))
        End If
    End Sub

    Private Sub btnVCard_Click(sender As Object, e As RoutedEventArgs)
        ' Path.Combine with one element returns that element unchanged, and the user name and
        ' ".vcf" are appended directly. The path is therefore only correct if getUserHome returns
        ' a folder ending in a separator.
        Dim FName As String = Path.Combine(New String() {altatecClass.getUserHome(altatecClass.Username)}) & altatecClass.Username & ".vcf"
        If File.Exists(FName) Then
            addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(Application.Current, FName, True, False), FName))
        Else
            altatecClass.MsgBox2("Keine vCard vorhanden! Bitte zuerst im altatec.comcenter im Menü unter Einstellungen anlegen!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If
    End Sub

    Private Sub btnDocumentsmanagement_Click(sender As Object, e As RoutedEventArgs)
        Dim missingFiles As New List(Of String)
        Dim altatecNummer As String = CStr(altatecClass.GetAltatecNummerByEmail(altatecClass.gUserEMail, Nothing, altatecClass.gALTATECNummer))
        Dim myImage As System.Windows.Media.ImageSource

        ' The picker returns a "|"-separated list of paths. Blank entries are skipped, and paths
        ' that do not exist are collected so that they can be reported together in one message
        ' instead of being attached.
        If EvmeLio.DocumentsManagement.GetFiles(altatecNummer) Then
            Dim files() As String = EvmeLio.DocumentsManagement.Result.Split(New Char() {"|"c})
            For Each filename As String In files
                If filename.Trim <> "" Then
                    If Not altatecClass.FileExists(filename) Then
                        missingFiles.Add(filename)
                    Else
                        myImage = FileAssociation.GetImageFromFile(Application.Current, filename, True, False)
                        addAttachment(New ListBoxAttachmentItem(myImage, filename))
                    End If
                End If
            Next
        End If

        If missingFiles.Count > 0 Then
            Dim sb As New System.Text.StringBuilder
            ' The message heading is singular for one missing file and plural for more.
            If missingFiles.Count = 1 Then sb.AppendLine("Folgende Datei wurde nicht gefunden:")
            If missingFiles.Count > 1 Then sb.AppendLine("Folgende Dateien wurden nicht gefunden:")
            For Each Value As String In missingFiles
                sb.AppendLine(Value)
            Next
            altatecClass.MsgBox2(sb.ToString, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If
    End Sub

    Private Sub btnDocumentsmanagementProjekt_Click(sender As Object, e As RoutedEventArgs)
        Dim missingFiles As New List(Of String)
        Dim myImage As System.Windows.Media.ImageSource

        ' Same flow as the address-based document handler, but the files are looked up by
        ' _ProjectNumber and read from ResultProjekt.
        If EvmeLio.DocumentsManagement.GetFilesProjekt(_ProjectNumber) Then
            Dim files() As String = EvmeLio.DocumentsManagement.ResultProjekt.Split(New Char() {"|"c})
            For Each filename As String In files
                If filename.Trim <> "" Then
                    If Not altatecClass.FileExists(filename) Then
                        missingFiles.Add(filename)
                    Else
                        myImage = FileAssociation.GetImageFromFile(Application.Current, filename, True, False)
                        addAttachment(New ListBoxAttachmentItem(myImage, filename))
                    End If
                End If
            Next
        End If

        If missingFiles.Count > 0 Then
            Dim sb As New System.Text.StringBuilder
            If missingFiles.Count = 1 Then sb.AppendLine("Folgende Datei wurde nicht gefunden:")
            If missingFiles.Count > 1 Then sb.AppendLine("Folgende Dateien wurden nicht gefunden:")
            For Each Value As String In missingFiles
                sb.AppendLine(Value)
            Next
            altatecClass.MsgBox2(sb.ToString, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If
    End Sub

    Private Sub btnInfoDB_Click(sender As Object, e As RoutedEventArgs)
        If (EvmeLio.InfoDB.GetFiles()) Then
            ' Unlike the document-management handlers, every piece of the split result is passed
            ' to addAttachment, with no blank or existence filtering.
            Dim files() As String = EvmeLio.InfoDB.Result.Split(New Char() {"|"c})
            For Each filename As String In files
                Dim myImage = FileAssociation.GetImageFromFile(Application.Current, filename, True, False)
                addAttachment(New ListBoxAttachmentItem(myImage, filename))
            Next
        End If
    End Sub

    Private Sub btnAttachmentReminderClose_Click(sender As Object, e As RoutedEventArgs)
        closeAttachmentReminder(False)
    End Sub

    Private Sub btnAttachmentReminder_Click(sender As Object, e As RoutedEventArgs)
        closeAttachmentReminder(True)
    End Sub

    Private Sub lbxAttachment_PreviewDrop(sender As Object, e As DragEventArgs)
        ' getFiles yields Nothing when the drop carries no file list, and in that case nothing is
        ' added.
        Dim files As StringCollection = getFiles(e)
        If files Is Nothing Then
            Return
        End If
        For Each Filename As String In files
            Dim myImage = FileAssociation.GetImageFromFile(Application.Current, Filename, True, False)
            addAttachment(New ListBoxAttachmentItem(myImage, Filename))
        Next
    End Sub

    ''' <summary>
    ''' Turns vertical wheel movement into horizontal scrolling of the attachment list, three lines
    ''' per wheel event: a positive Delta (wheel forward) scrolls left and anything else scrolls
    ''' right.
    ''' </summary>
    Private Sub lbxAttachment_PreviewMouseWheel(sender As Object, e As MouseWheelEventArgs)
        Dim myScrollViewer As ScrollViewer = DirectCast(GetDescendantByType(lbxAttachment, GetType(ScrollViewer)), ScrollViewer)
        If e.Delta > 0 Then
            For i As Integer = 0 To 2
                myScrollViewer.LineLeft()
            Next
        Else
            For i As Integer = 0 To 2
                myScrollViewer.LineRight()
            Next
        End If
    End Sub

    Private Sub lbxAttachment_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles lbxAttachment.MouseDoubleClick
        ' ContainerFromElement finds the ListBoxItem that holds the clicked element, so a
        ' double-click on empty list space opens nothing.
        Dim item As ListBoxItem = TryCast(ItemsControl.ContainerFromElement(TryCast(sender, ItemsControl), DirectCast(e.OriginalSource, DependencyObject)), ListBoxItem)
        If TypeOf item Is ListBoxItem AndAlso lbxAttachment.SelectedItem IsNot Nothing Then
            ' The selected attachment is opened by passing its full path to Process.Start.
            Process.Start(DirectCast(lbxAttachment.SelectedItem, ListBoxAttachmentItem).CompleteFilePath)
        End If
    End Sub

    Private Sub lbxAttachment_KeyDown(sender As Object, e As KeyEventArgs) Handles lbxAttachment.KeyDown
        ' Keyboard shortcuts only act while an attachment is selected: Delete removes it and Enter
        ' shows it.
        If Not lbxAttachment.SelectedItem Is Nothing Then
            If e.Key = Key.Delete Then
                deleteAttachments()
            ElseIf e.Key = Key.Enter Then
                showAttachment()
            End If
        End If
    End Sub

#End Region

#Region "Addresses"

    Private Sub btnAddresseeTo_Click(sender As Object, e As RoutedEventArgs)
        ' The recipient fields are refilled only if the picker reports success. The Addressee
        ' value tells the picker which field the chosen addresses belong to.
        If EvmeLio.Addressees.GetAddressees(Addressee.AddrTO) Then fillAddressees()
    End Sub

    Private Sub btnAddresseeCC_Click(sender As Object, e As RoutedEventArgs)
        If EvmeLio.Addressees.GetAddressees(Addressee.AddrCC) Then fillAddressees()
    End Sub

    Private Sub btnAddresseeBCC_Click(sender As Object, e As RoutedEventArgs)
        If EvmeLio.Addressees.GetAddressees(Addressee.AddrBCC) Then fillAddressees()
    End Sub

    Private Sub btnGroupsTo_Click(sender As Object, e As RoutedEventArgs)
        If EvmeLio.Groups.GetGroups() Then
            addAddress(EvmeLio.Groups.Result, tbxAddresseeTo)
        End If
    End Sub

    Private Sub btnGroupsCC_Click(sender As Object, e As RoutedEventArgs)
        If EvmeLio.Groups.GetGroups() Then
            addAddress(EvmeLio.Groups.Result, tbxAddresseeCC)
        End If
    End Sub

    Private Sub btnGroupsBCC_Click(sender As Object, e As RoutedEventArgs)
        If EvmeLio.Groups.GetGroups() Then
            addAddress(EvmeLio.Groups.Result, tbxAddresseeBCC)
        End If
    End Sub

    Private Sub btnFavTo_Click(sender As Object, e As RoutedEventArgs)
        If EvmeLio.Favorits.GetFavorits Then
            addAddress(EvmeLio.Favorits.Result, tbxAddresseeTo)
        End If
    End Sub

    Private Sub btnFavCC_Click(sender As Object, e As RoutedEventArgs)
        If EvmeLio.Favorits.GetFavorits Then
            addAddress(EvmeLio.Favorits.Result, tbxAddresseeCC)
        End If
    End Sub

    Private Sub tglReadReply_Click(sender As Object, e As RoutedEventArgs)
        tglReadReply.IsChecked = Not tglReadReply.IsChecked
    End Sub

    Private Sub btnFavBCC_Click(sender As Object, e As RoutedEventArgs)
        If EvmeLio.Favorits.GetFavorits Then
            addAddress(EvmeLio.Favorits.Result, tbxAddresseeBCC)
        End If
    End Sub

#End Region

#Region "Meta"

    Private Sub dtpSendDate_KeyDown(sender As Object, e As KeyEventArgs)
        ' Tab is left unhandled so focus can still move on. Every other key is marked handled,
        ' which keeps typed input out of the date control, and then the send date is refreshed.
        If e.Key = Key.Tab Then Return
        e.Handled = True
        updateSendDate()
    End Sub

    Private Sub tbxSendDate_TextChanged(sender As Object, e As TextChangedEventArgs)
        updateSendDate()
    End Sub

    Private Sub dtpSendDate_LostFocus(sender As Object, e As RoutedEventArgs)
        updateSendDate()
    End Sub

    Private Sub dtpSendDate_SelectionChanged(sender As Object, e As Controls.SelectionChangedEventArgs) Handles dtpSendDate.SelectionChanged
        If e.AddedItems.Count = 0 Then Return
        Dim SelectDate As DateTime = CDate(e.AddedItems.Item(0))
        Dim dtmNow As DateTime = DateTime.Now
        ' Only the date parts are compared, so today is still allowed. A past date triggers a
        ' message and the control is reset to the current date and time.
        If SelectDate.Date < dtmNow.Date Then
            altatecClass.MsgBox2("Das angegebene Datum zum Verschicken der E-Mail darf nicht in der Vergangenheit liegen.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            dtpSendDate.DateTimeText = DateTime.Now
        End If
    End Sub

#End Region

#Region "Addressees"

    Private Sub tbxAddressees_KeyUp(sender As Object, e As KeyEventArgs)
        ' Enter, Up and Down never refresh the suggestions. Any other key does. At the top or
        ' bottom of the list, Up or Down does nothing.
        If e.Key = Key.Enter Then
            'Add address from Popup
            If popAddresses.IsOpen = True Then
                addAddressFromSuggestion(sender)
                Return
            End If
        ElseIf e.Key = Key.Up Then
            'arrow up in toolbox / go up in popup
            If lbxAddresses.SelectedIndex > 0 Then
                lbxAddresses.SelectedIndex -= 1
                Return
            End If
        ElseIf e.Key = Key.Down Then
            'arrow down in toolbox / go down in popup
            If lbxAddresses.SelectedIndex <> lbxAddresses.Items.Count - 1 Then
                lbxAddresses.SelectedIndex += 1
                Return
            End If
        Else
            showSuggestions(sender)
        End If
    End Sub

    Private Sub lbxAddresses_MouseLeftButtonDown(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Shows the selected index of the suggestion list in a message box.
        altatecClass.MsgBox2(lbxAddresses.SelectedIndex, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
    End Sub

    Private Sub tbxAddressees_LostFocus(sender As Object, e As RoutedEventArgs)
        popAddresses.IsOpen = False
    End Sub

    Private Sub lbxAddresses_SelectionChanged(sender As Object, e As Controls.SelectionChangedEventArgs)
        'Mark selected address in popup list with dark background
        Dim SelectedAddress As Button = DirectCast(lbxAddresses.SelectedItem, Button)
        If Not SelectedAddress Is Nothing Then
            ' First every suggestion button gets the background of the newly selected one, which
            ' still has the normal colour. This removes the previous highlight before the selected
            ' button is painted TabellenBlau.
            For Each Item As Button In lbxAddresses.Items
                Item.Background = SelectedAddress.Background
            Next
            SelectedAddress.Background = AltatecFarben.TabellenBlau
        End If
    End Sub

    Private Sub lbxAddresses_GotFocus(sender As Object, e As RoutedEventArgs)
        If lbxAddresses.SelectedItem Is Nothing Then Return
        Dim SelectedAddress As Button = DirectCast(lbxAddresses.SelectedItem, Button)
        ' The suggestion goes into the recipient box that last had focus, as recorded by
        ' tbxAddressese_GotFocus. A recipient box must therefore have been focused before the
        ' list.
        addAddressFromSuggestion(_LastFocusedAddressee)
    End Sub

    Private Sub tbxAddressese_GotFocus(sender As Object, e As RoutedEventArgs)
        _LastFocusedAddressee = DirectCast(sender, TextBox)
    End Sub

    Private Sub tbxSendTime_LostFocus(sender As Object, e As RoutedEventArgs)
        ' The send time is reformatted when the box loses focus or on Enter, so both ways of
        ' leaving an edit give the same result.
        formatTime()
    End Sub

    Private Sub tbxSendTime_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            formatTime()
        End If
    End Sub

#End Region

    Private Sub contextMenuItem_imageProperties_Click(sender As Object, e As RoutedEventArgs)
        ' These context-menu items only forward the click to the HTML editor's own toolbar
        ' handlers for images, links and table cells.
        wpfHtmlEditor1.ToolbarItemOverrider.OnImageButtonClicked(sender, e)
    End Sub

    Private Sub contextMenuItem_linkProperties_Click(sender As Object, e As RoutedEventArgs)
        wpfHtmlEditor1.ToolbarItemOverrider.OnHyperLinkButtonClicked(sender, e)
    End Sub

    Private Sub contextMenuItem_cellProperties_Click(sender As Object, e As RoutedEventArgs)
        wpfHtmlEditor1.ToolbarItemOverrider.OnTableCellEditingClicked(sender, e)
    End Sub

#End Region

#Region "Methods"

#Region "Addressees"

    ''' <summary>
    ''' Returns the valid email addresses stored for the current user as GRUPPEN rows with GRUPPE
    ''' 'EmailAddi'. The user name is escaped with MySqlHelper.EscapeString, and a Nothing name is
    ''' treated as empty. A failed query or no matching rows gives an empty list.
    ''' </summary>
    Private Function getAddies() As List(Of String)
        getAddies = New List(Of String)

        Dim Fehler As String = ""

        Using groupTable As DataTable = altatecClass.getDataTable("SELECT `Gruppenname` FROM `GRUPPEN` WHERE `GRUPPE`='EmailAddi' AND `GruppenNameE`='" & MySqlHelper.EscapeString(If(altatecClass.Username, "")) & "';", Fehler, "")
            If groupTable IsNot Nothing Then
                If groupTable.Rows.Count > 0 Then
                    For Each row In groupTable.Rows
                        Dim Gruppe As String = row("Gruppenname").ToString.Trim
                        If Not String.IsNullOrEmpty(Gruppe) Then
                            ' If the group name contains spaces, only the text after the last
                            ' space is kept. For example, "first second third" becomes "third".
                            ' validateEmail then decides whether that text is added.
                            If Gruppe.Contains(" ") Then
                                Dim Pos As Integer = Gruppe.LastIndexOf(" ")
                                Gruppe = Gruppe.Substring(Pos, Gruppe.Length - Pos).Trim
                            End If
                            If validateEmail(Gruppe) Then getAddies.Add(Gruppe)
                        End If
                    Next
                End If
            End If
        End Using

    End Function

#End Region

#End Region

End Class
