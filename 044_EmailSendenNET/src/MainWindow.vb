' Handles the events of an e-mail composition window: collecting attachments from several file
' sources, filling the To, CC and BCC boxes, steering the address-suggestion popup, checking the
' send date and time, and loading predefined documents from the database. Every attachment source
' ends in addAttachment with a ListBoxAttachmentItem that pairs an icon from
' FileAssociation.GetImageFromFile with the full file path. The EvmeLio helpers follow a
' call-then-read pattern: the Boolean Get call must return True before its Result is read, and a
' multi-file Result comes as one string joined by "|". The suggestion handlers share popAddresses,
' lbxAddresses and _LastFocusedAddressee, which decides which addressee box receives a chosen
' suggestion.
Imports System.IO
Imports System.Text
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Collections.Specialized
Imports Telerik.Windows.Controls
Imports EmailSenden.NET.Addressee
Imports brinoFen.altatecClass
Imports brinoFen
Partial Public Class MainWindow
    Inherits Window

    ''' <summary>
    ''' Overlay whose Editor takes keyboard focus when Tab is pressed in the permission-level box.
    ''' </summary>
    Private _WBO As WebBrowserOverlay
    Friend WithEvents tglReadReply As ToggleButton
    Friend WithEvents popAddresses As Popup
    Friend WithEvents lbxAddresses As ListBox
    Friend WithEvents tbxAddresseeTo As TextBox
    Friend WithEvents tbxAddresseeCC As TextBox
    Friend WithEvents tbxAddresseeBCC As TextBox
    Friend WithEvents dtpSendDate As RadDateTimePicker
    Friend WithEvents lbxAttachment As ListBox
#Region "Media"

    ''' <summary>
    ''' Opens a multi-select file dialog in the local user path and adds each chosen file as an
    ''' attachment.
    ''' </summary>
    Private Sub btnCDirectory_Click(sender As Object, e As RoutedEventArgs)

        Dim d As New Microsoft.Win32.OpenFileDialog()
        d.Multiselect = True
        d.InitialDirectory = altatecClass.gLocalUserPath
        ' ShowDialog returns a nullable Boolean; comparing Nothing with True yields Nothing, which
        ' If treats as False, so a cancelled or closed dialog adds nothing.
        Dim result? As Boolean = d.ShowDialog()
        If result = True Then
            For Each filename As String In d.FileNames
                addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(Application.Current, filename, True, False), filename))
            Next
        End If

    End Sub
    ''' <summary>
    ''' Starts the file dialog in the user's home folder, read from the Adressen row whose number
    ''' belongs to the current user's e-mail; a null table or no row keeps gLocalUserPath.
    ''' </summary>
    Private Sub btnCustomerDirectory_Click(sender As Object, e As RoutedEventArgs)
        Dim Ordnerpfad As String = gLocalUserPath
        Dim errmsg As String = ""
        Dim sql As String = "Select Home From Adressen WHERE ALTATECNummer=" & _
    altatecClass.GetAltatecNummerByEmail(altatecClass.gUserEMail) & ";"

        Using _adressen As System.Data.DataTable = getDataTable(sql, errmsg)
            If Not _adressen Is Nothing AndAlso _adressen.Rows.Count > 0 Then
                Ordnerpfad = _adressen(0)("Home")
            End If
        End Using

        Dim f As New Microsoft.Win32.OpenFileDialog()
        f.InitialDirectory = Ordnerpfad
        f.Filter = "Alle Dateien (*.*)|*.*"
        ' Only one file can be picked here, because Multiselect keeps its default value.
        Dim result? As Boolean = f.ShowDialog()
        If result = True Then
            addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(Application.Current, f.FileName, True), f.FileName))
        End If
    End Sub
    Private Sub btnFavoritesDirectory_Click(sender As Object, e As RoutedEventArgs)
        ' Result is read only after GetFiles reports success, and it serves as the dialog's start
        ' folder rather than as a file.
        If EvmeLio.FavoritesDirectory.GetFiles = True Then
            Dim f As New Microsoft.Win32.OpenFileDialog()
            f.InitialDirectory = EvmeLio.FavoritesDirectory.Result
            f.Filter = "Alle Dateien (*.*)|*.*"
            Dim result? As Boolean = f.ShowDialog()
            If result = True Then
                addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(Application.Current, f.FileName, True, False), f.FileName))
            End If
        End If
    End Sub
    Private Sub btnPrintCopyDirectory_Click(sender As Object, e As RoutedEventArgs)
        ' Unlike the favorites source, Result is taken directly as the path of a single file, with
        ' no dialog shown.
        If EvmeLio.PrintCopyDirectory.GetFiles = True Then
            addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(Application.Current, EvmeLio.PrintCopyDirectory.Result, True, False), EvmeLio.PrintCopyDirectory.Result))
        End If
    End Sub
    Private Sub btnVCard_Click(sender As Object, e As RoutedEventArgs)
        ' Path.Combine with one argument returns it unchanged, so the vCard path is the home path
        ' followed directly by the user name and ".vcf".
        Dim _FilePath As String = IO.Path.Combine(altatecClass.getUserHome(altatecClass.Username)) & altatecClass.Username & ".vcf"
        If File.Exists(_FilePath) Then
            addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(Application.Current, _FilePath, True, False), _FilePath))
        Else
            'Bitte zuerst im altatec.comcenter im Menü Einstellungen vCard anlegen! 
            altatecClass.MsgBox2("Keine vCard vorhanden! Bitte zuerst im altatec.comcenter im Menü unter Einstellungen anlegen!", System.Windows.MessageBoxButton.OK, "Achtung!", System.Windows.MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
        End If

    End Sub
    ''' <summary>
    ''' Files whose paths no longer exist are collected instead of attached, so one message lists
    ''' them all after the loop.
    ''' </summary>
    Private Sub btnDocumentsmanagement_Click(sender As Object, e As RoutedEventArgs)
        Dim _ListNotFound As New List(Of String)
        If EvmeLio.DocumentsManagement.GetFiles(AltatecNummer:=altatecClass.GetAltatecNummerByEmail(altatecClass.gUserEMail)) Then
            Dim _Result As String = EvmeLio.DocumentsManagement.Result
            ' Example: a Result of "a.pdf|b.doc" where only a.pdf exists attaches a.pdf and
            ' reports b.doc as missing.
            Dim _Files() As String = _Result.Split(New Char() {"|"c})
            For Each _File As String In _Files
                If Not System.IO.File.Exists(_File) Then
                    _ListNotFound.Add(_File)
                Else
                    Dim _imgTemp As ImageSource = FileAssociation.GetImageFromFile(Application.Current, _File, True)
                    addAttachment(New ListBoxAttachmentItem(_imgTemp, _File))
                End If
            Next
        End If
        ' The message heading is chosen by count: singular wording for one missing file, plural
        ' wording for two or more.
        If _ListNotFound.Count > 0 Then
            Dim sb As New StringBuilder()
            If _ListNotFound.Count = 1 Then
                sb.AppendLine("Folgende Datei wurde nicht gefunden:")
            End If
            If _ListNotFound.Count > 1 Then
                sb.AppendLine("Folgende Dateien wurden nicht gefunden:")
            End If

            For Each _Str As String In _ListNotFound
                sb.AppendLine(_Str)
            Next
            altatecClass.MsgBox2(sb.ToString, Informational:=True)
        End If
    End Sub
    ''' <summary>
    ''' Unlike the documents-management source, paths here are attached without checking that the
    ''' file exists.
    ''' </summary>
    Private Sub btnInfoDB_Click(sender As Object, e As RoutedEventArgs)
        If EvmeLio.InfoDB.GetFiles = True Then
            Dim _Result As String = EvmeLio.InfoDB.Result
            Dim _Files() As String = _Result.Split(New Char() {"|"c})
            For Each _File As String In _Files
                Dim _imgTemp As ImageSource = FileAssociation.GetImageFromFile(Application.Current, _File, True, False)
                addAttachment(New ListBoxAttachmentItem(_imgTemp, _File))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Both reminder buttons share closeAttachmentReminder and differ only in the flag they pass.
    ''' </summary>
    Private Sub btnAttachmentReminderClose_Click(sender As Object, e As RoutedEventArgs)
        closeAttachmentReminder(False)
    End Sub
    Private Sub btnAttachmentReminder_Click(sender As Object, e As RoutedEventArgs)
        closeAttachmentReminder(True)
    End Sub
    Private Sub lbxAttachment_PreviewDrop(sender As Object, e As DragEventArgs)
        ' getFiles returns Nothing when the drop carries no file list, and the drop is then
        ' ignored.
        Dim _Files As StringCollection = getFiles(e)
        If _Files Is Nothing Then
            Return
        End If

        For Each _File As String In _Files
            Dim img As ImageSource = FileAssociation.GetImageFromFile(Application.Current, _File, True, False)
            addAttachment(New ListBoxAttachmentItem(img, _File))
        Next

    End Sub
    ''' <summary>
    ''' Turns the mouse wheel into horizontal scrolling of the attachment strip: a positive Delta
    ''' moves three lines left, and any other value moves three lines right.
    ''' </summary>
    Private Sub lbxAttachment_PreviewMouseWheel(sender As Object, e As MouseWheelEventArgs)
        ' The ScrollViewer sits inside the ListBox template, so it is found by walking the visual
        ' tree rather than through a field.
        Dim _sv As ScrollViewer = DirectCast(GetDescendantByType(lbxAttachment, GetType(ScrollViewer)), ScrollViewer)
        If e.Delta > 0 Then
            For i As Integer = 0 To 2
                _sv.LineLeft()
            Next
        Else
            For i As Integer = 0 To 2
                _sv.LineRight()
            Next
        End If
    End Sub
    Private Sub lbxAttachment_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles lbxAttachment.MouseDoubleClick
        'Find _item
        Dim _item As ListBoxItem = TryCast(ItemsControl.ContainerFromElement(TryCast(sender, ItemsControl), DirectCast(e.OriginalSource, DependencyObject)), ListBoxItem)
        If _item Is Nothing Then
            Return
        End If

        If lbxAttachment.SelectedItem Is Nothing Then
            Return
        End If
        Dim _Item2 As ListBoxAttachmentItem = DirectCast(lbxAttachment.SelectedItem, ListBoxAttachmentItem)
        Dim file As String = _Item2.CompleteFilePath

        ' Process.Start on a path hands the file to the shell, which opens it with its associated
        ' program.
        Process.Start(file)


    End Sub
    ''' <summary>
    ''' Delete removes attachments and Enter shows one; other keys are ignored, and nothing happens
    ''' while no attachment is selected.
    ''' </summary>
    Private Sub lbxAttachment_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles lbxAttachment.KeyDown
        If lbxAttachment.SelectedItem Is Nothing Then
            Return
        End If
        If e.Key = Key.Delete Then
            deleteAttachments()
        ElseIf e.Key = Key.Enter Then
            showAttachment()
        End If
    End Sub

