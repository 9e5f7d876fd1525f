' Wraps a RichTextBox named txtCore in a user control that marks misspelled words with a wavy
' underline and offers corrections. Words are found by one regex over each text run and judged by
' SpellCheck.Spell. UnderlineErrors rebuilds the whole document as plain text and decorates every
' failing word, while typing only rechecks the words on either side of a space. Three flags
' coordinate this work: hasTextChanged gates a rebuild, initiateUnderlining decides whether a
' multi-character change may start one, and suppressTextChanged makes the TextChanged handler skip
' the change caused by the rebuild itself. The context menu, double-click and FindNextError set
' AktuellerFehler, which Suggestions and the ignore, dictionary and overwrite actions then use.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Media

Public Class SpellingTextbox
    Inherits UserControl
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Set by UnderlineErrors just before it appends the rebuilt text, so the TextChanged handler
    ''' consumes it once instead of starting another rebuild for that multi-character change.
    ''' </summary>
    Private suppressTextChanged As Boolean = False
    ''' <summary>
    ''' Marks that the text differs from the last rebuild; UnderlineErrors returns at once while it
    ''' is False and clears it when done. The TextChanged handler sets it whenever the text is
    ''' non-empty after a change, and the dictionary actions and setLanguage set it to force a
    ''' recheck.
    ''' </summary>
    Private hasTextChanged As Boolean = False


    Public Delegate Sub TextChangedDelegate(sender As Object, e As TextChangedEventArgs)

    ''' <summary>
    ''' Holds the handlers registered through the public TextChanged event; txtCore_TextChanged
    ''' raises it after its own processing, passing this control as sender.
    ''' </summary>
    Protected Event _textChanged As TextChangedDelegate

    Public Shadows Custom Event TextChanged As TextChangedDelegate
        AddHandler(ByVal value As TextChangedDelegate)
            AddHandler _textChanged, value
        End AddHandler
        RemoveHandler(ByVal value As TextChangedDelegate)
            RemoveHandler _textChanged, value
        End RemoveHandler
        RaiseEvent(sender As Object, e As TextChangedEventArgs)
        End RaiseEvent
    End Event


    ''' <summary>
    ''' Decides whether a multi-character text change starts a full rebuild. PreviewKeyDown sets it
    ''' True only for Enter or Ctrl+V and False for every other key, and the menu's paste item sets
    ''' it True as well.
    ''' </summary>
    Private initiateUnderlining As Boolean = True

#Region "Properties"

    Private _aktuellerFehler As String

    ''' <summary>
    ''' Word that the spell actions work on; it is set from the context menu, double-click or
    ''' FindNextError and is announced as a change for bindings.
    ''' </summary>
    Public Property AktuellerFehler As String
        Get
            Return Me._aktuellerFehler
        End Get
        Set(ByVal value As String)
            Me._aktuellerFehler = value
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("AktuellerFehler"))
        End Set
    End Property

    ''' <summary>
    ''' Empty list while there is no current error, otherwise whatever SpellCheck proposes for it.
    ''' </summary>
    Public ReadOnly Property Suggestions As List(Of String)
        Get

            If Not String.IsNullOrEmpty(AktuellerFehler) Then
                Return SpellCheck.Suggestions(AktuellerFehler)
            Else
                Return New List(Of String)
            End If

        End Get
    End Property

    Public ReadOnly Property CaretIndex As Integer
        Get
            ' Counts characters of the text before the caret, not TextPointer symbols, so
            ' paragraph breaks count as their line-break characters.
            Return getCaretIndex()

        End Get

    End Property

    Private _WordCount As Integer
    ''' <summary>
    ''' Set by UnderlineErrors to the number of regex word matches; the setter raises no change
    ''' notification.
    ''' </summary>
    Public Property WordCount As Integer
        Get
            Return Me._WordCount
        End Get
        Set(ByVal value As Integer)
            Me._WordCount = value

        End Set
    End Property

    ''' <summary>
    ''' True when the selected text ends with a space; any exception while reading the selection
    ''' yields False.
    ''' </summary>
    Public ReadOnly Property HasSelectionSpaceSuffix As Boolean
        Get
            Try
                If txtCore.Document IsNot Nothing Then
                    If txtCore.Selection IsNot Nothing Then
                        If txtCore.Selection.Text.EndsWith(" ") Then
                            Return True
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try
            Return False
        End Get
    End Property

