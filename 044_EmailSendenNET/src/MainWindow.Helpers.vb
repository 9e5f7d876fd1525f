Imports System.ComponentModel
Imports System.IO
Imports System.Security.Authentication.ExtendedProtection
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports System.Windows.Threading
Imports System.Xml.Serialization
Imports brinoFen
Imports brinoFen.FileAssociation
Imports brinoFen.GardeBex
Imports brinoFen.GardeBex.LantelixWindow
Imports Microsoft.Exchange.WebServices.Data
Imports Microsoft.Win32

Partial Public Class MainWindow
    Inherits Window

    ''' <summary>
    ''' Öffnet den DialogDialog zum auswählen neuer Dateien als Anhang.</summary>
    Private Sub openAttachmentDialog()
        Dim ofD As New Microsoft.Win32.OpenFileDialog

        ofD.Multiselect = True
        If ofD.ShowDialog = True Then
            For Each File As String In ofD.FileNames
                Dim img As ImageSource = brinoFen.FileAssociation.GetImageFromFile(Application.Current, File, True, False)
                addAttachment(New ListBoxAttachmentItem(img, File))
            Next
            ' The reminder flag is reset only when the dialog was confirmed.
            _AttachmentReminder = False
            updateAttachmentInformation()
        End If
    End Sub

    ''' <summary>
    ''' Fügt einen Anhang der Liste hinzu und aktualisiert die Listbox.</summary>
    ''' <param name="item">Anhang in Form eines <see cref="ListBoxAttachmentItem"/>, der hinzugefügt werden soll.</param>
    Private Sub addAttachment(ByVal item As ListBoxAttachmentItem)
        If item.CompleteFilePath Is Nothing Then Return

        ' Paths are compared as exact, case-sensitive strings.
        If Attachment.ToList.FindAll(Function(objAttachment As ListBoxAttachmentItem) objAttachment.CompleteFilePath = item.CompleteFilePath).Count = 1 Then
            altatecClass.MsgBox2("Datei bereits hinzugefügt.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Return
        End If
        Attachment.Add(item)
    End Sub

    ''' <summary>
    ''' Löscht ausgewählte Anhänge aus der Liste und aktualisiert die Listbox.</summary>
    Private Sub deleteAttachments()
        Dim index As Integer = 0
        Dim item As ListBoxAttachmentItem = Nothing

        For i As Integer = 0 To (Me.lbxAttachment.SelectedItems.Count - 1)
            ' The loop bound is read once and each pass takes SelectedItems(0), so every removal
            ' must also drop that item from the selection.
            item = CType(Me.lbxAttachment.SelectedItems(0), ListBoxAttachmentItem)
            ' The list box index is used to remove from Attachment, so both must hold the same
            ' items in the same order.
            index = Me.lbxAttachment.Items.IndexOf(item)

            Attachment.RemoveAt(index)
        Next

        ' index is the position of the last removed item, so the entry just above it is selected.
        ' For example, a removal at 3 selects 2, and a removal at 0 keeps 0.
        If index <> 0 Then index -= 1
        If Me.lbxAttachment.Items.Count > 0 Then Me.lbxAttachment.SelectedIndex = index

        updateAttachmentInformation()
    End Sub

    Private Sub tbxSubject_PreviewKeyDown(sender As Object, e As KeyEventArgs)

        If e.Key = Key.Enter Then
            ' Handling Enter keeps it out of the subject box and moves the focus to the editor.
            e.Handled = True
            _WBO.Editor.SetFocus()
            _WBO.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Wird geöffnet um z.B. eine WAV-Datei zu hören.</summary>
    Private Sub showAttachment()
        If Me.lbxAttachment.SelectedItems.Count > 0 Then
            For Each _Item As ListBoxAttachmentItem In Me.lbxAttachment.SelectedItems
                Dim Item As ListBoxAttachmentItem = _Item
                ' Each selected file is opened with the program associated with it in the shell.
                Diagnostics.Process.Start(Item.CompleteFilePath)
            Next
        End If
    End Sub

    Private Sub addAddress(address As String, tbx As TextBox)
        tbx.Text = tbx.Text.Trim
        ' "; " is added only when the text does not already end in ";". An empty text gets no
        ' separator, and an empty address still adds one to non-empty text.
        If tbx.Text.Length > 0 AndAlso tbx.Text.Chars(tbx.Text.Length - 1) <> ";" Then
            tbx.Text &= "; "
        End If
        tbx.Text &= address
    End Sub

    Private Sub fillAddressees()
        addAddress(EvmeLio.Addressees.ResultTo, tbxAddresseeTo)
        addAddress(EvmeLio.Addressees.ResultCC, tbxAddresseeCC)
        addAddress(EvmeLio.Addressees.ResultBCC, tbxAddresseeBCC)
    End Sub

    ''' <summary>
    ''' Öffnet die Anleitung im WIKI im DefaultBrowser.</summary>
    Private Sub btnHilfe_Click(sender As Object, e As RoutedEventArgs) Handles btnHilfe.Click
        altatecClass.HilfeOeffnenWIKI("ComCenter#E-Mail", "", False)
    End Sub

    Private Sub btnTranslate_Click(sender As Object, e As RoutedEventArgs) Handles btnTranslate.Click
        ' The stored language pair is kept here because the entries are cleared before the
        ' translator starts.
        Dim _LangQuelle As String = altatecClass.getREG("TranslationQuelleSpracheVon", "en")
        Dim _LangZiel As String = altatecClass.getREG("TranslationQuelleSpracheNach", "de")
        Dim _QuelTxt As String = getSelektierterTextFromWebbrowser(_WBO.Editor.WebBrowser)
        altatecClass.WriteReg("TranslationQuelle", _QuelTxt)
        altatecClass.WriteReg("TranslationQuelleSpracheVon", "")
        altatecClass.WriteReg("TranslationQuelleSpracheNach", "")

        Dim TranslateAppPath As String = Path.Combine(altatecClass.gWAVPfad, "sysaLia.exe")

        altatecClass.ShellWait(TranslateAppPath, "", ProcessWindowStyle.Normal)
        ' The language pair is restored only after ShellWait returns.
        altatecClass.WriteReg("TranslationQuelleSpracheVon", _LangQuelle)
        altatecClass.WriteReg("TranslationQuelleSpracheNach", _LangZiel)
    End Sub

    Public Function getSelektierterTextFromWebbrowser(WB As WebBrowser) As String
        ' Any COM failure below skips that line. The result stays Nothing when no selection object
        ' exists.
        On Error Resume Next
        Dim doc As mshtml.IHTMLDocument2 = CType(WB.Document, mshtml.IHTMLDocument2)
        Dim selection As mshtml.IHTMLSelectionObject = doc.selection
        If selection Is Nothing Then
            Exit Function
        End If
        Dim range As mshtml.IHTMLTxtRange
        ' Any selection type other than text, compared case-insensitively, returns the whole body
        ' text.
        If LCase(selection.type) <> "text" Then
            getSelektierterTextFromWebbrowser = WB.Document.body.innerText
        Else
            range = CType(selection.createRange(), mshtml.IHTMLTxtRange)
            getSelektierterTextFromWebbrowser = range.text
        End If
        range = Nothing
        selection = Nothing
        doc = Nothing
    End Function

    Private Sub btnReminderAddAttachment_Click(sender As Object, e As RoutedEventArgs)
        openAttachmentDialog()
        closeAttachmentReminder(False)
    End Sub

#Region "Onlinesuche und Adressierung"

    ''' <summary>
    '''  Zeigt einen Vorschlag von E-Mail-Adressen an, basierend auf den letzten eingegebenen Zeichen.</summary>
    ''' <param name="tbx">Textbox in der ein Name/Email eingegeben wird.</param>
    Private Sub showSuggestions(tbx As TextBox)
        ' Suggestions are shown only while typing at the end of the text.
        If tbx.CaretIndex <> tbx.Text.Length Then
            Return
        End If
        Dim value As String = tbx.Text.ToLower

        ' Only the text after the last ";" is matched, so earlier finished addresses are ignored.
        Dim lastIndex As Integer = value.LastIndexOf(";")
        If lastIndex > -1 Then
            value = value.Substring(lastIndex + 1).Trim
        End If

        'Popup nur anzeigen, wenn ein Wert vorhanden ist, um bei leerer Eingabe einen Fehler zu vermeiden.
        If String.IsNullOrEmpty(value) Then
            Me.popAddresses.IsOpen = False
            Return
        End If

        Dim buttons As New List(Of Button)
        For Each Item As String In _Addies
            Dim compValue As String = Item.ToLower
            'Wenn der Text mit dem eingegebenen beginnt.
            Dim tmpLength As Integer = IIf(value.Length > compValue.Length, compValue.Length, value.Length)
            'Text der an erster Stelle steht wird zuerst eingeordnet.
            'Es soll genau das kommen was wir verlangen.
            'Es soll immer vorne gefunden werden (Anfang der Bezeichnung)
            If String.Compare(value, compValue.Substring(0, tmpLength)) = 0 Then
                buttons.Add(New Button() With {.Content = compValue, .HorizontalContentAlignment = HorizontalAlignment.Left})
                'ansonsten Text suchen, der den Wert enthält, aber an beliebiger Stelle zu finden ist.
                'Es soll irgendwo vorhanden sein. (irgendwo in der Bezeichnung)
            ElseIf compValue.IndexOf(value) > -1 Then
                ' Inserting at buttons.Count appends, so results keep the order of _Addies.
                buttons.Insert(buttons.Count, New Button() With {.Content = compValue, .HorizontalContentAlignment = HorizontalAlignment.Left})
            End If
        Next
        If buttons.Count < 6 Then Me.lbxAddresses.SetValue(ScrollViewer.VerticalScrollBarVisibilityProperty, ScrollBarVisibility.Disabled)

        ' At most 5 suggestions are shown at 25 units each. Three matches give a popup height of
        ' 75.
        Dim viewCount As Integer = CInt(IIf(buttons.Count < 5, buttons.Count, 5))
        Dim lastIndexTmp As Integer = CInt(IIf(lastIndex > -1, lastIndex, 0))

        Dim bounds As Rect = tbx.GetRectFromCharacterIndex(lastIndexTmp)

        Me.lbxAddresses.Width = tbx.ActualWidth
        Me.popAddresses.Width = tbx.ActualWidth
        Me.popAddresses.PlacementTarget = tbx
        Me.popAddresses.PlacementRectangle = New Rect(0, 0, 0, tbx.Height)
        Me.popAddresses.Height = viewCount * 25
        Me.popAddresses.IsOpen = True
        ' Matches beyond viewCount are dropped, not scrolled to.
        Me.lbxAddresses.ItemsSource = buttons.GetRange(0, viewCount)
        Me.lbxAddresses.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Fügt die E-Mail-Adresse in die ToTextbox ein.</summary>
    ''' <param name="tbx">Textbox in der ein Name/Email eingegeben wird.</param>
    Private Sub addAddressFromSuggestion(tbx As TextBox)
        Dim Button As Button = CType(lbxAddresses.SelectedItem, Button)
        If Button Is Nothing Then Return

        Dim value As String = tbx.Text
        Dim lastIndex As Integer = value.LastIndexOf(";")
        If lastIndex > -1 Then
            value = value.Remove(lastIndex + 1)
        Else
            value = ""
        End If

        ' The inserted address is the lower-cased text from the suggestion button.
        value &= " " & Button.Content & "; "
        Dim txt As New Text.StringBuilder(value)
        ' value holds at least " ; ", so Chars(0) exists. The leading space is removed when there
        ' was no earlier entry.
        If txt.Chars(0) = " " Then txt.Remove(0, 1)
        tbx.Text = txt.ToString
        tbx.CaretIndex = tbx.Text.Length
        Me.popAddresses.IsOpen = False
        tbx.Focus()
    End Sub

#End Region

#Region "Messages and Contacts"

    ''' <summary>
    '''Formatiert die Eingabe der Sendezeit ohne VBA-Funktion.</summary>
    ''' <param name="format">Formatstring aus dem geforderten Format.</param>
    ''' <param name="newText">Neuer zu formatierender Inhalt der Textbox.</param>
    Private Sub formatTime(format As String, Optional newText As String = "")
        ' An empty newText formats the current textbox text instead.
        Dim txt As String = IIf(String.IsNullOrEmpty(newText), tbxSendTime.Text, newText)
        ' A null provider means the current culture. An hour above 23 or a minute above 59 makes
        ' ParseExact throw a FormatException to the caller.
        Dim d As DateTime = DateTime.ParseExact(txt, format, Nothing)
        tbxSendTime.Text = d.ToString("HH:mm")
    End Sub

    Private Sub formatTime()
        Dim txt As String = tbxSendTime.Text
        Dim colonIndex As Integer = txt.IndexOf(":")
        If colonIndex > -1 Then
            ' Input with a colon and up to 2 characters, or in any other shape, is left untouched.
            If txt.Length = 1 Or txt.Length = 2 Then Return
            If txt.Length = 3 Then
                If colonIndex = 1 Then
                    ' "9:3" becomes "9:30", then "09:30".
                    formatTime("H:mm", txt.Insert(3, "0"))
                Else
                    Return
                End If
            ElseIf txt.Length = 4 Then
                If colonIndex = 1 Then
                    formatTime("H:mm")
                ElseIf colonIndex = 2 Then
                    ' "12:3" becomes "12:30".
                    formatTime("HH:mm", txt.Insert(4, "0"))
                Else
                    Return
                End If
            ElseIf txt.Length = 5 Then
                If colonIndex = 2 Then
                    formatTime("HH:mm")
                Else
                    Return
                End If
            End If
        Else
            If txt.Length = 2 Then
                ' Two digits are hours only: "12" becomes "12:00".
                formatTime("HH")
            ElseIf txt.Length = 3 Then
                ' "123" becomes "1230", then "12:30".
                formatTime("HHmm", txt.Insert(3, "0"))
            ElseIf txt.Length = 4 Then
                formatTime("HHmm")
            Else
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wert der angezeigt wird: "Keine Dateien angehängt." oder "1 Datei - Insgesamt 50 MB".
    ''' Wenn mehrere Dateien angehängt sind, wird das "Dateien"-Wort und der Wert der größer als 1 ist angezeigt.
    ''' </summary>
    Private Sub updateAttachmentInformation()
        Dim attachments As Integer = Attachment.Count
        If attachments = 0 Then
            Me.lblAttachments.Content = "Keine Dateien angehängt."
        Else
            Dim totalLength As ULong = 0
            For Each Item As ListBoxAttachmentItem In Attachment
                ' Sizes are summed as ULong, then passed to FileSizeConverter as Long.
                totalLength += Item.FileLength
            Next
            ' For example, 2 files give "2 Dateien - Insgesamt ..." and 1 file gives "1 Datei -
            ' ...".
            Dim datei As String = IIf(attachments > 1, "Dateien", "Datei")
            Me.lblAttachments.Content = String.Format("{0} {1} - Insgesamt {2}", attachments, datei, FileSizeConverter.ToString(CLng(totalLength)))
        End If

    End Sub

    ''' <summary>
    ''' Wenn das Akt.Datum des Systems größer als SendeDatum ist, wird das Systemdatum als SendeDatum genommen.
    ''' In der Vergangenheit liegende Termine können nicht angezeigt werden.
    ''' </summary>
    Private Sub updateSendDate()
        If dtpSendDate Is Nothing Then Return
        Dim outDate As Date
        If Date.TryParse(dtpSendDate.DateTimeText, outDate) Then
            ' A parsed date without a time is midnight, so today is also earlier than Now and is
            ' rewritten with the same day.
            If outDate < Date.Now Then
                dtpSendDate.DateTimeText = Date.Now.ToString("dd.MM.yyyy")
            End If
        Else
            ' Text that does not parse in the current culture is replaced with today.
            dtpSendDate.DateTimeText = Date.Now.ToString("dd.MM.yyyy")
        End If
    End Sub

    ''' <summary>
    ''' Wird beim Schliessen des Fensters aufgerufen.
    ''' </summary>
    ''' <param name="sender">Das <see cref="Window"/> welches geschlossen werden soll.</param>
    ''' <param name="e">Wird auf CANCEL = True gesetzt wenn ein Benutzer Abbruch wählt.</param>
    Private Sub EmailSendenDotNET_Closing(sender As Object, e As CancelEventArgs)
        ' Any one of these flags closes the window without the prompt.
        If _CloseInstantly Then Return
        If _CanClose Then Return
        If forceQuite Then Return

        Dim yesno As MessageBoxResult = altatecClass.MsgBox2("Wollen Sie dieses Programm wirklich beenden?", MessageBoxButton.YesNo, "Beenden", MessageBoxImage.Information, MessageBoxOptions.None)
        ' Only "No" keeps the window open.
        If yesno = MessageBoxResult.No Then e.Cancel = True
    End Sub