#End Region
#Region "Addressees"
    Private Sub btnAddresseeTo_Click(sender As Object, e As RoutedEventArgs)
        ' fillAddressees rewrites the boxes only when the picker reports True, so cancelling
        ' leaves the typed addresses untouched.
        If EvmeLio.Addressees.GetAddressees(AddrTO) = True Then
            fillAddressees()
        End If
    End Sub

    Private Sub btnAddresseeCC_Click(sender As Object, e As RoutedEventArgs)
        If EvmeLio.Addressees.GetAddressees(AddrCC) = True Then
            fillAddressees()
        End If
    End Sub
    Private Sub btnAddresseeBCC_Click(sender As Object, e As RoutedEventArgs)
        If EvmeLio.Addressees.GetAddressees(AddrBCC) = True Then
            fillAddressees()
        End If
    End Sub
    Private Sub btnGroupsTo_Click(sender As Object, e As RoutedEventArgs)
        ' The selected group text is appended to the box that matches the button through
        ' addAddress; the CC and BCC variants differ only in the target box.
        If EvmeLio.Groups.GetGroups = True Then
            addAddress(EvmeLio.Groups.Result, tbxAddresseeTo)
        End If
    End Sub
    Private Sub btnGroupsCC_Click(sender As Object, e As RoutedEventArgs)
        If EvmeLio.Groups.GetGroups = True Then
            addAddress(EvmeLio.Groups.Result, tbxAddresseeCC)
        End If
    End Sub
    Private Sub btnGroupsBCC_Click(sender As Object, e As RoutedEventArgs)
        If EvmeLio.Groups.GetGroups = True Then
            addAddress(EvmeLio.Groups.Result, tbxAddresseeBCC)
        End If
    End Sub
    Private Sub btnFavTo_Click(sender As Object, e As RoutedEventArgs)
        ' Favorites are handled like groups: Result is read only after a True return and is added
        ' to the matching box.
        If EvmeLio.Favorits.GetFavorits = True Then
            addAddress(EvmeLio.Favorits.Result, tbxAddresseeTo)
        End If
    End Sub
    Private Sub btnFavCC_Click(sender As Object, e As RoutedEventArgs)
        If EvmeLio.Favorits.GetFavorits = True Then
            addAddress(EvmeLio.Favorits.Result, tbxAddresseeCC)
        End If
    End Sub
    Private Sub btnFavBCC_Click(sender As Object, e As RoutedEventArgs)
        If EvmeLio.Favorits.GetFavorits = True Then
            addAddress(EvmeLio.Favorits.Result, tbxAddresseeBCC)
        End If
    End Sub

