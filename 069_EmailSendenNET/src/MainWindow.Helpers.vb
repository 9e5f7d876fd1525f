' Helper members of the mail-composing window. They connect to an Exchange server using settings
' read from a database table, show an attachment reminder, suggest recipient addresses, normalize
' the send time and summarize attachments. On close they clear mail values passed in through the
' registry. The reminder flags are shared: CheckForAttachmentKeyword acts only while
' _AttachmentReminder is False, closeAttachmentReminder sets it, and openAttachmentDialog resets
' it. Suggestions flow from showSuggestions, which fills popAddresses and lbxAddresses, to
' addAddressFromSuggestion, which writes the selected entry back into the textbox.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports brinoFen.altatecClass
Imports Microsoft.Exchange.WebServices.Autodiscover
Imports Microsoft.Exchange.WebServices.Data
Imports Microsoft.Win32
Imports SpiceLogic.WpfHtmlEditor
Imports SpiceLogic.WpfHtmlEditor.Controls
Imports Telerik.Windows.Controls


Partial Public Class MainWindow
    Inherits Window
    Implements INotifyPropertyChanged




    ''' <summary>
    ''' Reads the s_exchange_sync row whose Nummer equals sID and builds ExchangeService from it. It
    ''' sets credentials, then either runs autodiscover or uses the stored URL. Returns True only
    ''' when every step succeeds. Each failure shows a tagged message and returns False: 1 for
    ''' credentials, 2 for the URL step, 3 for anything else, plus a separate message when no row
    ''' matches.
    ''' </summary>
    Public Function OpenConnectToExchange(ByVal sID As String) As Boolean
        Dim rs1 As New ADODB.Recordset
        Try
            ' Backslashes and single quotes in sID are doubled so the value stays inside the
            ' quoted literal; for example O'Neil becomes O''Neil.
            Dim SQL1 As String = "SELECT Anwender, Emailadresse, PWD, Domain, URL, ExchangeVersion, DateianhaengePosteingang, EMailsLoeschen, EMLFilePosteingang, Trace, DefaultCredentials, FSchluessel FROM s_exchange_sync WHERE Nummer='" & Replace(Replace(sID, "\", "\\"), "'", "''") & "';"
            ' A client-side cursor makes RecordCount report the real row count, which the check
            ' below depends on.
            rs1.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rs1.Open(SQL1, mySQL_ConnString, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs1.RecordCount <> 0 Then
                ' The stored integer is passed as the ExchangeVersion enumeration value, so the
                ' column must hold the numeric value of a valid member.
                Dim versionNumber As Integer = rs1.Fields("ExchangeVersion").Value
                Me.ExchangeService = New ExchangeService(versionNumber)
                Try
                    ' Address, password and domain pass through NullConverter3. The password is
                    ' additionally run through Entschlüsseln with mode 1 before it goes into
                    ' WebCredentials.
                    Me.ExchangeService.Credentials = New WebCredentials(NullConverter3(rs1.Fields("Emailadresse").Value), Entschlüsseln(NullConverter3(rs1.Fields("PWD").Value), 1), NullConverter3(rs1.Fields("Domain").Value))

                Catch ex As Exception
                    MsgBox2("'OpenConnectToExchange 1' " & vbNewLine & getErr(ex), MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                    Return False
                End Try
                Try
                    ' A blank URL column triggers autodiscover from the mailbox address, with
                    ' redirects filtered by RedirectionUrlValidationCallback. Otherwise the stored
                    ' URL is used directly, and a malformed value throws into the message 2 path.
                    If rs1.Fields("URL").Value.Trim = "" Then
                        Me.ExchangeService.AutodiscoverUrl(rs1.Fields("Emailadresse").Value, AddressOf RedirectionUrlValidationCallback)
                    Else
                        Me.ExchangeService.Url = New Uri(rs1.Fields("URL").Value)
                    End If
                Catch ex As Exception
                    MsgBox2("'OpenConnectToExchange 2' " & vbNewLine & getErr(ex), MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                    Return False
                End Try

            Else
                MsgBox2("Konnte Verbindung '" & sID & "' nicht finden!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                Return False
            End If
            ' Closes the recordset on the success path. The Finally block covers the early Return
            ' paths that skip this line.
            rs1.Close()
        Catch ex As Exception
            MsgBox2("'OpenConnectToExchange 3' " & vbNewLine & getErr(ex), MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Return False
        Finally
            ' Runs on every exit, including Returns inside the Try, so the recordset is never left
            ' open.
            If rs1.State = ADODB.ObjectStateEnum.adStateOpen Then rs1.Close()
        End Try
        Return True
    End Function

    Public Shared Function RedirectionUrlValidationCallback(ByVal redirectionUrl As String) As Boolean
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
    ''' Concatenates the subject and body text, lower-cases them, and shows the reminder banner on
    ''' the first keyword found. Matching is by substring, so "anhang" also matches inside
    ''' "Anhangs". Nothing happens once the reminder has been dismissed.
    ''' </summary>
    Public Sub CheckForAttachmentKeyword()
        If Not Me._AttachmentReminder Then
            Dim words As New List(Of String)() From {"anhang", "anhänge", "angehängt", "attachment", "anbei"}

            Dim s = (tbxSubject.Text & " " & wpfHtmlEditor1.Content.GetBodyText()).ToLower()
            Dim numWordsFound As Integer = 0

            For Each word In words
                If s.Contains(word) Then
                    dpAttachmentReminder.Visibility = Windows.Visibility.Visible
                    Return
                End If
            Next
        End If
    End Sub

#Region "Submitting key events"
    ''' <summary>
    ''' Builds a synthetic key-down event with timestamp 0, targeted at the PresentationSource of
    ''' sourceElement, and feeds it into the WPF input pipeline as if the key had been pressed. It
    ''' does nothing when there is no primary keyboard or no active source.
    ''' </summary>
    Public Shared Sub Send(sourceElement As UIElement, key As Key)
        If Keyboard.PrimaryDevice IsNot Nothing Then
            If Keyboard.PrimaryDevice.ActiveSource IsNot Nothing Then
                Dim e = New KeyEventArgs(InputManager.Current.PrimaryKeyboardDevice, PresentationSource.FromVisual(sourceElement), 0, key)
                e.RoutedEvent = Keyboard.KeyDownEvent
                InputManager.Current.ProcessInput(e)
            End If
        End If
    End Sub
