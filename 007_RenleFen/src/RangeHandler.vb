' Maps editable plain-text segments back to their places in an HTML-like string, so text edited in
' a WPF TextBox can be written back into the markup. The constructor decodes two entities, and
' Init splits the input at <TR>/<BR> tags, recording each non-blank run between tags as a
' StringRange with its original and reduced positions. While the user edits, txtChangedDelegate
' and ReplaceAll pass each change to handleDelete, which merges, removes and shifts ranges so
' their reduced positions track the box text. Apply then writes each range's current reduced text
' into its original slot and returns the result.
Imports System.Windows.Controls

Public Class RangeHandler
    ''' <summary>
    ''' Kept in creation order, which is also id order for non-empty ranges; getRangeRef,
    ''' getRangeRefRev and Apply rely on that order.
    ''' </summary>
    Public rangeList As New List(Of StringRange)
    ''' <summary>
    ''' Ranges merged into a neighbour or swallowed by a deletion; Apply blanks their original
    ''' characters.
    ''' </summary>
    Private removedRangeList As New List(Of StringRange)

    Public Property originalString As String
    Public Property reducedString As String = ""
    Private count As Integer
    ''' <summary>
    ''' False until the first insertion event, which handleInsertion swallows without updating any
    ''' range.
    ''' </summary>
    Private ready As Boolean = False
    ''' <summary>
    ''' Makes the next txtChangedDelegate call do nothing; that call resets it.
    ''' </summary>
    Public ignoreChanges As Boolean = False
    ''' <summary>
    ''' Tells handleDelete that its index is the start of the change rather than the caret after it;
    ''' cleared after one use.
    ''' </summary>
    Public Property InsertedByCode As Boolean = False

    Public Sub New(input As String)
        originalString = RemoveHTMLTags(input)
        Init()
        log()
    End Sub

    ''' <summary>
    ''' count supplies each range's id. A (-1, -1) range is a line-break marker: empty, with id -1,
    ''' so decreaseNext never shifts it. count still advances for it, so later ids skip a number.
    ''' </summary>
    Public Sub AddRange(start As Integer, ende As Integer, start2 As Integer, ende2 As Integer)
        Dim myRange As New StringRange(start, ende, start2, ende2, count)
        rangeList.Add(myRange)
        count += 1
        If start = -1 And ende = -1 Then
            myRange.empty = True
            myRange.id = -1
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds reducedString by joining non-empty segments with one space and reassigning
    ''' nStart/nEnde. For example, segments "ab" and "cd" give "ab cd ", with ranges 0..2 and 3..5,
    ''' each including its trailing space; the last range is then widened to 3..6. An empty marker
    ''' gets nStart equal to the current length and nEnde one less. An empty rangeList throws at
    ''' Last.
    ''' </summary>
    Public Function ReduceString() As String
        Dim newString As String = ""

        For Each r As StringRange In rangeList
            r.nStart = newString.Length
            If Not r.empty Then newString &= originalString.Substring(r.Start, r.Ende - r.Start + 1) & " "
            r.nEnde = newString.Length - 1

        Next
        reducedString = newString

        rangeList.Last.nEnde += 1
        Return reducedString
    End Function

    Public Sub log()
    End Sub

    ''' <summary>
    ''' Id of the range that getRangeRef picks for index, or -1 when there is none.
    ''' </summary>
    Public Function getRange(index As Integer) As Integer
        Dim returnRange As StringRange = getRangeRef(index)
        If returnRange IsNot Nothing Then
            Return returnRange.id
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Scans forward for the first range whose nEnde reaches index: the range holding index or, in
    ''' a gap, the next one. Returns Nothing when index lies past every range. Empty markers are
    ''' skipped unless excludeEmpty is False.
    ''' </summary>
    Public Function getRangeRef(index As Integer, Optional excludeEmpty As Boolean = True) As StringRange
        Dim returnRange As StringRange = Nothing
        For i = 0 To rangeList.Count - 1
            If rangeList.Item(i).empty And excludeEmpty Then
                'do nothing
            Else
                If rangeList.Item(i).nEnde >= index Then
                    returnRange = rangeList.Item(i)
                    Exit For
                Else
                    'do nothing
                End If
            End If
        Next
        Return returnRange
    End Function

    ''' <summary>
    ''' Mirror of getRangeRef. Scans backward for the last range starting at or before index: the
    ''' range holding it or, in a gap, the previous one.
    ''' </summary>
    Public Function getRangeRefRev(index As Integer, Optional excludeEmpty As Boolean = True) As StringRange
        Dim returnRange As StringRange = Nothing
        For i = rangeList.Count - 1 To 0 Step -1
            If rangeList.Item(i).empty And excludeEmpty Then
                'do nothing
            Else
                If rangeList.Item(i).nStart <= index Then
                    returnRange = rangeList.Item(i)
                    Exit For
                Else
                    'do nothing
                End If
            End If
        Next
        Return returnRange
    End Function

    Private Sub handleInsertion(id As Integer, index As Integer, length As Integer)
        ' The first insertion reported is ignored entirely. Later ones become a zero-length delete
        ' with addedLength characters added.
        If ready = False Then
            ready = True
            Return
        End If

        handleDelete(index, 0, length)
    End Sub

    ''' <summary>
    ''' index is the caret after the change, so the change starts at index - addedLength and its
    ''' removed part ends at start + length. vSaldo is the net shrink. Example: caret 11 after
    ''' replacing 3 chars with 1 gives the span 10..13 and vSaldo 2. The range reaching 10 becomes
    ''' start and the last range starting by 13 becomes ende. ende's end moves back 2, ranges fully
    ''' inside the span are dropped, start takes over ende's end, and every range with a higher id
    ''' shifts left by 2.
    ''' </summary>
    Public Sub handleDelete(index As Integer, length As Integer, addedLength As Integer)
        Dim deleteIndex As Integer = index
        Dim deleteLength As Integer = length

        ' ReplaceAll passes the match start and sets this flag. Adding addedLength turns that
        ' start into the caret-after position used below.
        If InsertedByCode Then
            deleteIndex += addedLength
            InsertedByCode = False
        End If

        Dim myStartIndex As Integer = deleteIndex - addedLength
        Dim myEndIndex As Integer = deleteIndex + deleteLength - addedLength

        Dim vSaldo As Integer = 0 - (addedLength - length)

        Dim start As StringRange = getRangeRef(myStartIndex)
        Dim ende As StringRange = getRangeRefRev(myEndIndex)

        ' A change outside every range is not tracked.
        If start Is Nothing Or ende Is Nothing Then
            Return

        End If

        ' A pure insertion in a gap makes the forward scan find the next range and the backward
        ' scan the previous one; swapping by id puts start before ende again.
        If ende.id < start.id Then
            Dim tmp As StringRange = start
            start = ende
            ende = tmp
        End If


        ' ende's end absorbs the size change; the merge below copies it to start.
        ende.nEnde -= vSaldo
        'bearbeitung der start und ende Blöcke
        Dim removalList As List(Of StringRange) = New List(Of StringRange)
        ' Ranges lying strictly inside the changed span, other than ende; empty markers among them
        ' stay in rangeList.
        removalList.AddRange(From r As StringRange In rangeList
                             Where r.nStart > myStartIndex And
                             r.nEnde < myEndIndex And
                             Not r.id = ende.id)
        'Setze Start und Ende Block zusammen
        If Not start.id = ende.id Then
            start.nEnde = ende.nEnde

            ' Apply blanks ende's original characters; its reduced text now belongs to start's
            ' slot.
            removedRangeList.Add(ende)
            rangeList.Remove(ende)
        End If

        Dim deleteChars As Integer = 0
        For Each d As StringRange In removalList
            If Not d.empty Then
                deleteChars += d.nEnde - d.nStart + 1
                removedRangeList.Add(d)
                rangeList.Remove(d)
            End If
        Next
        ' Ranges after start move by the net change. Ranges with a lower id, including line-break
        ' markers, stay put.
        decreaseNext(start.id, vSaldo)

        ' After a whole range is deleted its end can fall before its start; clamping leaves a
        ' one-character span.
        If start.nEnde < start.nStart Then
            start.nEnde = start.nStart
        End If
    End Sub

    Private Sub decreaseNext(oID As Integer, length As Integer)
        For Each r As StringRange In From r2 As StringRange In rangeList Where r2.id > oID
            r.nStart -= length
            r.nEnde -= length
        Next
    End Sub

    ''' <summary>
    ''' Splits originalString into lines at each &lt;TR&gt;/&lt;BR&gt; match, adding a vbNewLine and
    ''' an empty marker per line. Within each line it adds a range for every non-blank text run
    ''' between tags. The first line runs from the string's start to the second match, and text
    ''' after the last match gets no range. Offsets within myLine are shifted by lastLineStartIndex
    ''' to index originalString.
    ''' </summary>
    Public Sub Init()
        Dim pattern = "<[^>]*>"
        Dim pattern2 = "<[TB]R>"
        Dim reg As New System.Text.RegularExpressions.Regex(pattern)
        Dim BR As New System.Text.RegularExpressions.Regex(pattern2)
        Dim lastEndIndex As Integer = -1
        Dim firstMatch As Boolean = True
        Dim id As Integer
        Dim lastLineStartIndex = 0
        Dim endlineIndex = 0
        For Each match As System.Text.RegularExpressions.Match In BR.Matches(originalString)
            If firstMatch = True Then
                firstMatch = False
            Else
                endlineIndex = match.Index - 1
                AddRange(-1, -1, reducedString.Length, reducedString.Length)
                reducedString &= vbNewLine
                Dim myLine = originalString.Substring(lastLineStartIndex, endlineIndex - lastLineStartIndex + 1 + match.Length)


                For Each m As System.Text.RegularExpressions.Match In reg.Matches(myLine)
                    ' lastEndIndex is -1 until a tag is seen, so text before the first tag is
                    ' skipped. It is not reset per line: a line's first tag is its own <TR>/<BR>
                    ' at index 0, so the stale value yields no run and is then replaced.
                    If m.Index - lastEndIndex > 0 And lastEndIndex > -1 Then
                        Dim str As String = myLine.Substring(lastEndIndex, m.Index - lastEndIndex)
                        ' Whitespace-only runs get no range, but a kept run is stored untrimmed.
                        If Not String.IsNullOrEmpty(str.Trim) Then
                            Dim myNStart As Integer = reducedString.Length
                            Dim myStart As Integer = lastEndIndex
                            Dim myLength As Integer = m.Index - 1 - lastEndIndex + 1

                            ' The original span runs inclusively from the run's start to just
                            ' before the tag. The reduced span is where str is about to be
                            ' appended.
                            AddRange(myStart + lastLineStartIndex, m.Index - 1 + lastLineStartIndex, myNStart, reducedString.Length + str.Length - 1)

                            reducedString &= str
                            Dim rs2 = originalString.Substring(myStart + lastLineStartIndex, myLength)
                        End If
                    End If
                    lastEndIndex = m.Index + m.Length
                Next
                lastLineStartIndex = match.Index
                id += 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Writes the edits back. A non-empty str replaces reducedString first. Removed ranges are
    ''' overwritten with Chr(8) placeholders rather than cut, so every stored Start/Ende stays
    ''' valid. Remaining ranges are replaced from last to first, so no length change shifts a range
    ''' still to be processed. The placeholders are then stripped. Any exception returns an empty
    ''' string.
    ''' </summary>
    Public Function Apply(Optional str As String = "") As String
        Try


            Dim specialChar As String = Chr(8)

            If Not String.IsNullOrEmpty(str) Then
                reducedString = str
            End If

            For Each d As StringRange In removedRangeList
                Dim nE As Integer = d.Ende
                Dim nS As Integer = d.Start
                For i = nE To nS Step -1
                    originalString = originalString.Remove(i, 1)
                    originalString = originalString.Insert(i, specialChar)
                Next
            Next

            For i As Integer = rangeList.Count - 1 To 0 Step -1
                Dim r As StringRange = rangeList.Item(i)
                If Not r.empty Then
                    originalString = originalString.Remove(r.Start, r.Ende - r.Start + 1)
                    ' A merged range carries its neighbours' reduced text into its own original
                    ' slot.
                    Dim newLength As Integer = r.nEnde - r.nStart + 1
                    Dim newString As String
                    If r.nStart < 0 Or r.nEnde < 0 Or newLength < 1 Then 'SonderrangeFälle -> erzeuge NewString EMPTY sst "" 
                        newString = ""
                    Else
                        newString = reducedString.Substring(r.nStart, newLength)
                    End If

                    originalString = originalString.Insert(r.Start, newString)
                End If

            Next

            originalString = originalString.Replace(specialChar, "")

            ' Only & is encoded again; an &nbsp; decoded to a space in the constructor stays a
            ' plain space.
            originalString = ReplaceWithHTMLTags(originalString)



            Return originalString

        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Replaces every literal occurrence of wort with neuesWort, reporting each one to handleDelete
    ''' as if it were typed, and returns the new reducedString. Matches are found in text but
    ''' applied to reducedString, so both need the same content.
    ''' </summary>
    Public Function ReplaceAll(text As String, wort As String, neuesWort As String) As String
        Dim myLen As Integer = (neuesWort.Length - wort.Length)

        Dim counter = 0
        ' wort is matched literally. Each earlier replacement shifts later
        ' matches by myLen: replacing "ab" with "abc", the third match found at 20 sits at 22 by
        ' then.
        For Each match As System.Text.RegularExpressions.Match In New System.Text.RegularExpressions.Regex(System.Text.RegularExpressions.Regex.Escape(wort)).Matches(text)
            ' handleDelete then treats the match start plus neuesWort's length as the caret
            ' position.
            InsertedByCode = True
            handleDelete(match.Index + myLen * counter, match.Length, neuesWort.Length)
            counter += 1

        Next

        reducedString = reducedString.Replace(wort, neuesWort)
        ' The ranges already reflect these replacements, so the next TextChanged event is skipped.
        ignoreChanges = True
        Return reducedString
    End Function

    ''' <summary>
    ''' TextChanged handler for a TextBox. A change that removes text goes to handleDelete; a pure
    ''' insertion goes to handleInsertion. Both take the caret as the end of the change, and
    ''' reducedString is then synced to the box text.
    ''' </summary>
    Public Sub txtChangedDelegate(sender As Object, e As TextChangedEventArgs)
        If ignoreChanges Then
            ignoreChanges = False

        Else
            Dim txt = CType(sender, TextBox)
            For Each tc As TextChange In e.Changes
                If tc.RemovedLength > 0 Then ' Sowohl Delete als auch replace, replace wird bei handle delete auseinander gebrochen
                    handleDelete(txt.CaretIndex, tc.RemovedLength, tc.AddedLength)
                ElseIf tc.AddedLength > 0 Then
                    handleInsertion(getRange(txt.CaretIndex - tc.AddedLength - 1), txt.CaretIndex, tc.AddedLength)
                End If
                reducedString = txt.Text
                log()
            Next
        End If
    End Sub

    Public Shared Function isHTML(sWert As String) As Boolean
        ' Returns False when brinoFen.altatecClass.getREG yields "0", the default it is given, and
        ' True otherwise.
        If brinoFen.altatecClass.getREG("ABCRechtschreibungHTMLJN", "0") = "0" Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Decodes only &amp;amp; and &amp;nbsp;. &amp;amp; goes first, so "&amp;amp;nbsp;" ends up as
    ''' a space.
    ''' </summary>
    Private Function RemoveHTMLTags(text As String) As String

        text = text.Replace("&amp;", "&")
        text = text.Replace("&nbsp;", " ")

        Return text
    End Function

    Private Function ReplaceWithHTMLTags(text As String) As String

        text = text.Replace("&", "&amp;")
        Return text
    End Function
End Class
