''' <summary>
''' RangeHandler (TextEditorHandler.vb) gives the spell check window the plain words of an HTML text
''' and puts the corrected words back into the HTML with Apply.
''' </summary>
Public Class RangeHandlerTests

    ''' <summary>
    ''' Entities other than &amp;amp; come back unchanged, and a non-breaking space stays one.
    ''' </summary>
    <Fact>
    Public Sub Apply_KeepsEntitiesAndNonBreakingSpaces()
        Dim handler As New RangeHandler("<BR>a &lt; b&nbsp;c &amp; d<BR>")

        Assert.Equal("<BR>a &lt; b&nbsp;c &amp; d<BR>", handler.Apply(""))
    End Sub

    ''' <summary>
    ''' Alle ändern replaces the word where it stands alone, not inside a longer word.
    ''' </summary>
    <Fact>
    Public Sub ReplaceAll_LeavesLongerWordsAlone()
        Dim handler As New RangeHandler("<BR>Haus Hausboot<BR>")

        handler.ReplaceAll(handler.reducedString, "Haus", "Heim")

        Assert.Equal("<BR>Heim Hausboot<BR>", handler.Apply(""))
    End Sub

End Class