#End Region

    Public Sub New()
        InitializeComponent()

        ' Bindings without their own source resolve against this control's properties, such as
        ' AktuellerFehler and Suggestions.
        Me.DataContext = Me
    End Sub

#Region "Eigentlicher Text"
    Public Property Text As String
        Get

            ' Reading returns the whole document as plain text, including the line break WPF
            ' reports after the last paragraph.
            Dim textRange As New TextRange(txtCore.Document.ContentStart, txtCore.Document.ContentEnd)
            Return textRange.Text
        End Get
        Set(ByVal value As String)
            ' Replacing the text drops all formatting; the recheck afterwards only runs if
            ' hasTextChanged is set.
            txtCore.Document.Blocks.Clear()
            txtCore.AppendText(value)
            UnderlineErrors()
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Text"))

        End Set
    End Property

#End Region


#Region "Underlining"


    ''' <summary>
    ''' Rebuilds the document from its plain text and underlines every word that fails
    ''' SpellCheck.Spell, updating WordCount on the way. Because the old formatting is discarded,
    ''' stale underlines disappear; the caret is then put back at its former symbol offset.
    ''' </summary>
    Private Sub UnderlineErrors()
        If Not hasTextChanged Then Return

        ' Saved as a symbol offset so the caret can be placed again in the rebuilt document.
        Dim offset As Integer = txtCore.Document.ContentStart.GetOffsetToPosition(txtCore.CaretPosition)


        Dim initialText = New TextRange(txtCore.Document.ContentStart, txtCore.Document.ContentEnd).Text

        If String.IsNullOrEmpty(initialText) Then Return
        ' Strips the line break TextRange reports after the last paragraph, so appending the text
        ' again does not add an empty paragraph on every rebuild.
        If initialText.EndsWith(vbCrLf) Then initialText = initialText.Substring(0, initialText.Length - vbCrLf.Length)

        Dim correction As Integer = 0

        If selectionHasDecoration() Then
            Dim temp = New TextRange(txtCore.Selection.Start, txtCore.Selection.End)
            temp.ApplyPropertyValue(Inline.TextDecorationsProperty, Nothing)
        End If

        txtCore.Document.Blocks.Clear()
        ' Consumed by the multi-character branch of the TextChanged handler, so appending the
        ' rebuilt text does not start another rebuild.
        suppressTextChanged = True
        txtCore.AppendText(initialText)

        ' Ranges are taken after the append, so they point into the new, unformatted document.
        Dim ranges As List(Of TextRange) = GetAllWordRanges(txtCore.Document)

        WordCount = ranges.Count
        For Each item In ranges
            If Not SpellCheck.Spell(item.Text) Then
                Dim decorations As TextDecorationCollection = item.GetPropertyValue(Inline.TextDecorationsProperty)

                ' Copies the existing decorations and adds a wavy pen from the WavyBrush resource,
                ' three units thick.
                Dim decoratert As New TextDecorationCollection(decorations)
                decoratert.Add(New TextDecoration With {.Pen = New Pen(FindResource("WavyBrush"), 3)})
                item.ApplyPropertyValue(Inline.TextDecorationsProperty, decoratert)
            End If
        Next

        Try
            ' If the saved offset no longer maps to a usable position, the caret goes to the
            ' document end instead.
            txtCore.CaretPosition = txtCore.Document.ContentStart.GetPositionAtOffset(offset + correction)
        Catch ex As Exception
            txtCore.CaretPosition = txtCore.Document.ContentEnd
        End Try

        hasTextChanged = False

    End Sub

    ''' <summary>
    ''' Public entry for a recheck; it only rebuilds when hasTextChanged is set, as setLanguage and
    ''' the dictionary actions arrange.
    ''' </summary>
    Public Sub UnderLine()
        initiateUnderlining = True

        UnderlineErrors()
    End Sub


    Private Function getCaretIndex() As Integer
        Dim Start As TextPointer = txtCore.Document.ContentStart
        Dim Caret As TextPointer = txtCore.CaretPosition
        Dim Zeile = New TextRange(Start, Caret)

        Return Zeile.Text.Length
    End Function

    Private Sub TestSetCursor()
        Dim offset As Integer = txtCore.Document.ContentStart.GetOffsetToPosition(txtCore.CaretPosition)

        Dim initialText = New TextRange(txtCore.Document.ContentStart, txtCore.Document.ContentEnd).Text
        txtCore.Document.Blocks.Clear()
        txtCore.AppendText(initialText)
        txtCore.CaretPosition = txtCore.Document.ContentStart.GetPositionAtOffset(offset)
    End Sub

    ''' <summary>
    ''' Walks the document from StartPointer, or ContentStart, visiting each position where a text
    ''' run begins and matching the word regex against that run. Match indexes are turned into
    ''' TextPointers within the run, so a word split across two runs, for example partly underlined,
    ''' yields two ranges. The regex takes a letter or underscore, then word characters, or one or
    ''' two hyphens or apostrophes only when another word character follows, plus an optional
    ''' trailing hyphen: "don't" is one word, "Mutter-" keeps its hyphen, and in "3D" only "D"
    ''' matches.
    ''' </summary>
    Public Shared Function GetAllWordRanges(document As FlowDocument, Optional StartPointer As TextPointer = Nothing) As IEnumerable(Of TextRange)
        Dim lst As New List(Of TextRange)()
        Dim ItemPointer As TextPointer
        If StartPointer Is Nothing Then
            ItemPointer = document.ContentStart
        Else
            ItemPointer = StartPointer
        End If
        While ItemPointer IsNot Nothing

            If ItemPointer.GetPointerContext(LogicalDirection.Forward) = TextPointerContext.Text Then
                Dim Woerter As MatchCollection = Regex.Matches(ItemPointer.GetTextInRun(LogicalDirection.Forward), "[^\W\d](\w|[-']{1,2}(?=\w))*(-)?")
                For Each item As Match In Woerter
                    Dim Start = item.Index
                    Dim Length = item.Length

                    Dim a As TextPointer = ItemPointer.GetPositionAtOffset(Start)
                    Dim b As TextPointer = a.GetPositionAtOffset(Length)
                    Dim tr = New TextRange(a, b)
                    lst.Add(tr)
                Next item
            End If
            ItemPointer = ItemPointer.GetNextContextPosition(LogicalDirection.Forward)
        End While

        Return lst
    End Function


    ''' <summary>
    ''' Same walk and regex as GetAllWordRanges, keeping only matches that SpellCheck.Spell rejects;
    ''' the three copies of the pattern in this class must stay identical for word boundaries to
    ''' agree.
    ''' </summary>
    Public Shared Function GetAllErrorRanges(document As FlowDocument, Optional StartPointer As TextPointer = Nothing) As IEnumerable(Of TextRange)
        Dim lst As New List(Of TextRange)()
        Dim ItemPointer As TextPointer
        If StartPointer Is Nothing Then
            ItemPointer = document.ContentStart
        Else
            ItemPointer = StartPointer
        End If
        While ItemPointer IsNot Nothing

            If ItemPointer.GetPointerContext(LogicalDirection.Forward) = TextPointerContext.Text Then
                Dim Woerter As MatchCollection = Regex.Matches(ItemPointer.GetTextInRun(LogicalDirection.Forward), "[^\W\d](\w|[-']{1,2}(?=\w))*(-)?")
                For Each item As Match In Woerter

                    If Not SpellCheck.Spell(item.Value) Then

                        Dim Start = item.Index
                        Dim Length = item.Length

                        Dim a As TextPointer = ItemPointer.GetPositionAtOffset(Start)
                        Dim b As TextPointer = a.GetPositionAtOffset(Length)
                        Dim tr = New TextRange(a, b)
                        lst.Add(tr)
                    End If

                Next item
            End If
            ItemPointer = ItemPointer.GetNextContextPosition(LogicalDirection.Forward)
        End While

        Return lst
    End Function

    ''' <summary>
    ''' Builds the menu and opens it at once rather than assigning it to txtCore. Suggestion items
    ''' come first in bold, followed by a separator only if there are any, then the ignore and
    ''' dictionary entries, a separator, and finally copy, cut and paste.
    ''' </summary>
    Private Sub Create_SpellingContextMenu(ByVal suggestions As List(Of String))
        Dim contextMenu As New ContextMenu()

        For Each suggestion As String In suggestions
            Dim menuItem As New MenuItem() With {
                .Header = suggestion,
                .FontWeight = FontWeights.Bold
            }
            AddHandler menuItem.Click, Sub()
                                           ' Replaces the selection, which ContextMenuOpening set
                                           ' to the word because suggestions exist, and clears the
                                           ' underline on the new text.
                                           txtCore.Selection.Text = CStr(menuItem.Header)
                                           Dim replaced As New TextRange(txtCore.Selection.Start, txtCore.Selection.End)
                                           replaced.ApplyPropertyValue(Inline.TextDecorationsProperty, Nothing)
                                       End Sub
            contextMenu.Items.Add(menuItem)
        Next

        If suggestions.Count > 0 Then
            contextMenu.Items.Add(New Separator())
        End If

        Dim menuItemCopy As New MenuItem() With {
            .Header = "Kopieren"
        }
        AddHandler menuItemCopy.Click, Sub() txtCore.Copy()

        Dim menuItemAusschneiden As New MenuItem() With {
            .Header = "Ausschneiden"
        }
        AddHandler menuItemAusschneiden.Click, Sub() txtCore.Cut()

        Dim menuItemEinfügen As New MenuItem() With {
            .Header = "Einfügen"
        }
        AddHandler menuItemEinfügen.Click, Sub()

                                               txtCore.Paste()

                                               ' Lets the multi-character change from the paste
                                               ' start a full rebuild.
                                               initiateUnderlining = True
                                           End Sub


        Dim menuItemIgnorieren As New MenuItem() With {
            .Header = "Ignorieren"
        }
        AddHandler menuItemIgnorieren.Click, Sub()
                                                 ' Both actions hand the current error to SpellCheck
                                                 ' and force a rebuild by setting both flags, so the
                                                 ' whole text is checked again.
                                                 SpellCheck.Add(AktuellerFehler)
                                                 hasTextChanged = True
                                                 initiateUnderlining = True
                                                 UnderlineErrors()

                                             End Sub


        Dim menuItemInWörterbuchEintragen As New MenuItem() With {
            .Header = "Ins Wörterbuch eintragen"
        }
        AddHandler menuItemInWörterbuchEintragen.Click, Sub()
                                                            SpellCheck.AddToDictionary(AktuellerFehler)
                                                            hasTextChanged = True
                                                            initiateUnderlining = True
                                                            UnderlineErrors()


                                                        End Sub

        contextMenu.Items.Add(menuItemIgnorieren)
        contextMenu.Items.Add(menuItemInWörterbuchEintragen)

        contextMenu.Items.Add(New Separator())

        contextMenu.Items.Add(menuItemCopy)
        contextMenu.Items.Add(menuItemAusschneiden)
        contextMenu.Items.Add(menuItemEinfügen)
        contextMenu.IsOpen = True
    End Sub