#End Region

    Private Sub btnSpellCheck_Click(sender As Object, e As RoutedEventArgs) Handles btnSpellCheck.Click
        ' Delegates to the editor's own spell-check toolbar handler so the button behaves like the
        ' built-in one.
        wpfHtmlEditor1.ToolbarItemOverrider.OnCheckSpellingButtonClicked(sender, e)
    End Sub

    ''' <summary>
    ''' Collapses the HTML editor while the backstage menu is open and shows it again when the menu
    ''' closes.
    ''' </summary>
    Private Sub rrvMain_ApplicationMenuOpenStateChanged(sender As Object, e As Telerik.Windows.RadRoutedEventArgs)
        If rrvMain.IsBackstageOpen Then
            wpfHtmlEditor1.Visibility = Windows.Visibility.Collapsed
        Else
            wpfHtmlEditor1.Visibility = Windows.Visibility.Visible
        End If
    End Sub

    ''' <summary>
    ''' Shared handler for the three priority buttons. It clears all borders first and then marks
    ''' the clicked button, so exactly one stays highlighted. The button's Tag becomes the stored
    ''' priority.
    ''' </summary>
    Private Sub changePrio(sender As Object, e As RoutedEventArgs)
        btnPrioHigh.BorderThickness = New Thickness(0)
        btnPrioMid.BorderThickness = New Thickness(0)
        btnPrioLow.BorderThickness = New Thickness(0)

        Dim s As Button = CType(sender, Button)
        s.BorderThickness = New Thickness(2)

        Me._Prio = s.Tag
    End Sub

    ''' <summary>
    ''' Hides the banner and sets _AttachmentReminder so CheckForAttachmentKeyword stops. The
    ''' optional argument records whether the user chose to be reminded later.
    ''' </summary>
    Private Sub closeAttachmentReminder(Optional attachmentReminder As Boolean = False)
        dpAttachmentReminder.Visibility = Windows.Visibility.Collapsed
        Me._AttachmentReminder = True
        Me._AttachmentRemindMeLater = attachmentReminder
    End Sub

    ''' <summary>
    ''' Runs once rendering has happened. It shows the window, hides both editor toolbars,
    ''' re-applies ShowFooter, sets the initial focus and finally makes the window opaque.
    ''' </summary>
    Private Sub EmailSendenDotNET_ContentRendered(sender As Object, e As EventArgs)
        Visibility = Windows.Visibility.Visible


        wpfHtmlEditor1.Toolbar1.Visibility = Windows.Visibility.Collapsed
        wpfHtmlEditor1.Toolbar2.Visibility = Windows.Visibility.Collapsed

        ' Assigning the property to itself runs its setter again with the current value.
        ShowFooter = ShowFooter

        'Init Focus
        Dim thread As New System.Threading.Thread(
            Sub()
                ' Invoke queues the work on the UI dispatcher and blocks the helper thread until
                ' it runs. Because the UI thread is busy in this handler, focus and window restore
                ' happen only after it returns.
                Me.Dispatcher.Invoke(Sub()
                                         wpfHtmlEditor1.Focus()
                                         winHelp.FensterWiederherstellen(False, False)
                                     End Sub)
            End Sub)
        thread.Start()


        Opacity = 1
    End Sub


    Public Sub MainWindow_Loaded(sender As Object, e As RoutedEventArgs)

    End Sub

#Region "Toolbar"

    ''' <summary>
    ''' Exposes the editor's built-in font-name combo box.
    ''' </summary>
    Public ReadOnly Property FontCombo As ComboBox
        Get
            Return Me.wpfHtmlEditor1.ToolbarItemOverrider.ToolbarItems.FontName
        End Get
    End Property

    ''' <summary>
    ''' Exposes the editor's built-in font-size combo box.
    ''' </summary>
    Public ReadOnly Property SizeCombo As ComboBox
        Get
            Return Me.wpfHtmlEditor1.ToolbarItemOverrider.ToolbarItems.FontSize
        End Get
    End Property

    Private Sub btnLoadImages_Click(sender As Object, e As RoutedEventArgs)
        BilderLaden(True, Nothing, False, Nothing)
    End Sub


    ''' <summary>
    ''' Lets the user pick several files and wraps each one with its shell icon as an attachment.
    ''' Cancelling leaves everything unchanged. After adding, _AttachmentReminder goes back to
    ''' False; btnReminderAddAttachment_Click then calls closeAttachmentReminder, which sets it to
    ''' True again.
    ''' </summary>
    Private Sub openAttachmentDialog()
        Dim ofd As New OpenFileDialog()
        ofd.Multiselect = True

        If ofd.ShowDialog Then
            For Each fileName As String In ofd.FileNames
                Dim icon As ImageSource = brinoFen.FileAssociation.GetImageFromFile(Application.Current, fileName, True, False)
                Me.addAttachment(New ListBoxAttachmentItem(icon, fileName))
            Next
            _AttachmentReminder = False
            Me.updateAttachmentInformation()
        End If
    End Sub

    ''' <summary>
    ''' Loaded can fire more than once, so cbxFontName_hasLoaded limits filling to one time. Index 1
    ''' selects Arial. Exceptions are swallowed, and the flag is then left False.
    ''' </summary>
    Private Sub cbxFontName_Loaded(sender As Object, e As RoutedEventArgs)
        If Not Me.cbxFontName_hasLoaded Then
            Try
                CbxFontName.Items.Add(New FontComboBoxItem("Algerian", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Arial", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Bauhaus 93", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Bell MT", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Berlin Sans FB", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Bernard MT Condensed", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Bodoni MT", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Book Antiqua", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Castellar", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Century Gothic", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Cooper Black", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Comic Sans MS", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Courier New ", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Curlz MT", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Engravers MT", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Franklin Gothic Book", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Georgia", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Gill Sans MT", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Harrington", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Helvetica ", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Impact", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Lucida Console", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Magneto", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Monotype Corsiva", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Papyrus", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Perpetua", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Rockwell", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Tahoma", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Times New Roman", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Trebuchet MS", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Verdana", Nothing))
                CbxFontName.Items.Add(New FontComboBoxItem("Vivaldi", Nothing))
                CbxFontName.SelectedIndex = 1
                cbxFontName_hasLoaded = True
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sorts the fonts by their ToString text. Each outer pass bubbles the largest remaining name
    ''' up to position Num+1. Example [C,A,B]: with Num=1 the list becomes A,C,B and then A,B,C;
    ''' with Num=0 nothing changes. For empty or one-element lists the loop never runs and the input
    ''' order is returned.
    ''' </summary>
    Private Function bubbleSortFonts(fonts As List(Of FontFamily)) As List(Of FontFamily)
        Dim fontArr() As FontFamily = fonts.ToArray
        Dim smallest As Object
        Dim UBound_fontarr As Integer = UBound(fontArr) - 1
        For Num As Integer = UBound_fontarr To LBound(fontArr) Step -1
            For i As Integer = LBound(fontArr) To (Num)
                If fontArr(i).ToString > fontArr(i + 1).ToString Then
                    smallest = fontArr(i)
                    fontArr(i) = fontArr((i + 1))
                    fontArr((i + 1)) = smallest
                End If
            Next
        Next
        Return fontArr.ToList
    End Function

    Public Sub cbxFontSize_Loaded(sender As Object, e As RoutedEventArgs)
        Try
            ' Selects the second size entry; a failure is ignored.
            CbxFontSize.SelectedIndex = 1
        Catch ex As Exception
        End Try
    End Sub


#End Region


    Private Sub btnReminderAddAttachment_Click(sender As Object, e As RoutedEventArgs)
        openAttachmentDialog()
        closeAttachmentReminder()
    End Sub

    Private Sub showSuggestions(tbx As TextBox)
        Dim index As Integer
        Dim value As String
        Dim results As List(Of Button)
        Dim start As Integer
        Dim stop_ As Integer
        If tbx.CaretIndex = tbx.Text.Length Then
            value = tbx.Text.ToLower()
            index = value.LastIndexOf(";")
            If index > -1 Then
                value = value.Substring(index + 1).Trim
            End If

            If String.IsNullOrEmpty(value) Then
                popAddresses.IsOpen = False
                Return
            End If

            results = New List(Of Button)
            For Each address In Me._Addies
                Dim toCompare As String = address.ToLower
                ' The comparison length is capped at the shorter string so Substring cannot
                ' overrun. For example, term "anna.m" against "anna" compares "anna.m" with
                ' "anna", which fails, and then falls through to the containment test.
                Dim lastItem As Integer = IIf(value.Length > toCompare.Length, toCompare.Length, value.Length)
                If String.Compare(value, toCompare.Substring(0, lastItem)) = 0 Then
                    results.Add(New Button() With {
                                .Content = toCompare,
                                .HorizontalContentAlignment = HorizontalAlignment.Left
                            })
                ElseIf toCompare.IndexOf(value) > -1 Then
                    ' Inserting at Count appends, so both branches keep matches in the order of
                    ' _Addies.
                    results.Insert(results.Count, New Button() With {
                                   .Content = toCompare,
                                   .HorizontalContentAlignment = HorizontalAlignment.Left
                               })
                End If
            Next

            ' With fewer than six results the list needs no vertical scrollbar.
            If results.Count < 6 Then
                ScrollViewer.SetVerticalScrollBarVisibility(lbxAddresses, ScrollBarVisibility.Disabled)
            End If

            ' At most five suggestions are shown, each 25 units tall; three results give a popup
            ' height of 75.
            stop_ = IIf(results.Count < 5, results.Count, 5)
            start = IIf(index > -1, index, 0)

            Dim startRect As Rect = tbx.GetRectFromCharacterIndex(start)

            lbxAddresses.Width = tbx.ActualWidth
            popAddresses.Width = tbx.ActualWidth
            popAddresses.PlacementTarget = tbx
            popAddresses.PlacementRectangle = New Rect(0, 0, 0, tbx.Height)

            popAddresses.Height = stop_ * 25
            popAddresses.IsOpen = True

            ' Preselecting the first row gives addAddressFromSuggestion an item to take.
            lbxAddresses.ItemsSource = results.GetRange(0, stop_)
            lbxAddresses.SelectedIndex = 0
        End If
    End Sub

    Private Sub addAddressFromSuggestion(tbx As TextBox)
        Dim b As Button = lbxAddresses.SelectedItem
        If b IsNot Nothing Then
            Dim newText As String = tbx.Text
            Dim index As Integer = newText.LastIndexOf(";")
            If index > -1 Then
                newText = newText.Remove(index + 1)
            Else
                newText = ""
            End If

            newText = newText & " " & b.Content & "; "

            ' 1. Create StringBuilder with source string.
            Dim builder As New System.Text.StringBuilder(newText)

            ' 2. Check the first character.
            If builder(0) = " " Then
                ' 3. Remove the first character.
                builder.Remove(0, 1)
            End If

            ' The text always has at least " " and "; ", so builder(0) exists. The leading space
            ' is removed only when there was no earlier ";".
            tbx.Text = builder.ToString()
            ' Moving the caret to the end keeps showSuggestions active for the next recipient.
            tbx.CaretIndex = tbx.Text.Length

            popAddresses.IsOpen = False
            tbx.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Parses the given text, or the current textbox text when none is given, with the current
    ''' culture and rewrites it as HH:mm. Input that does not match the format throws
    ''' FormatException.
    ''' </summary>
    Private Sub formatTime(format As String, Optional newText As String = "")
        Dim t As Date = Date.ParseExact(IIf(String.IsNullOrEmpty(newText), tbxSendTime.Text, newText), format, Nothing)
        tbxSendTime.Text = t.ToString("HH:mm")
    End Sub

    ''' <summary>
    ''' Chooses a parse format from the length and colon position, padding a missing trailing minute
    ''' digit with "0". Examples: "9:3" becomes "9:30" and then "09:30"; "12:3" becomes "12:30";
    ''' "14" becomes "14:00"; "123" becomes "1230" and then "12:30". Shorter or unmatched shapes
    ''' leave the text unchanged.
    ''' </summary>
    Private Sub formatTime()
        Dim text As String = tbxSendTime.Text
        Dim index As Integer = text.IndexOf(":")

        If index > -1 Then
            'Has : 
            If text.Length = 1 Or text.Length = 2 Then Return
            If text.Length = 3 Then
                If index = 1 Then
                    formatTime("H:mm", text.Insert(3, "0"))
                End If
            ElseIf text.Length = 4 Then
                If index = 1 Then
                    formatTime("H:mm")
                End If
                If index = 2 Then
                    formatTime("HH:mm", text.Insert(4, "0"))
                End If
            ElseIf text.Length = 5 Then
                If index = 2 Then
                    formatTime("HH:mm")
                End If
            End If
        Else
            'doesn't has : 
            If text.Length = 2 Then
                formatTime("HH")
            ElseIf text.Length = 3 Then
                formatTime("HHmm", text.Insert(3, "0"))
            ElseIf text.Length = 4 Then
                formatTime("HHmm")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows either a "none attached" label or the count with a singular or plural word plus the
    ''' summed size. Two files of 1000 and 2000 bytes give "2 Dateien - Insgesamt " followed by
    ''' FileSizeConverter's text for 3000.
    ''' </summary>
    Private Sub updateAttachmentInformation()
        Dim count As Integer = Attachment.Count
        If count = 0 Then
            lblAttachments.Content = "Keine Dateien angehängt."
        Else
            Dim bytes As ULong = 0
            For Each item In Attachment
                bytes += item.FileLength
            Next
            Dim pluralEnding As String = IIf(count > 1, "Dateien", "Datei")
            lblAttachments.Content = String.Format("{0} {1} - Insgesamt {2}", count, pluralEnding, FileSizeConverter.ToString(bytes))
        End If
    End Sub

    ''' <summary>
    ''' Returns early while the picker does not exist yet. Unparsable text, or a date earlier than
    ''' now, is replaced with today's date in dd.MM.yyyy. Today's date parses as midnight, which is
    ''' earlier than now, so it is rewritten to the same value.
    ''' </summary>
    Private Sub updateSendDate()
        If dtpSendDate Is Nothing Then Return

        Dim val As Date
        If Date.TryParse(dtpSendDate.DateTimeText, val) Then
            If Date.Compare(val, Date.Now()) < 0 Then
                dtpSendDate.DateTimeText = Date.Now().ToString("dd.MM.yyyy")
            End If
        Else
            dtpSendDate.DateTimeText = Date.Now().ToString("dd.MM.yyyy")
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation unless _CloseInstantly, _CanClose or forceQuite is set; answering No
    ''' cancels the close.
    ''' </summary>
    Private Sub EmailSendenDotNET_Closing(sender As Object, e As CancelEventArgs)
        'Remove Mailtext Reg-Entry
        If Not Me._CloseInstantly And Not Me._CanClose Then
            If Not forceQuite Then
                If MsgBox2("Wollen Sie dieses Programm wirklich beenden?", MessageBoxButton.YesNo, "Beenden", MessageBoxImage.Information, MessageBoxOptions.None) = MessageBoxResult.No Then
                    e.Cancel = True
                End If
            End If
        End If

        ' The registry cleanup below runs even when the close was cancelled. Only keys that
        ' currently hold text are rewritten, and ASPNummer is reset to "0" rather than to empty.
        Dim mailtext1 As String = getREG("SendEmail_Mailtext", "").Trim
        Dim mailtext2 As String = getREG("SendEmail_Mailtext2", "").Trim
        Dim mailtext3 As String = getREG("SendEmail_Mailtext3", "").Trim
        Dim mailtext4 As String = getREG("SendEmail_Mailtext4", "").Trim
        Dim mailtext5 As String = getREG("SendEmail_Mailtext5", "").Trim

        Dim aspName As String = getREG("SendEmail_ASPName", "").Trim
        Dim aspNummer As String = getREG("SendEmail_ASPNummer", "").Trim

        Dim betreff As String = getREG("SendEmail_Betreff", "").Trim
        Dim projektnummer As String = getREG("SendEmail_Projektnummer", "").Trim
        Dim sicherheistsstufe As String = getREG("SendEmail_Sicherheitsstufe", "").Trim
        Dim reg_to As String = getREG("SendEmail_To", "").Trim

        If mailtext1 <> "" Then
            WriteReg("SendEmail_Mailtext", "")
        End If
        If mailtext2 <> "" Then
            WriteReg("SendEmail_Mailtext2", "")
        End If
        If mailtext3 <> "" Then
            WriteReg("SendEmail_Mailtext3", "")
        End If
        If mailtext4 <> "" Then
            WriteReg("SendEmail_Mailtext4", "")
        End If
        If mailtext5 <> "" Then
            WriteReg("SendEmail_Mailtext5", "")
        End If
        If aspName <> "" Then
            WriteReg("SendEmail_ASPName", "")
        End If
        If aspNummer <> "" Then
            WriteReg("SendEmail_ASPNummer", "0")
        End If
        If betreff <> "" Then
            WriteReg("SendEmail_Betreff", "")
        End If
        If projektnummer <> "" Then
            WriteReg("SendEmail_Projektnummer", "")
        End If
        If sicherheistsstufe <> "" Then
            WriteReg("SendEmail_Sicherheitsstufe", "")
        End If
        If reg_to <> "" Then
            WriteReg("SendEmail_To", "")
        End If
    End Sub

