' Supports the editor side of the main mail window. It manages the attachment list, appends
' addresses to the To, CC and BCC boxes, and passes toolbar buttons and font combo choices to the
' HTML editor control. It also hands text to an external translation program through registry
' values and expands autotext as the body changes. deleteAttachments takes an index from
' lbxAttachment.Items and removes that index from Attachment, so both must keep the same order.
' Translation is a round trip: values are stored with WriteReg, the program is run through Shell3,
' and the result is read back with getREG.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Threading
Imports System.Windows.Controls
Imports System.Collections.Specialized
Imports Microsoft.Exchange
Imports Microsoft.Exchange.WebServices
Imports Microsoft.Exchange.WebServices.Data
Imports System.Xml.Serialization
Imports System.Windows.Markup
Imports SpiceLogic.WpfHtmlEditor
Imports SpiceLogic.WpfHtmlEditor.Formatters
Imports SpiceLogic.HtmlEditorControl.Domain.Services
Imports System.Printing
Imports mshtml
Imports brinoFen.altatecClass

Partial Public Class MainWindow
    Inherits Window
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Returns the dropped file paths, or Nothing when the drag carries no file list, so callers
    ''' must check for Nothing before using the result.
    ''' </summary>
    Private Function getFiles(e As DragEventArgs) As StringCollection
        Dim da As DataObject = e.Data
        If da.ContainsFileDropList Then
            Return da.GetFileDropList()
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Searches the visual tree depth-first for the first element whose runtime type is exactly
    ''' type; derived types do not match. It returns Nothing when element is Nothing or nothing
    ''' below it matches.
    ''' </summary>
    Private Function GetDescendantByType(element As Visual, type As Type) As Visual
        If element Is Nothing Then
            Return Nothing
        End If
        If element.GetType() Is type Then
            Return element
        End If
        Dim foundElement As Visual = Nothing
        ' ApplyTemplate builds any template that is not built yet, so that its parts exist as
        ' visual children before they are counted below.
        If TypeOf (element) Is FrameworkElement Then
            CType(element, FrameworkElement).ApplyTemplate()
        End If
        For i As Integer = 0 To VisualTreeHelper.GetChildrenCount(element) - 1 Step 1
            ' A child that is not a Visual becomes Nothing through TryCast, and the recursive call
            ' then returns Nothing for it, so the search moves on.
            Dim visual As Visual = TryCast(VisualTreeHelper.GetChild(element, i), Visual)
            foundElement = Me.GetDescendantByType(visual, type)
            If foundElement IsNot Nothing Then
                Exit For
            End If
        Next
        Return foundElement
    End Function

    Private Sub addAttachment(ByVal item As ListBoxAttachmentItem)

        ' Items without a path are ignored. The path comparison is an exact, case-sensitive string
        ' equality.
        If (item.CompleteFilePath IsNot Nothing) Then
            ' When exactly one entry with the same full path is already in Attachment, the user
            ' gets an information box and nothing is added.
            If Attachment.ToList.FindAll(Function(ByVal x As ListBoxAttachmentItem) x.CompleteFilePath = item.CompleteFilePath).Count = 1 Then
                MsgBox2("Datei bereits hinzugefügt.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
            Else
                Attachment.Add(item)
            End If
        End If
    End Sub


    Private Sub deleteAttachments()
        Dim cachedIndex As Integer = 0
        Dim value As ListBoxAttachmentItem = Nothing

        ' The bound is read once, before any removal, so the loop runs once per item selected at
        ' the start. Each pass takes the first selected item, which depends on the removal
        ' dropping it from the selection before the next pass.
        For i As Integer = 0 To lbxAttachment.SelectedItems.Count - 1 Step 1
            value = lbxAttachment.SelectedItems.Item(0)
            cachedIndex = lbxAttachment.Items.IndexOf(value)
            Attachment.RemoveAt(cachedIndex)
        Next

        ' Selection moves to the entry before the last removed one. For example, removing index 3
        ' selects 2, and removing index 0 keeps 0 if any entries remain.
        If (cachedIndex <> 0) Then cachedIndex = cachedIndex - 1
        If (lbxAttachment.Items.Count > 0) Then lbxAttachment.SelectedIndex = cachedIndex
        Me.updateAttachmentInformation()
    End Sub


    ''' <summary>
    ''' Opens each selected attachment with the program the shell associates with its stored path.
    ''' </summary>
    Private Sub showAttachment()
        If (Me.lbxAttachment.SelectedItems.Count > 0) Then
            For Each item As ListBoxAttachmentItem In Me.lbxAttachment.SelectedItems
                System.Diagnostics.Process.Start(item.CompleteFilePath)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Trims the box, then puts "; " before the new address unless the box is empty or already ends
    ''' with ";". Example: "a@x" plus "b@y" gives "a@x; b@y". "a@x; " plus "b@y" gives "a@x;b@y",
    ''' because the trim removed the trailing space. An empty address still adds the separator.
    ''' </summary>
    Private Sub addAddress(ByVal address As String, ByVal tbx As TextBox)
        tbx.Text = tbx.Text.Trim()
        If tbx.Text.Length > 0 Then
            If Not CStr(tbx.Text(tbx.Text.Length - 1)) = ";" Then
                tbx.Text &= "; "
            End If
        End If
        tbx.Text &= address
    End Sub

    ''' <summary>
    ''' Appends the three result strings of EvmeLio.Addressees to the To, CC and BCC boxes through
    ''' addAddress, so existing entries are kept.
    ''' </summary>
    Private Sub fillAddressees()

        addAddress(EvmeLio.Addressees.ResultTo, Me.tbxAddresseeTo)
        addAddress(EvmeLio.Addressees.ResultCC, Me.tbxAddresseeCC)
        addAddress(EvmeLio.Addressees.ResultBCC, Me.tbxAddresseeBCC)
    End Sub

    Private Sub btnHilfe_Click(sender As Object, e As RoutedEventArgs) Handles btnHilfe.Click
        HilfeOeffnenWIKI("ComCenter.net", "", False)
    End Sub

    Private Sub btnTranslate_Click(sender As Object, e As RoutedEventArgs) Handles btnTranslate.Click
        ' The language pair falls back to "en" and "de" when nothing is stored; writing both back
        ' below saves those defaults.
        Dim vonspr As String = getREG("TranslationQuelleSpracheVon", "en")
        Dim nachspr As String = getREG("TranslationQuelleSpracheNach", "de")
        Dim inhaltHTML As String = wpfHtmlEditor1.Content.GetBodyText()
        Dim auswahl As String = wpfHtmlEditor1.Selection.GetSelectedText
        Dim originaltext As String = inhaltHTML
        ' The selected text is translated if there is any; otherwise the whole body text is used.
        If String.IsNullOrEmpty(auswahl) Then
            originaltext = inhaltHTML
        Else
            originaltext = auswahl
        End If

        WriteReg("TranslationQuelle", originaltext)
        WriteReg("TranslationQuelleSpracheVon", vonspr)
        WriteReg("TranslationQuelleSpracheNach", nachspr)
        WriteReg("TranslationOhneUI", "0")
        Shell3("sysaLia.exe", "", "", "ThunderRT6FormDC", True, ProcessWindowStyle.Normal, True)
        ' The result is read as soon as Shell3 returns. When TranslationZiel is unset, an empty
        ' string is inserted.
        Dim r As String = getREG("TranslationZiel", "")
        ' Encoding makes markup in the translation show as text, and line breaks become <BR> so
        ' they survive in the HTML body. Example: "a<b", newline, "c" becomes "a&lt;b<BR>c".
        wpfHtmlEditor1.Content.InsertHtml(System.Net.WebUtility.HtmlEncode(r).Replace(vbNewLine, "<BR>"), False)
    End Sub

    Function getSelektierterTextFromWebbrowser(ByVal WB As WebBrowser) As String
        ' With On Error Resume Next, any COM failure just continues on the next line, so the
        ' function can end without a value and return Nothing.
        On Error Resume Next
        Dim doc2 As mshtml.IHTMLDocument2 = WB.Document
        Dim selobj2 As mshtml.IHTMLSelectionObject = doc2.selection

        ' No selection object means the result stays Nothing.
        If selobj2 Is Nothing Then
            Exit Function
        End If
        If LCase(selobj2.type) <> "text" Then
            Return WB.Document.Body.InnerText ' Wenn nichts zum Selektieren markiert ist, oder falscher Typ
        End If

        ' For a text selection, createRange gives the range whose text is returned. The references
        ' are then set to Nothing.
        Dim range2 As mshtml.IHTMLTxtRange = selobj2.createRange
        getSelektierterTextFromWebbrowser = range2.text
        range2 = Nothing
        selobj2 = Nothing
        doc2 = Nothing
    End Function


    Private Sub MainWindow_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Every close resets SendEmail_EmailAktionArt to "0", so later readers of that value see 0
        ' rather than the value set in this session.
        WriteReg("SendEmail_EmailAktionArt", "0")
    End Sub

#Region "Buttons"

    ''' <summary>
    ''' These handlers pass each click straight to the editor control's own toolbar handler, so the
    ''' window's buttons act like the built-in toolbar.
    ''' </summary>
    Private Sub btnClipboardCopy_Click(sender As Object, e As RoutedEventArgs) Handles btnClipboardCopy.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnCopyButtonClicked(sender, e)
    End Sub

    Private Sub btnClipboardPaste_Click(sender As Object, e As RoutedEventArgs) Handles btnClipboardPaste.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnPasteButtonClicked(sender, e)
    End Sub

    Private Sub btnClipboardCut_Click(sender As Object, e As RoutedEventArgs) Handles btnClipboardCut.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnCutButtonClicked(sender, e)
    End Sub

    Private Sub btnFormatBold_Click(sender As Object, e As RoutedEventArgs) Handles btnFormatBold.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnBoldButtonClicked(sender, e)
    End Sub

    Private Sub btnFormatItalic_Click(sender As Object, e As RoutedEventArgs) Handles btnFormatItalic.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnItalicButtonClicked(sender, e)
    End Sub
    Private Sub btnFormatUnderline_Click(sender As Object, e As RoutedEventArgs) Handles btnFormatUnderline.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnUnderlineButtonClicked(sender, e)
    End Sub

    Private Sub btnStrikeThrough_Click(sender As Object, e As RoutedEventArgs) Handles btnStrikeThrough.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnStrikeThroughButtonClicked(sender, e)
    End Sub

    Private Sub btnHorizontalRule_Click(sender As Object, e As RoutedEventArgs) Handles btnHorizontalRule.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnHorizontalRuleButtonClicked(sender, e)
    End Sub

    Private Sub btnAlignRight_Click(sender As Object, e As RoutedEventArgs) Handles btnAlignRight.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnAlignRightButtonClicked(sender, e)
    End Sub

    Private Sub btnAlignCenter_Click(sender As Object, e As RoutedEventArgs) Handles btnAlignCenter.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnAlignCenterButtonClicked(sender, e)
    End Sub

    Private Sub btnAlignLeft_Click(sender As Object, e As RoutedEventArgs) Handles btnAlignLeft.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnAlignLeftButtonClicked(sender, e)
    End Sub

    Private Sub btnDecreaseFontSize_Click(sender As Object, e As RoutedEventArgs)
    End Sub

    Private Sub btnIncreaseFontSize_Click(sender As Object, e As RoutedEventArgs)
    End Sub

    Private Sub btnUndo_Click(sender As Object, e As RoutedEventArgs) Handles btnUndo.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnUndoButtonClicked(sender, e)
    End Sub

    Private Sub btnRedo_Click(sender As Object, e As RoutedEventArgs) Handles btnRedo.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnRedoButtonClicked(sender, e)
    End Sub

    Private Sub btnOrderedList_Click(sender As Object, e As RoutedEventArgs) Handles btnOrderedList.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnOrderedListButtonClicked(sender, e)
    End Sub

    Private Sub btnUnorderedList_Click(sender As Object, e As RoutedEventArgs) Handles btnUnorderedList.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnUnOrderedListButtonClicked(sender, e)
    End Sub

    Private Sub btnSubscript_Click(sender As Object, e As RoutedEventArgs) Handles btnSubscript.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnSubscriptButtonClicked(sender, e)
    End Sub

    Private Sub btnSuperscript_Click(sender As Object, e As RoutedEventArgs) Handles btnSuperscript.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnSuperScriptButtonClicked(sender, e)
    End Sub

    Private Sub btnClearFormatting_Click(sender As Object, e As RoutedEventArgs) Handles btnClearFormatting.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnFormatResetButtonClicked(sender, e)
    End Sub

    Private Sub btnTable_Click(sender As Object, e As RoutedEventArgs) Handles btnTable.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnTableInsertButtonClicked(sender, e)
    End Sub

    Private Sub btnMediaAddVideo_Click(sender As Object, e As RoutedEventArgs) Handles btnMediaAddVideo.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnYouTubeVideoInsertButtonClicked(sender, e)
    End Sub

    Private Sub btnMediaAddImage_Click(sender As Object, e As RoutedEventArgs) Handles btnMediaAddImage.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnImageButtonClicked(sender, e)
    End Sub

    Private Sub btnMediaAddSymbol_Click(sender As Object, e As RoutedEventArgs) Handles btnMediaAddSymbol.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnSymbolInsertButtonClicked(sender, e)
    End Sub


    Private Sub btnMediaAddFile_Click(sender As Object, e As RoutedEventArgs)
        ' Opens the dialog for choosing files to attach.
        Me.openAttachmentDialog()
    End Sub

    Private Sub btnDruecken_Click(sender As Object, e As RoutedEventArgs) Handles btnDruecken.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnPrintButtonClicked(sender, e)
    End Sub

    Private Sub btnFinder_Click(sender As Object, e As RoutedEventArgs) Handles btnFinder.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnSearchButtonClicked(sender, e)
    End Sub

    Private Sub btnMediaAddLink_Click(sender As Object, e As RoutedEventArgs) Handles btnMediaAddLink.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnHyperLinkButtonClicked(sender, e)
    End Sub

    Private Sub btnHighlight_Click(sender As Object, e As RoutedEventArgs) Handles btnHighlight.Click
        Dim colorDialog = New MyColorDialog()
        colorDialog.ShowDialog()
        ' The highlight colour is applied only when the dialog ends with DialogResult True;
        ' cancelling changes nothing.
        If colorDialog.DialogResult = True Then
            wpfHtmlEditor1.Formatting.ChangeHighlightColor(colorDialog.SelectedColor)
        End If
    End Sub

    Private Sub btnPasteFromWord_Click(sender As Object, e As RoutedEventArgs) Handles btnPasteFromWord.Click
        wpfHtmlEditor1.ToolbarItemOverrider.OnPasteFromMsWordButtonClicked(sender, e)
    End Sub

    Private Sub btnLeadingColor1_Click(sender As Object, e As RoutedEventArgs)
        ' Each fixed colour button turns a colour name into a Color through ColorConverter and
        ' applies it with ChangeForeColor.
        wpfHtmlEditor1.Formatting.ChangeForeColor(CType(ColorConverter.ConvertFromString("Yellow"), Windows.Media.Color))
    End Sub

    Private Sub btnLeadingColor2_Click(sender As Object, e As RoutedEventArgs)
        wpfHtmlEditor1.Formatting.ChangeForeColor(CType(ColorConverter.ConvertFromString("Blue"), Windows.Media.Color))
    End Sub

    Private Sub btnLeadingColor3_Click(sender As Object, e As RoutedEventArgs)
        wpfHtmlEditor1.Formatting.ChangeForeColor(CType(ColorConverter.ConvertFromString("Green"), Windows.Media.Color))
    End Sub

    Private Sub btnLeadingColor4_Click(sender As Object, e As RoutedEventArgs)
        wpfHtmlEditor1.Formatting.ChangeForeColor(CType(ColorConverter.ConvertFromString("OrangeRed"), Windows.Media.Color))
    End Sub

    Private Sub btnLeadingColor5_Click(sender As Object, e As RoutedEventArgs)
        wpfHtmlEditor1.Formatting.ChangeForeColor(CType(ColorConverter.ConvertFromString("Black"), Windows.Media.Color))
    End Sub


#End Region

    Private Sub cbxFontSize_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles CbxFontSize.SelectionChanged
        ' The first SelectionChanged only sets fontSizeSelectionSeen and is otherwise ignored.
        ' Later changes are raised again on SizeCombo, and any exception from that is swallowed.
        If fontSizeSelectionSeen = False Then
            fontSizeSelectionSeen = True
        Else
            Try
                If Not SizeCombo Is Nothing Then
                    SizeCombo.RaiseEvent(e)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub cbxFontName_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles CbxFontName.SelectionChanged
        ' Same pattern as the size combo: the first selection is ignored, and later ones are
        ' raised again on FontCombo.
        If fontNameSelectionSeen = False Then
            fontNameSelectionSeen = True
        Else
            Try
                If Not FontCombo Is Nothing Then
                    FontCombo.RaiseEvent(e)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub MainWindow_ContentRendered(sender As Object, e As EventArgs) Handles Me.ContentRendered
        ' A worker thread does the 500 ms wait so the UI thread is not blocked. WPF objects may
        ' only be touched on their own thread, so each editor and window call is sent back through
        ' Dispatcher.Invoke.
        Dim t As System.Threading.Thread = New System.Threading.Thread(
            Sub()
                Me.Dispatcher.Invoke(Sub() wpfHtmlEditor1.Caret.SetCaretByIndex(4))
                ' The caret is placed first. After this pause the editor gets focus and
                ' FensterWiederherstellen runs.
                System.Threading.Thread.Sleep(500)
                Me.Dispatcher.Invoke(Sub()
                                         wpfHtmlEditor1.Focus()
                                         Me.winHelp.FensterWiederherstellen(False, False)
                                     End Sub)
            End Sub)
        t.Start()
    End Sub


    Private Sub tbxSubject_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles tbxSubject.PreviewKeyDown
        ' Tab in the subject moves focus into the editor. Marking the key handled stops the
        ' default tab navigation from moving focus somewhere else.
        If e.Key = Windows.Input.Key.Tab Then
            wpfHtmlEditor1.Focus()
            e.Handled = True
        End If
    End Sub
    Private Sub tbxSubject_LostFocus(sender As Object, e As RoutedEventArgs) Handles tbxSubject.LostFocus
        ' Saves the caret position in the subject into gAutotextCursorPos when the box loses
        ' focus.
        gAutotextCursorPos = tbxSubject.SelectionStart
    End Sub
    Private Sub wpfHtmlEditor1_HtmlChanged(sender As Object, e As EventArgs) Handles wpfHtmlEditor1.HtmlChanged
        Try
            ' Each HTML change passes the body to Autotext; a non-empty return means the body gets
            ' rebuilt.
            Dim html1 = wpfHtmlEditor1.Content.GetBodyHtml(True)

            Dim Restliche1 As String = ""
            Dim Rest2 As String = ""


            Dim auto As String = Autotext(html1, Restliche1, Rest2)
            If auto <> "" Then
                ' The position of the first "##" in the plain text is read before ClearContent
                ' removes it, and it is -1 when there is none.
                Dim c As Integer = wpfHtmlEditor1.Content.GetBodyText().IndexOf("##")
                wpfHtmlEditor1.Content.ClearContent()
                ' The body is replaced with the shared RückgabeWert. The caret goes to the old
                ' "##" position plus AutotextLaenge, so "##" at 10 with a length of 5 puts the
                ' caret at 15.
                wpfHtmlEditor1.Content.InsertHtml(RückgabeWert, False)
                wpfHtmlEditor1.Caret.SetCaretByIndex(AutotextLaenge + c)
                ' Inline spell check is forced again on the rebuilt body. Any exception in this
                ' handler is swallowed.
                wpfHtmlEditor1.ForceInlineSpellCheck()
            End If

        Catch
        End Try

    End Sub

End Class
