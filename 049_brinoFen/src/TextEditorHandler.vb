Option Compare Text

Imports System.Windows.Controls


Public Class RangeHandler
    ''' <summary>
    ''' rangeList keeps the ranges in the order Init created them, and Apply relies on that order
    ''' when it walks backwards. removedRangeList collects ranges that were merged away or deleted,
    ''' and Apply blanks out their original text.
    ''' </summary>
    Dim rangeList As New List(Of StringRange)
    Dim removedRangeList As New List(Of StringRange)
    Public Property originalString As String
    Public Property reducedString As String = ""
    ''' <summary>
    ''' count is the id given to the next range. ready and ignoreChanges each cause one notification
    ''' to be swallowed.
    ''' </summary>
    Dim count As Integer
    Dim ready As Boolean = False
    Dim ignoreChanges As Boolean = False

    ''' <summary>
    ''' Wenn True, wurde die Änderung des Texts durch einen automatischen Suchen/Ersetzen-Befehl durchgeführt
    ''' </summary>
    Public Property InsertedByCode As Boolean = False

    Public Sub New(input As String)
        originalString = RemoveHTMLTags(input)
        Init()
        log()
    End Sub

    ''' <summary>
    ''' Empty ranges mark inserted line breaks. They still use up an id number but get id -1, so
    ''' lookups skip them and decreaseNext never shifts them.
    ''' </summary>
    Public Sub AddRange(start As Integer, ende As Integer, start2 As Integer, ende2 As Integer)
        Dim s As New StringRange(start, ende, start2, ende2, count)
        rangeList.Add(s)
        count += 1
        If start = -1 And ende = -1 Then
            s.empty = True
            s.id = -1
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds reducedString from the ranges, joining the pieces with a trailing space and
    ''' recomputing nStart and nEnde; empty ranges get a zero-width span.
    ''' </summary>
    Public Function ReduceString() As String
        Dim ausgabe As String = ""
        For Each x In rangeList
            x.nStart = ausgabe.Length
            If Not x.empty Then ausgabe &= originalString.Substring(x.Start, x.Ende - x.Start + 1) & " "
            x.nEnde = ausgabe.Length - 1
        Next
        reducedString = ausgabe
        rangeList(rangeList.Count - 1).nEnde += 1
        Return reducedString
    End Function

    Sub log()
    End Sub

    Function getRange(index As Integer) As Integer
        Dim r = getRangeRef(index)
        If r IsNot Nothing Then
            getRange = r.id
        Else
            getRange = -1
        End If
    End Function

    ''' <summary>
    ''' Returns the first non-empty range whose end reaches index, i.e. the range holding index or
    ''' the next one after it. getRangeRefRev is the mirror and returns the last range starting at
    ''' or before index.
    ''' </summary>
    Function getRangeRef(index As Integer, Optional excludeEmpty As Boolean = True) As StringRange
        Dim r As StringRange = Nothing
        For i = 0 To rangeList.Count - 1
            If rangeList(i).empty And excludeEmpty Then
                Continue For
            End If
            If rangeList(i).nEnde >= index Then
                r = rangeList(i)
                Exit For
            End If
        Next
        getRangeRef = r
    End Function

    Function getRangeRefRev(index As Integer, Optional excludeEmpty As Boolean = True) As StringRange
        Dim r As StringRange = Nothing
        For i = rangeList.Count - 1 To 0 Step -1
            If rangeList(i).empty And excludeEmpty Then
                Continue For
            End If
            If rangeList(i).nStart <= index Then
                r = rangeList(i)
                Exit For
            End If
        Next
        getRangeRefRev = r
    End Function

    ''' <summary>
    ''' The first insertion after construction only sets ready and is not mapped. Later insertions
    ''' go to handleDelete as a change with nothing removed, and id is not used.
    ''' </summary>
    Private Sub handleInsertion(id As Integer, index As Integer, length As Integer)
        If Not ready Then
            ready = True
            Exit Sub
        End If
        handleDelete(index, 0, length)
    End Sub
    ''' <summary>
    ''' index is the caret after the change, so start and ende give the changed span and difLength
    ''' gives the net characters removed. The ranges at both ends are merged into s1, ranges lying
    ''' inside the span are dropped, and later ranges shift. Example: with reduced text newline+"Hi"
    ''' and Hi at 2..3, typing "!" at the end arrives as index 4 with 1 added. That gives start 3
    ''' and difLength -1, so Hi grows to 2..4.
    ''' </summary>
    Public Sub handleDelete(index As Integer, length As Integer, addedLength As Integer)
        ' Code-driven calls pass the start of the change, and adding addedLength turns that into
        ' the caret position after the change.
        If InsertedByCode Then
            index += addedLength
            InsertedByCode = False
        End If

        Dim start As Integer = index - addedLength
        Dim ende As Integer = index + length - addedLength

        Dim difLength As Integer = -(addedLength - length)

        Dim s1 As StringRange = getRangeRef(start)
        Dim s2 As StringRange = getRangeRefRev(ende)
        ' A change lying wholly before or after all ranges leaves them untouched.
        If s1 Is Nothing Or s2 Is Nothing Then
            Exit Sub
        End If
        If s2.id < s1.id Then
            Dim x = s1
            s1 = s2
            s2 = x
        End If
        s2.nEnde -= difLength
        Dim toBeDeleted As New List(Of StringRange)
        toBeDeleted.AddRange(rangeList.Where(Function(r) r.nStart > start And r.nEnde < ende And r.id <> s2.id).AsEnumerable())
        If s1.id <> s2.id Then
            s1.nEnde = s2.nEnde
            removedRangeList.Add(s2)
            rangeList.Remove(s2)
        End If

        decreaseNext(s1.id, difLength)

        Dim delLength As Integer = 0
        For Each s In toBeDeleted
            If Not s.empty Then
                delLength += s.nEnde - s.nStart + 1
                removedRangeList.Add(s)
                rangeList.Remove(s)
            End If
        Next
        ' A deletion longer than the range would leave its end before its start, so the range is
        ' clamped to one character.
        If s1.nEnde < s1.nStart Then
            s1.nEnde = s1.nStart
        End If
    End Sub

    Private Sub decreaseNext(oID As Integer, length As Integer)
        For Each r In rangeList.Where(Function(t) t.id > oID)
            r.nStart -= length
            r.nEnde -= length
        Next
    End Sub

    ''' <summary>
    ''' Splits originalString at upper-case &lt;BR&gt; or &lt;TR&gt; tags, because the regex is
    ''' case-sensitive. Each run of non-blank text between two tags in a segment is recorded as a
    ''' range and appended to reducedString, and each break adds an empty range and a newline.
    ''' Example: "&lt;BR&gt;&lt;b&gt;Hi&lt;/b&gt;&lt;BR&gt;" gives a newline range at 0..2 and a
    ''' range Start 7, Ende 8 for "Hi" at reduced 2..3.
    ''' </summary>
    Public Sub Init()
        Dim regexString As String = "<[^>]*>"

        Dim Regex As New System.Text.RegularExpressions.Regex(regexString)
        Dim regexBR As New System.Text.RegularExpressions.Regex("<[TB]R>")

        Dim letzeEnde As Integer = -1
        Dim first = True
        Dim brcount As Integer
        Dim last As Integer = 0
        Dim current As Integer = 0
        For Each m As System.Text.RegularExpressions.Match In regexBR.Matches(originalString)
            If first Then
                first = False
            Else
                current = m.Index - 1
                AddRange(-1, -1, reducedString.Length, reducedString.Length + 2)
                reducedString &= vbNewLine
                ' A segment runs from the previous break tag through the end of the current one.
                ' Its first tag is therefore that previous break, which consumes the letzeEnde
                ' carried over from the last segment.
                Dim s2 As String = originalString.Substring(last, current - last + 1 + m.Length)

                For Each t As System.Text.RegularExpressions.Match In Regex.Matches(s2)
                    If t.Index - letzeEnde > 0 And letzeEnde > -1 Then
                        Dim stringToAdd As String = s2.Substring(letzeEnde, t.Index - letzeEnde)
                        If Not String.IsNullOrEmpty(stringToAdd.Trim()) Then
                            Dim start2 As Integer = reducedString.Length
                            Dim actualStart As Integer = letzeEnde
                            Dim lengt As Integer = (t.Index - 1) - letzeEnde + 1
                            AddRange(actualStart + last, t.Index - 1 + last, start2, reducedString.Length + stringToAdd.Length - 1)
                            reducedString &= stringToAdd
                            Dim ausg As String = originalString.Substring(actualStart + last, lengt)
                        End If
                    End If
                    letzeEnde = t.Index + t.Length
                Next

                last = m.Index
                brcount += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the edited text back into the HTML. Removed ranges are first overwritten with vbBack
    ''' placeholders so that other offsets stay valid. Ranges are then replaced from last to first
    ''' so that length changes do not move earlier Start values. Example: Hi at 7..8 with reduced
    ''' text newline+"Hi!" turns "&lt;BR&gt;&lt;b&gt;Hi&lt;/b&gt;&lt;BR&gt;" into
    ''' "&lt;BR&gt;&lt;b&gt;Hi!&lt;/b&gt;&lt;BR&gt;".
    ''' </summary>
    Public Function Apply(Optional str As String = "") As String

        Dim nI As String = vbBack

        If Not String.IsNullOrEmpty(str) Then reducedString = str
        For Each r In removedRangeList
            For i As Integer = r.Ende To r.Start Step -1
                originalString = originalString.Remove(i, 1)
                originalString = originalString.Insert(i, nI)
            Next
        Next

        For i As Integer = rangeList.Count - 1 To 0 Step -1
            Dim r As StringRange = rangeList(i)
            If Not r.empty Then
                Dim s2 As String = "delete: -- " & originalString.Substring(r.Start, r.Ende - r.Start + 1) & vbNewLine
                originalString = originalString.Remove(r.Start, r.Ende - r.Start + 1)

                Dim length As Integer = r.nEnde - r.nStart + 1
                Dim substring As String
                ' A range with a negative or empty span inserts nothing, so its original text
                ' disappears.
                If r.nStart < 0 Or r.nEnde < 0 Or length < 1 Then
                    substring = ""
                Else
                    substring = reducedString.Substring(r.nStart, length)
                End If
                originalString = originalString.Insert(r.Start, substring)
            End If
        Next
        originalString = originalString.Replace(nI, "")
        originalString = ReplaceWithHTMLTags(originalString)
        Return originalString
    End Function

    ''' <summary>
    ''' Ersetzt alle vorkommen von Wort als ganzes Wort mit neuesWort ohne die Position zu beachten.
    ''' </summary>
    Public Function ReplaceAll(text As String, wort As String, neuesWort As String) As String
        ' Each earlier replacement shifts later matches by offset, so the i-th match is reported
        ' at m.Index + offset * i. For example, when "a" is replaced by "an", a match originally
        ' at 10 is reported at 11 after one replacement.
        Dim offset As Integer = neuesWort.Length - wort.Length
        Dim i As Integer = 0

        Dim s As New System.Text.RegularExpressions.Regex("\b" & System.Text.RegularExpressions.Regex.Escape(wort) & "\b")

        For Each m As System.Text.RegularExpressions.Match In s.Matches(text)
            InsertedByCode = True
            handleDelete(m.Index + offset * i, m.Length, neuesWort.Length)

            i += 1
        Next
        reducedString = s.Replace(reducedString, Function(m As System.Text.RegularExpressions.Match) neuesWort)
        ' txtChangedDelegate skips the next change event, so the ranges already updated above are
        ' not changed a second time.
        ignoreChanges = True

        Return reducedString
    End Function

    ''' <summary>
    ''' A change that removes text goes to handleDelete with the caret, and a pure insertion goes to
    ''' handleInsertion. reducedString is then synced to the box text.
    ''' </summary>
    Public Sub txtChangedDelegate(sender As Object, e As TextChangedEventArgs)
        If ignoreChanges Then
            ignoreChanges = False
            Exit Sub
        End If
        Dim txtBox As TextBox = CType(sender, TextBox)
        For Each a As TextChange In e.Changes
            If a.RemovedLength > 0 Then
                handleDelete(txtBox.CaretIndex, a.RemovedLength, a.AddedLength)
            Else
                If a.AddedLength > 0 Then
                    handleInsertion(Me.getRange(txtBox.CaretIndex - a.AddedLength - 1), txtBox.CaretIndex - 1, a.AddedLength)
                End If
            End If
            reducedString = txtBox.Text
            log()
        Next
    End Sub

    ''' <summary>
    ''' sWert is not used. The result depends only on whether the ABCRechtschreibungHTMLJN setting,
    ''' read with default "0", is anything other than "0".
    ''' </summary>
    Public Shared Function isHTML(sWert As String) As Boolean
        If getREG("ABCRechtschreibungHTMLJN", "0") = "0" Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Tags stay in the text. An &amp;amp; is decoded to &amp; unless an entity follows it, so "A
    ''' &amp;amp; B" becomes "A &amp; B" but &amp;amp;lt; stays as it is. &amp;nbsp; becomes U+00A0.
    ''' </summary>
    Private Function RemoveHTMLTags(text As String) As String
        text = System.Text.RegularExpressions.Regex.Replace(text, "&amp;(?!#?\w+;)", "&")
        text = text.Replace("&nbsp;", ChrW(160).ToString())
        Return text
    End Function

    ''' <summary>
    ''' This is the inverse of RemoveHTMLTags: a bare &amp; becomes &amp;amp; unless it begins an
    ''' entity, and U+00A0 becomes &amp;nbsp;.
    ''' </summary>
    Private Function ReplaceWithHTMLTags(text As String) As String
        text = System.Text.RegularExpressions.Regex.Replace(text, "&(?!#?\w+;)", "&amp;")
        text = text.Replace(ChrW(160).ToString(), "&nbsp;")
        Return text
    End Function
End Class

''' <summary>
''' Start and Ende are inclusive offsets into originalString, and nStart and nEnde are inclusive
''' offsets into the edited reducedString. empty marks a line-break range with no original text.
''' </summary>
Public Class StringRange
    Public Property Start As Integer
    Public Property Ende As Integer
    Public Property nStart As Integer
    Public Property nEnde As Integer
    Public Property id As Integer
    Public Property empty As Boolean = False

    Public Sub New(startP As Integer, endeP As Integer, start2 As Integer, ende2 As Integer, myID As Integer)
        Start = startP
        Ende = endeP
        nStart = start2
        nEnde = ende2
        Me.id = myID
    End Sub
End Class