#End Region


    ''' <summary>
    ''' Multi-character changes, such as pastes, deletion of a selection or the rebuild's own
    ''' append, either consume suppressTextChanged or rebuild when initiateUnderlining allows;
    ''' single-character edits only clear the underline around the caret.
    ''' </summary>
    Private Sub txtCore_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtCore.TextChanged
        If e.Changes.Count = 0 Then Return

        If e.Changes.Last.AddedLength > 1 Or e.Changes.Last.RemovedLength > 1 Then
            ' Mehrere Buchstaben

            If suppressTextChanged Then
                suppressTextChanged = False
            Else
                If initiateUnderlining Then UnderlineErrors()
            End If
        Else
            ' This offset is always 0, so the range runs from AddedLength minus RemovedLength
            ' symbols before the caret to as many after it: typing one letter clears one symbol on
            ' each side.
            Dim offset As Integer = txtCore.CaretPosition.GetOffsetToPosition(txtCore.CaretPosition)
            Dim tr As TextRange = New TextRange(txtCore.CaretPosition.GetPositionAtOffset(offset - e.Changes.Last.AddedLength + e.Changes.Last.RemovedLength), txtCore.CaretPosition.GetPositionAtOffset(offset + e.Changes.Last.AddedLength - e.Changes.Last.RemovedLength))

            tr.ApplyPropertyValue(Inline.TextDecorationsProperty, Nothing)
        End If

        ' Subscribers see the event only after the underline handling; hasTextChanged is then set
        ' unless the document text is empty.
        RaiseEvent _textChanged(Me, e)
        If Not String.IsNullOrEmpty(Text) Then
            hasTextChanged = True
        End If
    End Sub

    Private Sub txtCore_ContextMenuOpening(sender As Object, e As ContextMenuEventArgs) Handles txtCore.ContextMenuOpening
        ' Finds the space-delimited word around the caret within the current run only. Example:
        ' run "Hallo Welt" with the caret after "We": the backward text becomes " Hallo We" and
        ' the part after its last space is "We"; the forward text "lt " is cut at its first space
        ' to "lt", so wort is "Welt". The added spaces guarantee LastIndexOf and IndexOf find one,
        ' and punctuation beside the word stays part of it.
        Dim tpStart As TextPointer = txtCore.CaretPosition
        Dim tpEnd As TextPointer = txtCore.CaretPosition

        Dim anfang As String = " " + tpStart.GetTextInRun(LogicalDirection.Backward)
        anfang = anfang.Substring(anfang.LastIndexOf(" ") + 1)
        Dim ende As String = tpStart.GetTextInRun(LogicalDirection.Forward) + " "
        ende = ende.Substring(0, ende.IndexOf(" "))
        Dim wort As String = anfang + ende

        ' GetOffsetToPosition of a pointer to itself is 0, so the start moves back anfang.Length
        ' symbols and the end lies wort.Length after it: 2 and 4 in the example.
        tpStart = tpStart.GetPositionAtOffset(tpStart.GetOffsetToPosition(tpStart) - anfang.Length)
        tpEnd = tpStart.GetPositionAtOffset(tpStart.GetOffsetToPosition(tpStart) + wort.Length)

        Dim vorschläge As List(Of String) = SpellCheck.Suggestions(wort)
        ' The selection and AktuellerFehler change only when suggestions exist or the word fails
        ' the check, but the menu opens in every case.
        If vorschläge.Count > 0 OrElse Not SpellCheck.Spell(wort) Then
            txtCore.Selection.Select(tpStart, tpEnd)
            AktuellerFehler = wort
        End If

        Create_SpellingContextMenu(vorschläge)
    End Sub

    ''' <summary>
    ''' Uses the same space-based word search as ContextMenuOpening, starting from
    ''' txtCore.CaretPosition; with lastWord the start point is first moved three symbols back.
    ''' </summary>
    Private Function GetWordAtCaretPosition(ByVal caretPositon As TextPointer, Optional lastWord As Boolean = False) As TextRange
        Dim tpStart As TextPointer = txtCore.CaretPosition

        If lastWord Then
            tpStart = tpStart.GetPositionAtOffset(-3)
        End If

        Dim tpEnd As TextPointer = txtCore.CaretPosition


        Dim anfang As String = " " + tpStart.GetTextInRun(LogicalDirection.Backward)
        anfang = anfang.Substring(anfang.LastIndexOf(" ") + 1)
        Dim ende As String = tpStart.GetTextInRun(LogicalDirection.Forward) + " "
        ende = ende.Substring(0, ende.IndexOf(" "))
        Dim wort As String = anfang + ende

        tpStart = tpStart.GetPositionAtOffset(tpStart.GetOffsetToPosition(tpStart) - anfang.Length)
        tpEnd = tpStart.GetPositionAtOffset(tpStart.GetOffsetToPosition(tpStart) + wort.Length)

        Return New TextRange(tpStart, tpEnd)
    End Function

    ''' <summary>
    ''' Treats a missing value or an empty collection as undecorated; any other value, including the
    ''' unset value WPF returns for mixed formatting, counts as decorated.
    ''' </summary>
    Private Function selectionHasDecoration() As Boolean
        Dim selection As TextSelection = txtCore.Selection
        Dim tr = New TextRange(selection.Start, selection.End)

        Dim temp = tr.GetPropertyValue(Inline.TextDecorationsProperty)
        If temp Is Nothing Then
            Return False

        ElseIf temp.GetType() Is GetType(TextDecorationCollection) AndAlso temp.Count = 0 Then
            Return False

        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Only "de" and "en" are passed on; any other code keeps the current language, but the text is
    ''' still rechecked.
    ''' </summary>
    Public Sub setLanguage(shortcut As String)
        Select Case shortcut
            Case "de"
                SpellCheck.setLanguage("de")
            Case "en"
                SpellCheck.setLanguage("en")
        End Select

        hasTextChanged = True
        Me.UnderLine()
    End Sub

    ''' <summary>
    ''' Sets both logical and keyboard focus on the inner box.
    ''' </summary>
    Public Sub FocusRichTextbox()
        txtCore.Focus()
        Keyboard.Focus(txtCore)
    End Sub

    ''' <summary>
    ''' Counts the context positions after anfang up to and including ende.
    ''' </summary>
    Private Function getRunsCountBetween(anfang As TextPointer, ende As TextPointer) As Integer
        Dim count As Integer = 0

        While anfang IsNot Nothing

            anfang = anfang.GetNextContextPosition(LogicalDirection.Forward)

            If anfang.CompareTo(ende) > 0 Then
                anfang = Nothing
            Else
                count += 1
            End If
        End While

        Return count
    End Function


    ''' <summary>
    ''' Replaces the selected text and asks for a recheck, which UnderlineErrors skips unless
    ''' hasTextChanged is set.
    ''' </summary>
    Public Sub overwriteSelection(word As String)
        txtCore.Selection.Text = word
        Me.UnderLine()

    End Sub

    ''' <summary>
    ''' Replaces each erroneous range whose text equals AktuellerFehler exactly; ranges collected
    ''' before the edits keep tracking their places because TextPointers move with document changes.
    ''' </summary>
    Public Sub OverwriteAll(word As String)


        For Each item In GetAllErrorRanges(txtCore.Document, txtCore.Document.ContentStart)
            If item.Text = AktuellerFehler Then
                item.Text = word
            End If
        Next

        Me.UnderLine()

    End Sub


    Public Sub FindNextError()
        ' If the word at the caret is the current error, the search starts after it so the next
        ' occurrence is found; otherwise it starts at the word, which may itself be returned. The
        ' first hit is selected and becomes AktuellerFehler; with none, nothing changes.
        Dim tr As TextRange = GetWordAtCaretPosition(txtCore.CaretPosition)

        ' The regex drops punctuation that the space-based word search keeps, so "Welt," compares
        ' as "Welt".
        Dim ranges As Object = If(Regex.Match(tr.Text, "[^\W\d](\w|[-']{1,2}(?=\w))*(-)?").Value.Equals(AktuellerFehler),
                        GetAllErrorRanges(txtCore.Document, tr.[End]),
                        GetAllErrorRanges(txtCore.Document, tr.Start))

        If ranges.Count > 0 Then

            Dim t As TextRange = ranges(0)
            txtCore.Selection.Select(t.Start, t.[End])

            AktuellerFehler = t.Text
        End If
    End Sub

    ''' <summary>
    ''' Both only mark the text as changed; UnderLine must be called afterwards for the underlines
    ''' to update.
    ''' </summary>
    Public Sub Add(word As String)
        hasTextChanged = True
        SpellCheck.Add(word)
    End Sub

    Public Sub AddToDictionary(word As String)
        hasTextChanged = True
        SpellCheck.AddToDictionary(word)
    End Sub


    Public Sub MoveCaretToStart()

        txtCore.CaretPosition = txtCore.Document.ContentStart

    End Sub


    ''' <summary>
    ''' Runs before the key reaches the box, so on Space the caret still sits right after the word
    ''' just typed; that word and the one after the caret are rechecked individually.
    ''' </summary>
    Private Sub txtCore_PreviewKeyDown(sender As Object, e As KeyEventArgs) Handles txtCore.PreviewKeyDown
        Select Case e.Key
            Case Key.Enter
                initiateUnderlining = True
            Case Else
                initiateUnderlining = False
        End Select

        ' Ctrl+V is recognised only with the left Ctrl key held.
        If e.Key = Key.V And Keyboard.IsKeyDown(Key.LeftCtrl) Then initiateUnderlining = True

        If e.Key = Key.Space Then
            MarkRangeForError(getWordBeforeSpace)
            MarkRangeForError(getWordAfterSpace)
        End If

        If e.Key = Key.F1 Then
            MsgBox(SpellCheck.Spell("go"))
            MsgBox(SpellCheck.Spell("Go"))
        End If
    End Sub

    Private Sub txtCore_MouseLeftButtonDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles txtCore.MouseDoubleClick
        ' Makes the word near the caret the current error when it fails the check and clears the
        ' current error otherwise, so Suggestions follows it.
        Dim tr As TextRange = GetWordAtCaretPosition(txtCore.CaretPosition, True)
        If Not SpellCheck.Spell(tr.Text) Then

            AktuellerFehler = tr.Text
        Else
            AktuellerFehler = String.Empty
        End If


        tr.Select(tr.Start, tr.End)
    End Sub
    Private Sub txtCore_KeyUp(sender As Object, e As KeyEventArgs) Handles txtCore.KeyUp
        Dim a As Integer
        Select Case e.Key
            Case Else
                a = 1
        End Select

    End Sub

    ''' <summary>
    ''' Clears the range's decorations before adding the wavy pen, so repeated checks do not stack
    ''' underlines; whitespace-only ranges are ignored and any exception is shown in a message box.
    ''' </summary>
    Private Sub MarkRangeForError(ByVal tr As TextRange)
        Try
            If String.IsNullOrEmpty(tr.Text.Trim()) Then Exit Sub
            If SpellCheck.Spell(tr.Text) Then
                tr.ApplyPropertyValue(Inline.TextDecorationsProperty, Nothing)

            Else
                tr.ApplyPropertyValue(Inline.TextDecorationsProperty, Nothing)
                ' After the clear the value can be Nothing, hence the empty-collection fallback
                ' below.
                Dim decorations As TextDecorationCollection = DirectCast(tr.GetPropertyValue(Inline.TextDecorationsProperty), TextDecorationCollection)

                Dim decoratert As New TextDecorationCollection(If(decorations, New TextDecorationCollection()))
                decoratert.Add(New TextDecoration With {.Pen = New Pen(FindResource("WavyBrush"), 3)})
                tr.ApplyPropertyValue(Inline.TextDecorationsProperty, decoratert)
            End If


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the text from the document start to the caret, with line breaks turned into spaces,
    ''' and moves back past everything after the last space. Example: "Ein Haus" has length 8 and
    ''' its last space at 3, so the start moves 4 back and the range covers "Haus"; with no space,
    ''' LastIndexOf gives -1 and the range reaches back the whole length.
    ''' </summary>
    Private Function getWordBeforeSpace() As TextRange
        Dim tpStart As TextPointer = txtCore.Document.ContentStart
        Dim tpEnd As TextPointer = txtCore.CaretPosition

        Dim zeile = New TextRange(tpStart, tpEnd).Text
        Dim zeileTemp = zeile.Replace(vbCrLf, " ")
        Dim zeilenVersatz As Integer = zeile.Split(vbCr).Length() - 1

        Dim positionOfLastSpace = zeileTemp.LastIndexOf(" ")

        tpStart = tpEnd.GetPositionAtOffset(-(zeileTemp.Length - positionOfLastSpace - 1))

        Return New TextRange(tpStart, tpEnd)

    End Function

    ''' <summary>
    ''' Mirrors getWordBeforeSpace forward: the range ends at the first space after the caret, or at
    ''' the document end when none follows; on "Welt ist" it covers "Welt".
    ''' </summary>
    Private Function getWordAfterSpace() As TextRange
        Dim tpStart As TextPointer = txtCore.CaretPosition
        Dim tpEnd As TextPointer = txtCore.Document.ContentEnd

        Dim zeile = New TextRange(tpStart, tpEnd)
        Dim zeileTemp = zeile.Text.Replace(vbCrLf, " ")

        Try
            Dim positionOfFirstSpace = zeileTemp.IndexOf(" ")

            If positionOfFirstSpace = -1 Then
                zeile = New TextRange(tpStart, tpEnd)
            Else
                tpEnd = tpStart.GetPositionAtOffset(positionOfFirstSpace)
                zeile = New TextRange(tpStart, tpEnd)
            End If

        Catch ex As Exception

        End Try
        Return zeile


    End Function

End Class
