' Applies formatting and inserts content into an MSHTML document reached through a shared
' Selection object, whose _Doc, Range, Type and SelectedControl fields the methods read. Most
' edits follow one pattern: wrap the range's htmlText in a new element, then write that element's
' outerHTML back with pasteHTML, or append it to body.innerHTML when there is no range.
' CreateSelection marks the current range with a span whose id is "selection". FontFamily,
' FontSize and Color then rewrite that span's contents and reselect it through SelectSelection,
' and ClearSelection unwraps it again, so CreateSelection must run first for those calls to change
' text. Font queries walk up from the range's parent element until a computed style value appears,
' falling back to the body's computed style.
Namespace GardeBex.LantelixHTMLEditorControl
Public Class Styling
    Public lastC As mshtml.IHTMLElement = Nothing
    ''' <summary>
    ''' Editor state passed in at construction. Every method reads the document and range through
    ''' it, and ClearSelection, NewLine, NewParagraph and moveToElement also overwrite its Range.
    ''' </summary>
    Dim _Selection As Selection
    Dim _Span As mshtml.IHTMLSpanElement = Nothing

    Public Sub New(selection As Selection)
        _Selection = selection
    End Sub


    ''' <summary>
    ''' Empties the whole body, not just the selection. Preview relies on this to start from a blank
    ''' document.
    ''' </summary>
    Public Sub Clear()
        _Selection._Doc.body.innerHTML = ""
    End Sub

    ''' <summary>
    ''' Leaves an empty body with centred alignment. The alignment is on the body's own style, so
    ''' content added later inherits it.
    ''' </summary>
    Public Sub Preview()
        Clear()
        _Selection._Doc.body.style.textAlign = "center"
    End Sub

    ''' <summary>
    ''' Wraps the current range in a highlighted span with id "selection", so later calls can find
    ''' the same text by id after the range is gone. Returns whether the paste changed the body's
    ''' HTML. For example, if innerHTML is identical before and after pasteHTML, the result is
    ''' False.
    ''' </summary>
    Public Function CreateSelection() As Boolean
        ' Snapshot taken before the paste, compared with the markup afterwards to detect a change.
        Dim bodyContent As String = _Selection._Doc.body.innerHTML

        Dim CreateSelectionResult As Boolean
        Dim el = _Selection._Doc.createElement("span")
        ' FontFamily, FontSize, Color, SelectSelection and ClearSelection all look the marker up
        ' by this id.
        el.id = "selection"
        el.style.background = "#3399FF"
        el.style.color = "#FFFFFF"
        ' A StringBuilder over the range's HTML lets the edge spaces be swapped in place.
        Dim selectedText As New Text.StringBuilder(_Selection.Range.htmlText)
        ' HTML collapses or drops edge spaces, so one space at each end becomes &nbsp; to keep the
        ' visible spacing.
        If selectedText.ToString.StartsWith(" ") Then
            ' Remove then Insert on the same builder turns " abc" into "&nbsp;abc".
            selectedText.Remove(0, 1).Insert(0, "&nbsp;")
        End If
        If selectedText.ToString.EndsWith(" ") Then
            ' Turns "abc " into "abc&nbsp;". A lone " " is handled by the first step only, because
            ' after it the text ends in ";".
            selectedText.Remove(selectedText.Length - 1, 1).Append("&nbsp;")
        End If
        el.innerHTML = selectedText.ToString
        _Selection.Range.pasteHTML(el.outerHTML)

        Dim afterBodyContent As String = _Selection._Doc.body.innerHTML
        ' A nonzero comparison result means the paste altered the markup, so True is returned.
        If String.Compare(bodyContent, afterBodyContent) <> 0 Then
            CreateSelectionResult = True
        Else
            CreateSelectionResult = False
        End If
        Return CreateSelectionResult
    End Function

    ''' <summary>
    ''' Undoes CreateSelection. It selects the marker span's text, stores that range as the shared
    ''' Range, then replaces the span with its own inner HTML, so the highlight and id disappear
    ''' while the content stays. Returns False and changes nothing when no marker exists.
    ''' </summary>
    Public Function ClearSelection() As Boolean
        Dim el = _Selection._Doc.getElementById("selection")
        Dim selectionFound As Boolean = el IsNot Nothing
        If selectionFound Then
            Dim rng = _Selection._Doc.body.createTextRange()
            rng.moveToElementText(el)
            rng.select()
            ' Stored before the unwrap, so the shared Range refers to the marked text rather than
            ' to whatever was selected earlier.
            _Selection.Range = rng
            ' Assigning innerHTML to outerHTML drops only the wrapper tag.
            el.outerHTML = el.innerHTML
        End If
        Return selectionFound
    End Function

    ''' <summary>
    ''' Puts the visible selection back on the marker span's text. Unlike ClearSelection, it leaves
    ''' the shared Range untouched. Does nothing when the marker is missing.
    ''' </summary>
    Public Sub SelectSelection()
        Dim el = _Selection._Doc.getElementById("selection")
        If el IsNot Nothing Then
            Dim rng = _Selection._Doc.body.createTextRange()
            rng.moveToElementText(el)
            rng.select()
        End If
    End Sub

    ''' <summary>
    ''' Builds a table off-document and then inserts its outerHTML at the range, or at the end of
    ''' the body. The table gets an optional header row from HeaderProperties.Columns, then
    ''' properties.Rows rows of properties.Columns cells. Example: Rows=2 and Columns=3 with
    ''' placeholder "x" give two rows of three cells, each reading "x".
    ''' </summary>
    Public Sub Table(properties As Classes.HTMLTableProperties, Optional placeholder As String = Nothing)
        Dim table As mshtml.IHTMLTable = _Selection._Doc.createElement("table")
        ' The header is skipped when the column list is null or empty. When present, it has one
        ' cell per named column, regardless of properties.Columns.
        If properties.HeaderProperties.Columns IsNot Nothing AndAlso properties.HeaderProperties.Columns.Count > 0 Then
            Dim headerRow As mshtml.IHTMLTableRow = CType(table.createTHead, mshtml.IHTMLElement).insertRow
            For c As Integer = 0 To properties.HeaderProperties.Columns.Count - 1
                Dim th As mshtml.IHTMLElement = headerRow.insertCell()
                th.innerText = properties.HeaderProperties.Columns(c).Name
                th.style.border = properties.HeaderProperties.Style.ToString
                th.style.fontWeight = "bold"
            Next
        End If

        If properties.TableStyle IsNot Nothing Then
            CType(table, mshtml.IHTMLElement).style.border = properties.TableStyle.ToString()
        End If

        ' Both loops start at 1, so a Rows or Columns value of 0 or less produces no body rows or
        ' cells.
        For i As Integer = 1 To properties.Rows
            table.insertRow()
            For j As Integer = 1 To properties.Columns

                ' Fetches the row just added by insertRow, taken as the last entry of table.rows.
                Dim row As mshtml.IHTMLTableRow = table.rows.item(table.rows.length - 1)
                row.insertCell()
                ' Without a placeholder, cells stay empty and DataStyle is not applied, because
                ' the border is set only inside this branch.
                If Not String.IsNullOrEmpty(placeholder) Then
                    Dim cell As mshtml.IHTMLElement = row.cells.item(row.cells.length - 1)
                    cell.innerText = placeholder
                    If properties.DataStyle IsNot Nothing Then
                        cell.style.border = properties.DataStyle.ToString()
                    End If
                End If
            Next
        Next

        ' With no range, the table is appended by rewriting body.innerHTML, which reparses the
        ' whole body.
        If _Selection.Range IsNot Nothing Then
            _Selection.Range.pasteHTML(table.outerHTML)
        Else
            _Selection._Doc.body.innerHTML += table.outerHTML
        End If
    End Sub

    ''' <summary>
    ''' Returns an untyped value holding a string. For a text selection it reads the inline
    ''' style.font of the range's parent element, so only a font set inline on that element is seen.
    ''' For a control it reads the control's inline fontFamily.
    ''' </summary>
    Public Function GetFont()
        Dim CurrentFont As String
        Select Case _Selection.Type
            Case Enums.SelectionType.Text
                Dim element As mshtml.IHTMLElement = _Selection.Range.parentElement
                If element IsNot Nothing Then
                    CurrentFont = element.style.font
                Else
                    CurrentFont = ""
                End If
            Case Enums.SelectionType.Control
                CurrentFont = _Selection.SelectedControl.style.fontFamily
            Case Else
                CurrentFont = ""
        End Select
        Return CurrentFont
    End Function

    ''' <summary>
    ''' For text, walks from the range's parent element up through its ancestors until
    ''' currentStyle.fontFamily is non-null, and returns "" if an element without a parent is
    ''' reached first. currentStyle is the computed style, so inherited families are found. For a
    ''' control, only its inline style is read.
    ''' </summary>
    Function GetFontFamily()
        Dim CurrentFontFamily As String
        Select Case _Selection.Type
            Case Enums.SelectionType.Text
                If _Selection.Range IsNot Nothing Then
                    If _Selection.Range.parentElement IsNot Nothing Then
                        Dim el As mshtml.IHTMLElement2 = _Selection.Range.parentElement
                        ' The loop ends either on a found value or by returning "" at the top of
                        ' the tree.
                        While el.currentStyle.fontFamily Is Nothing
                            If el.parentElement IsNot Nothing Then
                                el = el.parentElement
                            Else
                                Return ""
                            End If
                        End While
                        CurrentFontFamily = el.currentStyle.fontFamily
                    Else
                        CurrentFontFamily = ""
                    End If
                Else
                    CurrentFontFamily = ""
                End If
            Case Enums.SelectionType.Control
                If _Selection.SelectedControl Is Nothing Then
                    CurrentFontFamily = ""
                Else
                    CurrentFontFamily = _Selection.SelectedControl.style.fontFamily
                End If
            Case Else
                CurrentFontFamily = ""
        End Select
        Return CurrentFontFamily
    End Function

    ''' <summary>
    ''' Null or empty gives False, and only ASCII 0–9 pass. So "12" is True, while "12.5" and "-3"
    ''' are False.
    ''' </summary>
    Private Function isDigitsOnly(str As String) As Boolean
        If String.IsNullOrEmpty(str) Then Return False
        For Each c As Char In str
            If c < "0"c OrElse c > "9"c Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Uses 0.75 points per pixel, and CInt rounds half to even. For example, 16 px gives 12, 13 px
    ''' gives 9.75 and rounds to 10, and 14 px gives 10.5 and rounds to 10.
    ''' </summary>
    Public Shared Function ConvertPixeltoPoint(px As Integer) As Integer
        Return CInt(px * 0.75)
    End Function

    ''' <summary>
    ''' Uses the same ancestor walk as GetFontFamily over fontSize, then turns the value into a
    ''' point count as text. Pixel values (bare digits, or text containing "px") are converted, and
    ''' other values just lose a "pt" suffix. Examples: "16px" gives "12", "10pt" gives "10", and
    ''' "2em" stays "2em".
    ''' </summary>
    Private Function getFontSize() As String
        Dim CurrentFontSize As String

        Dim fontSize As String = ""
        Select Case _Selection.Type
            Case Enums.SelectionType.Text
                If _Selection.Range IsNot Nothing Then
                    If _Selection.Range.parentElement IsNot Nothing Then
                        Dim el As mshtml.IHTMLElement2 = _Selection.Range.parentElement
                        While el.currentStyle.fontSize Is Nothing
                            If el.parentElement IsNot Nothing Then
                                el = el.parentElement
                            Else
                                Return ""
                            End If
                        End While
                        fontSize = el.currentStyle.fontSize
                        ' Or, unlike OrElse, evaluates both checks every time.
                        If (isDigitsOnly(fontSize) Or fontSize.ToLower.Contains("px")) Then
                            ' The text with "px" removed is converted implicitly to Integer, so
                            ' "16px" becomes 16 and then 12, returned as the string "12".
                            CurrentFontSize = ConvertPixeltoPoint(fontSize.Replace("px", ""))
                        Else
                            CurrentFontSize = fontSize.Replace("pt", "")
                        End If
                    Else
                        CurrentFontSize = ""
                    End If
                Else
                    CurrentFontSize = ""
                End If
            Case Enums.SelectionType.Control
                If _Selection.SelectedControl Is Nothing Then
                    CurrentFontSize = ""
                Else
                    ' For a control selection, the inline fontSize is returned as it is, with no
                    ' unit conversion.
                    CurrentFontSize = _Selection.SelectedControl.style.fontSize
                End If
            Case Else
                CurrentFontSize = ""
        End Select
        Return CurrentFontSize
    End Function

    ''' <summary>
    ''' Public entry for font queries. An empty result from the selection-based lookup falls back to
    ''' the body's computed style. The size fallback returns the body's raw computed value with its
    ''' unit, not a converted point count. Any other attribute gives "".
    ''' </summary>
    Public Function GetFont(attribute As FontAttribute) As String
        Select Case attribute
            Case FontAttribute.Familly
                Dim result As String
                result = GetFontFamily()
                If String.IsNullOrEmpty(result) Then
                    Return DirectCast(_Selection._Doc.body, mshtml.IHTMLElement2).currentStyle.fontFamily
                End If
                Return result
            Case FontAttribute.Size
                Dim result As String = getFontSize()
                If String.IsNullOrEmpty(result) Then Return DirectCast(_Selection._Doc.body, mshtml.IHTMLElement2).currentStyle.fontSize
                Return result
            Case Else
                Return ""
        End Select
    End Function


    ''' <summary>
    ''' With no range, sets the font family on the whole body. With a range, it works only inside
    ''' the CreateSelection marker: it strips FONT-FAMILY declarations from the marker's inner HTML,
    ''' wraps that HTML in a new span carrying the new family, and reselects the marker. Exceptions
    ''' are swallowed, so a failure leaves the document at whatever step was reached.
    ''' </summary>
    Public Sub FontFamily(fontName As String)
        Try
            If _Selection._Doc.body IsNot Nothing Then
                If _Selection.Range Is Nothing Then
                    _Selection._Doc.body.style.fontFamily = fontName
                Else
                    Dim selectedSpan = _Selection._Doc.getElementById("selection")
                    If IsNothing(selectedSpan) Then
                        Return
                    End If
                    Dim span = _Selection._Doc.createElement("span")
                    span.style.fontFamily = fontName
                    If _Selection.Range IsNot Nothing Then
                        Dim inner As String = selectedSpan.innerHTML

                        Dim s As String = "FONT-FAMILY"
                        ' Each match is cut from "FONT-FAMILY" up to the next double quote. This
                        ' relies on MSHTML serialising inline styles in upper case inside quoted
                        ' style attributes, and it also cuts later declarations in the same
                        ' attribute. For example, style="FONT-FAMILY: Arial; COLOR: red" becomes
                        ' style="".
                        Dim i As Integer = inner.IndexOf(s)
                        While i <> -1
                            Dim j As Integer = inner.IndexOf(""""c, i)
                            inner = inner.Remove(i, j - i)
                            i = inner.IndexOf(s)
                        End While
                        span.innerHTML = inner
                        ' Replacing the marker's content rather than the marker itself keeps the
                        ' id, so SelectSelection and later calls still find it.
                        selectedSpan.innerHTML = span.outerHTML
                        Dim afterSpanString = selectedSpan.outerHTML
                        SelectSelection()
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' With no range, sets bold on the body style. Otherwise it wraps the range's htmlText in a
    ''' span with bold weight and pastes it over the range. Unlike FontFamily, it does not use the
    ''' marker span, so repeated calls nest further spans around the same text.
    ''' </summary>
    Public Sub Bold()
        Try
            If _Selection._Doc.body IsNot Nothing Then
                If _Selection.Range Is Nothing Then
                    _Selection._Doc.body.style.fontWeight = "bold"
                Else

                    Dim span = _Selection._Doc.createElement("span")
                    span.style.fontWeight = "bold"
                    If _Selection.Range IsNot Nothing Then
                        Dim rangeText As String = _Selection.Range.htmlText
                        span.innerHTML = rangeText
                        Dim rangeAfterChange = span.outerHTML

                        _Selection.Range.pasteHTML(rangeAfterChange)


                        Dim currentIndexBefore As Integer = 0
                        Dim attribute = "FONT-WEIGHT:"
                        Dim endIndex As Integer = 0
                        While rangeAfterChange.IndexOf(attribute, currentIndexBefore) > currentIndexBefore
                            currentIndexBefore = rangeAfterChange.IndexOf(attribute, currentIndexBefore)
                            endIndex = currentIndexBefore + attribute.Length + 5
                            Dim attributeText = rangeAfterChange.Substring(currentIndexBefore, endIndex - currentIndexBefore)
                        End While
                        If _Span IsNot Nothing Then
                            rangeAfterChange = "</span>" & rangeAfterChange
                            _Span = Nothing
                        End If

                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same wrap-and-paste steps as Bold, using fontStyle italic on the span, or on the body when
    ''' there is no range.
    ''' </summary>
    Public Sub Italic()
        Try
            If _Selection._Doc.body IsNot Nothing Then
                If _Selection.Range Is Nothing Then
                    _Selection._Doc.body.style.fontStyle = "italic"
                Else
                    Dim span = _Selection._Doc.createElement("span")
                    span.style.fontStyle = "italic"
                    If _Selection.Range IsNot Nothing Then
                        Dim rangeText As String = _Selection.Range.htmlText
                        span.innerHTML = rangeText
                        Dim rangeAfterChange = span.outerHTML
                        _Selection.Range.pasteHTML(rangeAfterChange)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Wraps the range in a span with an underline decoration. On the no-range path, the body's
    ''' textDecoration is replaced, not added to.
    ''' </summary>
    Public Sub Underline()
        Try
            If _Selection._Doc.body IsNot Nothing Then
                If _Selection.Range Is Nothing Then
                    _Selection._Doc.body.style.textDecoration = "underline"
                Else
                    Dim span = _Selection._Doc.createElement("span")
                    span.style.textDecoration = "underline"
                    If _Selection.Range IsNot Nothing Then
                        Dim rangeText As String = _Selection.Range.htmlText
                        span.innerHTML = rangeText
                        Dim rangeAfterChange = span.outerHTML
                        _Selection.Range.pasteHTML(rangeAfterChange)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same as Underline with line-through. On the body, this replaces an earlier underline:
    ''' Underline then LineThrough leaves only line-through.
    ''' </summary>
    Public Sub LineThrough()
        Try
            If _Selection._Doc.body IsNot Nothing Then
                If _Selection.Range Is Nothing Then
                    _Selection._Doc.body.style.textDecoration = "line-through"
                Else
                    Dim span = _Selection._Doc.createElement("span")
                    span.style.textDecoration = "line-through"
                    If _Selection.Range IsNot Nothing Then
                        Dim rangeText As String = _Selection.Range.htmlText
                        span.innerHTML = rangeText
                        Dim rangeAfterChange = span.outerHTML
                        _Selection.Range.pasteHTML(rangeAfterChange)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The body path assigns the bare integer to style.fontSize. The range path works inside the
    ''' marker span: it strips FONT-SIZE declarations the same way FontFamily does, then wraps the
    ''' content in a span sized in points. Example: size 14 gives a span styled 14pt. Exceptions are
    ''' swallowed.
    ''' </summary>
    Public Sub FontSize(size As Integer)
        Try
            If _Selection._Doc.body IsNot Nothing Then
                If _Selection.Range Is Nothing Then
                    _Selection._Doc.body.style.fontSize = size
                Else
                    Dim selectedSpan = _Selection._Doc.getElementById("selection")
                    If IsNothing(selectedSpan) Then
                        Return
                    End If
                    Dim span = _Selection._Doc.createElement("span")
                    ' The point unit is appended here, so callers pass a plain number.
                    span.style.fontSize = size & "pt"
                    If _Selection.Range IsNot Nothing Then
                        Dim inner As String = selectedSpan.innerHTML

                        Dim s As String = "FONT-SIZE"
                        Dim i As Integer = inner.IndexOf(s)
                        While i <> -1
                            Dim j As Integer = inner.IndexOf(""""c, i)
                            inner = inner.Remove(i, j - i)
                            i = inner.IndexOf(s)
                        End While
                        span.innerHTML = inner
                        selectedSpan.innerHTML = span.outerHTML
                        SelectSelection()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' For a control, adds varyBy to its inline fontSize. For text, it finds each "FONT-SIZE: "
    ''' declaration in the range's HTML, parses the number before the next "pt", writes back that
    ''' number plus varyBy, and pastes the whole string over the range. Example: "FONT-SIZE: 12pt"
    ''' with varyBy 2 becomes "FONT-SIZE: 14pt".
    ''' </summary>
    Private Sub varyFontSize(varyBy As Integer)
        If _Selection.Type = Enums.SelectionType.Control Then
            _Selection.SelectedControl.style.fontSize += varyBy
        ElseIf _Selection.Type = Enums.SelectionType.Text Then
            If Not _Selection.Range.htmlText Is Nothing Then
                Dim rngHTML As String = _Selection.Range.htmlText
                Dim pos As Integer = 0
                Dim fontAttribute As String = "FONT-SIZE: "
                Dim unit As String = "pt"
                Dim index As Integer = 0
                ' After each rewrite, pos sits at the start of the new number, so the next search
                ' finds only later declarations.
                While rngHTML.IndexOf(fontAttribute, pos) > pos
                    pos = rngHTML.IndexOf(fontAttribute, pos) + fontAttribute.Length
                    index = rngHTML.IndexOf(unit, pos)
                    Dim size As String = rngHTML.Substring(pos, index - pos)
                    Dim newSize = CInt(size) + varyBy
                    ' The old digits are removed and the new value inserted at the same spot. This
                    ' stays correct when the width changes, e.g. 9 to 11.
                    rngHTML = rngHTML.Remove(pos, size.Length).Insert(pos, newSize)
                End While
                _Selection.Range.pasteHTML(rngHTML)
            End If
        End If

        ' Runs after either branch, so when there is no range the body's font size is shifted as
        ' well.
        If _Selection.Range Is Nothing Then
            ' In VB, String + Integer converts the string to a number, so "12" with varyBy 2 gives
            ' 14. The body value must be unitless for this conversion to succeed.
            Dim newSize As Integer = CInt(CStr(_Selection._Doc.body.style.fontSize) + varyBy)
            _Selection._Doc.body.style.fontSize = newSize
        End If
    End Sub

    Public Sub IncreaseFontSize(increaseBy As Integer)
        varyFontSize(increaseBy)
    End Sub

    ''' <summary>
    ''' The amount is negated, so DecreaseFontSize(2) shifts sizes by -2.
    ''' </summary>
    Public Sub DecreaseFontSize(decreaseBy As Integer)
        varyFontSize(-decreaseBy)
    End Sub

    ''' <summary>
    ''' For a control, sets textAlign on it. For text with a range, wraps htmlText in a span
    ''' carrying textAlign and pastes it. For text without a range, no new span is inserted.
    ''' </summary>
    Public Sub Align(alignment As String)
        If _Selection.Type = Enums.SelectionType.Control Then
            _Selection.SelectedControl.style.textAlign = alignment
        ElseIf _Selection.Type = Enums.SelectionType.Text Then
            Dim span = _Selection._Doc.createElement("span")
            span.style.textAlign = alignment
            If _Selection.Range Is Nothing Then
                If _Span IsNot Nothing Then
                    _Selection._Doc.body.innerHTML += "</span>"
                    _Span = Nothing
                End If
            Else
                Dim range = _Selection.Range.htmlText
                span.style.textAlign = alignment
                span.innerHTML = range
                Dim spanString = span.outerHTML
                Dim pos As Integer = 0
                While spanString.IndexOf("textAlign", pos) > pos
                    pos = spanString.IndexOf("textAlign:", pos) + 1
                    Dim endIndex As Integer = spanString.IndexOf(";", pos)
                End While
                If _Span IsNot Nothing Then
                    spanString = "</span>" & spanString
                    _Span = Nothing
                End If
                ' Paste failures are swallowed, leaving the range's content as it was.
                Try
                    _Selection.Range.pasteHTML(spanString)
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' For a control, sets its inline color. For text, the call returns early unless the
    ''' CreateSelection marker exists. With a range, it strips COLOR declarations from the marker's
    ''' inner HTML, wraps the result in a span of the new color, and reselects the marker.
    ''' </summary>
    Public Sub Color(color As String)
        If _Selection.Type = Enums.SelectionType.Control Then
            _Selection.SelectedControl.style.color = color
        ElseIf _Selection.Type = Enums.SelectionType.Text Then
            Dim selected = _Selection._Doc.getElementById("selection")
            If (IsNothing(selected)) Then
                Return
            End If
            Dim span = _Selection._Doc.createElement("span")
            span.style.color = color
            If _Selection.Range IsNot Nothing Then
                Dim inner As String = selected.innerHTML

                ' The search is for "COLOR" as a substring, so any style text containing it, from
                ' that point up to the next quote, is cut as well.
                Dim s As String = "COLOR"
                Dim i As Integer = inner.IndexOf(s)
                While i <> -1
                    Dim j As Integer = inner.IndexOf(""""c, i)
                    inner = inner.Remove(i, j - i)
                    i = inner.IndexOf(s)
                End While
                span.innerHTML = inner
                ' Only the marker's content is replaced, so its id survives for SelectSelection on
                ' the next line.
                selected.innerHTML = span.outerHTML
                SelectSelection()
            Else
                If lastC Is Nothing Then
                    span = _Selection._Doc.createElement("span")
                    span.style.color = color
                Else
                    span = lastC
                End If

                If _Selection.Range Is Nothing Then
                    If _Span IsNot Nothing Then
                        _Selection._Doc.body.innerHTML += "</span>"
                        _Span = Nothing
                    End If
                Else
                    Dim range As String
                    If lastC Is Nothing Then
                        span.style.color = color
                        range = _Selection.Range.htmlText
                        span.innerHTML = range
                        range = span.outerHTML
                    Else

                        range = span.innerHTML
                    End If
                    If range Is Nothing Then
                        Return
                    End If
                    Dim pos As Integer = 0
                    Dim colorAttribute As String = "COLOR:"
                    Dim index As Integer = 0
                    While range.IndexOf("COLOR", pos) > pos
                        pos = (range.IndexOf(colorAttribute, pos) + 1 + colorAttribute.Length)
                        index = (pos + 8)
                        Dim oldColor As String = range.Substring(pos, index - pos)
                        range = range.Remove(pos, oldColor.Length - 1).Insert(pos, color)
                    End While
                    If _Span IsNot Nothing Then
                        range = "</span>" & range
                        _Span = Nothing
                    End If
                    Try
                        Dim sel As mshtml.IHTMLElement
                        If lastC Is Nothing Then
                            Dim nm = "c" & Date.Now.ToString("mmss")

                            range = "<span id=""" & nm & """>" & range & "</span>"

                            _Selection.Range.pasteHTML(range)
                            sel = _Selection._Doc.getElementById(nm)
                            lastC = sel
                        Else
                            span.innerHTML = range
                            sel = span
                        End If

                        Dim rng = DirectCast(_Selection._Doc.body, mshtml.IHTMLBodyElement).createTextRange()
                        If rng Is Nothing Then Return
                        rng.moveToElementText(sel)

                        rng.select()
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces only the first occurrence at or after startIndex, so text before startIndex is
    ''' never searched. Example: ReplaceFirst("a-b-c", "-", "+", 2) gives "a-b+c". If there is no
    ''' match, the text is returned unchanged.
    ''' </summary>
    Private Function ReplaceFirst(text As String, search As String, replace As String, Optional startIndex As Integer = 0) As String
        Dim pos As Integer = text.IndexOf(search, startIndex)
        If pos < 0 Then
            Return text
        Else
            Return text.Substring(0, pos) + replace + text.Substring(pos + search.Length)
        End If
    End Function

    ''' <summary>
    ''' Rewrites the editor's Body string in place. It scans FONT start tags that lie before the
    ''' first table whose style starts with the given top-border declaration. Tags containing "id"
    ''' are kept. Tags with a color= attribute become a SPAN with a COLOR style, and the next
    ''' &lt;/FONT&gt; after each becomes &lt;/SPAN&gt;. If that table is absent, contentLimit is -1
    ''' and nothing is rewritten.
    ''' </summary>
    Public Sub ClearifyTags()
        '' Entfernt überflüssige Tags, die der Editor erzeugt

        Dim contentLimit As Integer = _Selection.Editor.Body.IndexOf("<TABLE style=""BORDER-TOP: #d8d8d8 3px solid;")

        Dim firstChar As String = "<FONT"
        Dim index As Integer = _Selection.Editor.Body.IndexOf(firstChar)

        Dim firstClosing As String = "</FONT>"
        Dim faceString As String = "face="
        Dim colorString As String = "color="

        Dim i As Integer

        While index > -1 And index < contentLimit

            ' Takes the start tag up to and including its first ">".
            i = _Selection.Editor.Body.IndexOf(">", index)
            Dim startTag = _Selection.Editor.Body.Substring(index, i - index + 1)
            ' A plain substring test on the whole tag, so any attribute name or value containing
            ' "id" keeps the tag unchanged.
            If startTag.Contains("id") Then
                index = _Selection.Editor.Body.IndexOf("<FONT", index + 1)
                Continue While
            Else
                Dim iFace = startTag.IndexOf(faceString)
                Dim iColor = startTag.IndexOf(colorString)
                If iColor <> -1 Then
                    Dim iEnd As Integer

                    If startTag.IndexOf(" ", iColor) = -1 Then
                        iEnd = startTag.Length - 1
                    End If

                    ' Takes exactly the seven characters after "color=", which fits an unquoted
                    ' #rrggbb value such as color=#ff0000.
                    Dim color As String = startTag.Substring(iColor + colorString.Length, 7)
                    Dim newTag As String = String.Format("<SPAN STYLE=""COLOR: {0}"">", color)

                    ' The search starts at index, so an identical tag earlier in the body is left
                    ' alone.
                    _Selection.Editor.Body = ReplaceFirst(_Selection.Editor.Body, startTag, newTag, index)

                    ' The closing tag paired with this start tag is taken to be the first </FONT>
                    ' after it.
                    Dim iClosingTag = _Selection.Editor.Body.IndexOf(firstClosing, index)
                    _Selection.Editor.Body = _Selection.Editor.Body.Remove(iClosingTag, firstClosing.Length)
                    _Selection.Editor.Body = _Selection.Editor.Body.Insert(iClosingTag, "</SPAN>")
                End If
                ' Searching from index + 1 moves past the current tag whether or not it was
                ' rewritten. A tag with only face= stays a FONT tag.
                index = _Selection.Editor.Body.IndexOf(firstChar, index + 1)
            End If

        End While
    End Sub

    ''' <summary>
    ''' Builds the anchor as a string inside a div and inserts the div's outerHTML, so the link is
    ''' placed inside a block element. With no range, it is appended to the body.
    ''' </summary>
    Public Sub Link(text As String, link As String, color As String)
        Dim el = _Selection._Doc.createElement("div")
        el.innerHTML = "<a href=" & link & " style=""color:  " & color & """>" & text & "</a>"

        If _Selection.Range Is Nothing Then
            _Selection._Doc.body.innerHTML += el.outerHTML
        Else
            _Selection.Range.pasteHTML(el.outerHTML)
        End If

    End Sub

    ''' <summary>
    ''' Loads the file with System.Drawing.Bitmap only to read its pixel width and height, then
    ''' calls the sized overload. So source must be a file that Bitmap can open.
    ''' </summary>
    Public Sub Image(source As String)
        Dim img As New System.Drawing.Bitmap(source)
        Image(source, img.Width, img.Height)
    End Sub

    ''' <summary>
    ''' Sets height and width on the img element, then inserts it at the range or appends it to the
    ''' body.
    ''' </summary>
    Public Sub Image(source As String, width As Integer, height As Integer)
        Dim img As mshtml.IHTMLImgElement = _Selection._Doc.createElement("img")
        img.src = source
        img.height = height
        img.width = width

        If _Selection.Range Is Nothing Then
            _Selection._Doc.body.innerHTML += img.outerHTML
        Else
            _Selection.Range.pasteHTML(img.outerHTML)
        End If
    End Sub

    Public Sub Video(source As String)
        If _Selection.Range Is Nothing Then
            Dim iframe = TryCast(_Selection.SelectedControl, mshtml.IHTMLIFrameElement2)
        Else
            Dim iFrame = _Selection._Doc.createElement("div")
            iFrame.style.height = 50
            iFrame.style.width = 50
            ' With a range, pastes a div holding an iframe of fixed 560 by 315 size whose src is
            ' the given source.
            iFrame.innerHTML = "<iframe width=""560"" height=""315"" src=""" & source & """ frameborder=""0"" allowfullscreen></iframe>"
            _Selection.Range.pasteHTML(iFrame.outerHTML)
        End If
    End Sub

    ''' <summary>
    ''' Inserts a horizontal rule at the range, or appends it to the body when there is no range.
    ''' </summary>
    Public Sub HorizontalRule()
        Dim hr As mshtml.IHTMLHRElement = _Selection._Doc.createElement("hr")

        If _Selection.Range Is Nothing Then
            _Selection._Doc.body.innerHTML += hr.outerHTML
        Else
            _Selection.Range.pasteHTML(hr.outerHTML)
        End If
    End Sub

    Public Sub OrderedList()
        createList("ol")
    End Sub

    Public Sub UnOrderedList()
        createList("ul")
    End Sub

    Private Function getIndexOfProperClosingTag(text As String, firstIndex As Integer) As Integer
        Dim nextClosingTag As Integer = firstIndex
        Dim nextOpeningTag As Integer = text.IndexOf("<p>", nextClosingTag + 1)
        Dim closingTag As Integer = text.IndexOf("</p>", firstIndex)
        Dim GotCorrectClosingTag As Boolean = True
        While GotCorrectClosingTag

        End While

        Return 0
    End Function

    Private Function buildListItems(text As String) As List(Of String)
        Dim listItems As New List(Of String)


        Dim firstOpeningListItem As Integer = text.IndexOf("<p>")
        While (firstOpeningListItem > -1)

            firstOpeningListItem = text.IndexOf("<p>")
        End While

        Return listItems
    End Function

    ''' <summary>
    ''' Builds an ol or ul list off-document and inserts it at the range or at the end of the body.
    ''' Selections other than text get three empty items.
    ''' </summary>
    Private Sub createList(tag As String)
        Dim list = _Selection._Doc.createElement(tag)
        If _Selection.Type = Enums.SelectionType.Text Then
            Dim listItems = buildListItems(_Selection.Range.htmlText)
            For Each i In listItems
                Dim listItem = _Selection._Doc.createElement("li")
                listItem.innerText = ""
                list.appendChild(listItem)
            Next
        Else
            ' 0 To 2 is inclusive, giving three items.
            For i As Integer = 0 To 2
                Dim listItem = _Selection._Doc.createElement("li")
                listItem.innerText = ""
                list.appendChild(listItem)
            Next
        End If

        If _Selection.Range Is Nothing Then
            _Selection._Doc.body.innerHTML += list.outerHTML
        Else
            _Selection.Range.pasteHTML(list.outerHTML)
        End If
    End Sub

    Public Sub WriteToCaretPosition(data As String)

    End Sub

    ''' <summary>
    ''' Refreshes the shared Range from the document's current selection before pasting, so the BR
    ''' goes in at the caret rather than at a stale range. The range is selected again after the
    ''' paste.
    ''' </summary>
    Public Sub NewLine()
        _Selection.Range = _Selection._Doc.selection.createRange
        _Selection.Range.select()
        Dim parent = _Selection.Range.parentElement
        Dim newLine As mshtml.IHTMLElement = _Selection._Doc.createElement("BR")
        _Selection.Range.pasteHTML(newLine.outerHTML)
        _Selection.Range.select()
    End Sub

    ''' <summary>
    ''' Same refresh-paste-reselect order as NewLine, inserting a paragraph instead of a line break.
    ''' </summary>
    Public Sub NewParagraph()
        _Selection.Range = _Selection._Doc.selection.createRange
        _Selection.Range.select()
        Dim parent = _Selection.Range.parentElement
        Dim newP As mshtml.IHTMLElement = _Selection._Doc.createElement("p")
        ' The &nbsp; keeps the empty paragraph from collapsing to no height.
        newP.innerHTML = "&nbsp;"
        _Selection.Range.pasteHTML(newP.outerHTML)
        _Selection.Range.select()
    End Sub

    ''' <summary>
    ''' Places the caret relative to an element. The text range first covers the element's text,
    ''' then move("character", count + 2) collapses it and shifts it count + 2 characters. The
    ''' result becomes the shared Range. Example: count 0 moves the caret 2 characters.
    ''' </summary>
    Public Sub moveToElement(elementID As String, count As Integer)
        Dim element = _Selection._Doc.getElementById(elementID)
        Dim rng = DirectCast(_Selection._Doc.body, mshtml.IHTMLBodyElement).createTextRange()
        If rng Is Nothing Then Return
        rng.moveToElementText(element)
        rng.move("character", count + 2)
        rng.select()
        _Selection.Range = rng
    End Sub

End Class
End Namespace