#End Region
    Private Sub tglReadReply_Click(sender As Object, e As RoutedEventArgs)
        tglReadReply.IsChecked = Not tglReadReply.IsChecked
    End Sub
    Private Sub btnMediaAddMaps_Click(sender As Object, e As RoutedEventArgs)
    End Sub

    Private Sub btnMediaAddFile_Click(sender As Object, e As RoutedEventArgs)
        openAttachmentDialog()
    End Sub

    Private Sub btnMediaAddSmiley_Click(sender As Object, e As RoutedEventArgs)
    End Sub
    ''' <summary>
    ''' Addressee box that last had focus; a suggestion chosen by focusing the list is written into
    ''' this box.
    ''' </summary>
    Private _LastFocusedAddressee As TextBox
    Private Sub dtpSendDate_KeyDown(sender As Object, e As KeyEventArgs)
        ' Every key except Tab is marked handled, so keys do not edit the picker directly while
        ' Tab can still move focus, and the send date is re-read each time.
        If Not e.Key = Key.Tab Then
            e.Handled = True
            updateSendDate()
        End If
    End Sub

    Private Sub tbxSendDate_TextChanged(sender As Object, e As TextChangedEventArgs)
        updateSendDate()
    End Sub

    Private Sub dtpSendDate_LostFocus(sender As Object, e As RoutedEventArgs)
        updateSendDate()
    End Sub

    ''' <summary>
    ''' Rejects past dates by comparing only the date parts: picking yesterday at 18:00 shows the
    ''' message and resets to now, while today at 08:00 is accepted even at 10:00.
    ''' </summary>
    Private Sub dtpSendDate_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles dtpSendDate.SelectionChanged
        If e.AddedItems.Count = 0 Then
            Return
        End If
        Dim dtmDisplayedDate As DateTime = CDate(e.AddedItems(0))
        Dim dtmNow As DateTime = Date.Now
        If dtmDisplayedDate.Date < dtmNow.Date Then
            altatecClass.MsgBox2("Das angegebene Datum zum Verschicken der E-Mail darf nicht in der Vergangenheit liegen.", System.Windows.MessageBoxButton.OK, "Information!", System.Windows.MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
            dtpSendDate.DateTimeText = Date.Now
        End If
    End Sub
    Private Sub tbxAddressees_KeyUp(sender As Object, e As KeyEventArgs)
        ' Return takes a suggestion only while the popup is open; Up and Down move the selection
        ' within bounds, and any other key refreshes the suggestions for the sender box.
        If e.Key = Key.Return Then
            If popAddresses.IsOpen = True Then
                addAddressFromSuggestion(DirectCast(sender, TextBox))
            End If
        ElseIf e.Key = Key.Up Then
            ' Stops at the top, including index -1 when nothing is selected.
            If lbxAddresses.SelectedIndex <= 0 Then
                Return
            End If
            lbxAddresses.SelectedIndex -= 1
        ElseIf e.Key = Key.Down Then
            ' Stops at the last item; with an empty list Count - 1 and SelectedIndex are both -1,
            ' so the selection stays unset.
            If lbxAddresses.SelectedIndex = lbxAddresses.Items.Count - 1 Then
                Return
            End If
            lbxAddresses.SelectedIndex += 1
        Else
            showSuggestions(DirectCast(sender, TextBox))
        End If
    End Sub
    Private Sub lbxAddresses_MouseLeftButtonDown(sender As Object, e As RoutedEventArgs)
        altatecClass.MsgBox2(CStr(lbxAddresses.SelectedIndex), System.Windows.MessageBoxButton.OK, "Information!", System.Windows.MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
    End Sub
    Private Sub tbxAddressees_LostFocus(sender As Object, e As RoutedEventArgs)
        ' Hides the suggestion popup whenever an addressee box loses focus.
        popAddresses.IsOpen = False
    End Sub

    Private Sub lbxAddresses_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs)
        ' Suggestions are Buttons; every button first takes the selected button's current
        ' background, normally the plain one, and then only the selected button is painted
        ' TabellenBlau, which clears the earlier highlight.
        Dim _Selected As Button = DirectCast(lbxAddresses.SelectedItem, Button)
        If _Selected Is Nothing Then
            Return
        End If

        For Each _button As Button In lbxAddresses.Items
            _button.Background = _Selected.Background
        Next
        _Selected.Background = AltatecFarben.TabellenBlau
    End Sub

    ''' <summary>
    ''' Focusing the list, for example by clicking a suggestion, moves the selected suggestion into
    ''' the addressee box recorded in _LastFocusedAddressee.
    ''' </summary>
    Private Sub lbxAddresses_GotFocus(sender As Object, e As RoutedEventArgs)
        If lbxAddresses.SelectedItem Is Nothing Then
            Return
        End If
        Dim _SelectedItem As Button = DirectCast(lbxAddresses.SelectedItem, Button)
        addAddressFromSuggestion(_LastFocusedAddressee)

    End Sub
    ''' <summary>
    ''' Records the focused addressee box so the suggestion list knows where to write after it takes
    ''' focus.
    ''' </summary>
    Private Sub tbxAddressese_GotFocus(sender As Object, e As RoutedEventArgs)
        _LastFocusedAddressee = DirectCast(sender, TextBox)
    End Sub


#Region "Time"
    ''' <summary>
    ''' The typed send time is normalised by formatTime when the box loses focus or when Return is
    ''' pressed.
    ''' </summary>
    Private Sub tbxSendTime_LostFocus(sender As Object, e As RoutedEventArgs)
        formatTime()
    End Sub
    Private Sub tbxSendTime_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then
            formatTime()
        End If
    End Sub
#End Region
    Private Sub cbxPermissionLevel_KeyDown(sender As Object, e As KeyEventArgs)
        ' Tab moves focus into the message editor, and Handled stops the default tab traversal.
        If e.Key = Key.Tab Then
            _WBO.Editor.SetFocus()
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Reads the current user's 'EmailAddi' group entries and returns the ones that are valid
    ''' e-mail addresses, skipping blank rows.
    ''' </summary>
    Private Function getAddies() As List(Of String)
        Dim _List As New List(Of String)
        Dim _addiList As String = ""
        ' Single quotes in the user name are doubled for the SQL literal, and a Nothing user name
        ' becomes an empty string.
        Dim sql As String = "SELECT `Gruppenname` FROM `GRUPPEN` WHERE `GRUPPE`='EmailAddi' AND `GruppenNameE`='" & If(altatecClass.Username, "").Replace("'", "''") & "';"
        Using _DT As System.Data.DataTable = getDataTable(sql, _addiList)
            If Not _DT Is Nothing AndAlso _DT.Rows.Count > 0 Then
                For Each _Row As Object In _DT.Rows
                    Dim _Str As String = _Row("Gruppenname").ToString.Trim
                    If String.IsNullOrEmpty(_Str) Then
                        Continue For
                    Else
                        ' An entry containing spaces keeps only its last word: "A B C" becomes
                        ' "C", because the substring starts at the last space and Trim removes it.
                        If _Str.Contains(" ") Then
                            Dim _Pos As Integer = _Str.LastIndexOf(" ")
                            _Str = _Str.Substring(_Pos, _Str.Length - _Pos).Trim
                        End If
                        If validateEmail(_Str) = True Then
                            _List.Add(_Str)
                        End If

                    End If
                Next
            End If
        End Using
        Return _List
    End Function

    ''' <summary>
    ''' Adds a "; " separator unless the trimmed text already ends with ";" and returns empty text
    ''' unchanged, so "x" becomes "x; " while "x; " becomes "x;".
    ''' </summary>
    Private Function appendSemicolon(text As String) As String
        If text.Length > 0 Then
            text = text.Trim & IIf(text.TrimEnd().EndsWith(";"), "", "; ")
        End If
        Return text
    End Function
#Region "predefined Documents"
    ''' <summary>
    ''' The argument selects the column suffix: "NO" means no predefined documents, while an empty
    ''' or Nothing value falls back to "EM". The column read is EmailDatei plus the suffix, in row
    ''' Nummer=1.
    ''' </summary>
    Private Sub addPredefinedDocument(was As String)
        If was = "NO" Then Return
        If String.IsNullOrEmpty(was) Then
            was = "EM"
        End If
        Dim sql As String = "Select EmailDatei" & was & " from FirmaALTATEC Where Nummer=1;"
        Dim _ErrMsg As String = ""
        Using dtFirmaALTATEC As System.Data.DataTable = getDataTable(sql, _ErrMsg)
            If dtFirmaALTATEC IsNot Nothing AndAlso dtFirmaALTATEC.Rows.Count > 0 Then
                Dim _Datei As String = dtFirmaALTATEC(0)("EmailDatei" & was).ToString.Trim
                If String.IsNullOrEmpty(_Datei) Then
                    Return
                End If
                ' A value without "|" is attached as a single path without an existence check.
                If Not _Datei.Contains("|") Then
                    addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(Application.Current, _Datei, True), _Datei))
                Else
                    ' A "|"-separated value is split; empty parts, such as those from a trailing
                    ' "|", are skipped, and each missing file gets its own message.
                    Dim _Dateien() As String = _Datei.Split(New Char() {"|"c})
                    For Each _File As String In _Dateien
                        If String.IsNullOrEmpty(_File) Then
                            Continue For
                        End If
                        If System.IO.File.Exists(_File) Then
                            addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(Application.Current, _File, True), _File))
                        Else
                            altatecClass.MsgBox2(String.Format("Datei {0} nicht gefunden!", _File), Informational:=True)
                        End If
                    Next
                End If
            End If
        End Using
    End Sub
#End Region
End Class