#Region "Favorites"
    ''' <summary>
    ''' Opens the favorites dialog modally. After it closes, each selected file is added with its
    ''' shell icon through Attachment.Add, and the summary label is refreshed. _AttachmentReminder
    ''' is not changed here.
    ''' </summary>
    Public Sub btnFavorites_Click()
        Dim favWin As New AddFavoritesToAttachmentsWindow()
        favWin.ShowDialog()
        For Each v In favWin.SelectedAttachments
            Attachment.Add(New ListBoxAttachmentItem(brinoFen.FileAssociation.GetImageFromFile(Application.Current, v.Datei, True, False), v.Datei))
        Next
        updateAttachmentInformation()
    End Sub
#End Region

    ''' <summary>
    ''' Converts a WPF BitmapSource to a GDI+ Bitmap by encoding it as BMP into memory. The second
    ''' Bitmap copies the pixels, because a Bitmap created from a stream needs that stream for its
    ''' lifetime. The copy stays valid after both Using blocks dispose their objects.
    ''' </summary>
    Private Function BitmapFromSource(bitmapsource As System.Windows.Media.Imaging.BitmapSource) As System.Drawing.Bitmap
        Dim bitmap As System.Drawing.Bitmap
        Using outStream = New MemoryStream()
            Dim enc As System.Windows.Media.Imaging.BmpBitmapEncoder = New System.Windows.Media.Imaging.BmpBitmapEncoder()
            enc.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(bitmapsource))
            enc.Save(outStream)
            Using streamBitmap As New System.Drawing.Bitmap(outStream)
                bitmap = New System.Drawing.Bitmap(streamBitmap)
            End Using
        End Using
        Return bitmap
    End Function

End Class