#End Region

#Region "EditorToolBar"

    Public Sub btnFavorites_Click()
        Dim addFWindow As New AddFavoritesToAttachmentsWindow
        addFWindow.ShowDialog()
        ' SelectedAttachments is read whatever the dialog returned.
        For Each iFav As FavoritenAnhangdatei In addFWindow.SelectedAttachments
            Attachment.Add(New ListBoxAttachmentItem(brinoFen.FileAssociation.GetImageFromFile(Application.Current, iFav.Datei, True, False), iFav.Datei))
        Next
        updateAttachmentInformation()
    End Sub

#End Region

    Private Function BitmapFromSource(bitmapsource As System.Windows.Media.Imaging.BitmapSource) As System.Drawing.Bitmap
        Dim bitmap As System.Drawing.Bitmap
        Using outStream As New MemoryStream()
            Dim enc As System.Windows.Media.Imaging.BitmapEncoder = New System.Windows.Media.Imaging.BmpBitmapEncoder()
            enc.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(bitmapsource))
            ' The image is encoded as BMP into memory so that System.Drawing can read it back.
            enc.Save(outStream)
            Using streamBitmap As New System.Drawing.Bitmap(outStream)
                bitmap = New System.Drawing.Bitmap(streamBitmap)
            End Using

        End Using
        Return bitmap
    End Function

    ''' <summary>
    ''' Gibt die Liste an Dateien zurueck.
    ''' </summary>
    ''' <returns>Liste an Dateien.</returns>
    Private Function getFiles(e As System.Windows.DragEventArgs) As System.Collections.Specialized.StringCollection
        ' CType throws an InvalidCastException when e.Data is not a DataObject.
        Dim paths As System.Windows.DataObject = CType(e.Data, System.Windows.DataObject)
        If paths.ContainsFileDropList() Then
            Return paths.GetFileDropList
        Else
            ' Callers must handle Nothing when the drop holds no files.
            Return Nothing
        End If

    End Function

    ''' <summary>
    '''  Gibt das gewuenschte UIElement zurueck.
    ''' </summary>
    ''' <param name="element">Zu durchuchendes UIElement</param>
    ''' <param name="type">Datentyp für ungeprüftes TypeOf Vergleich.</param>
    Private Function GetDescendantByType(ByVal element As Media.Visual, ByVal type As Type) As Media.Visual
        If element Is Nothing Then
            Return Nothing
        End If

        ' The type must match exactly. Derived types are not found.
        If element.GetType() = type Then
            Return element
        End If

        Dim foundElement As Media.Visual = Nothing
        If TypeOf element Is FrameworkElement Then
            ' The template is applied so that templated children exist before the children are
            ' counted.
            TryCast(element, FrameworkElement).ApplyTemplate()
        End If

        For i As Integer = 0 To Media.VisualTreeHelper.GetChildrenCount(element) - 1
            Dim visual As Media.Visual = TryCast(Media.VisualTreeHelper.GetChild(element, i), Media.Visual)
            ' The search is depth-first and returns the first match.
            foundElement = GetDescendantByType(visual, type)
            If foundElement IsNot Nothing Then
                Exit For
            End If
        Next
        Return foundElement
    End Function

End Class
