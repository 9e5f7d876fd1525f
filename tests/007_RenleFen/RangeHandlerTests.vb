''' <summary>
''' RangeHandler keeps an HTML text (lines between break tags) and its plain words apart, so that a
''' change to the words goes back into the HTML with Apply.
''' </summary>
Public Class RangeHandlerTests

    <Fact>
    Public Sub LongWordBeforeTheClosingBreak_IsRead()
        Dim handler As New RangeHandler("<BR>Donaudampfschiff<BR>")

        Assert.Equal(vbNewLine & "Donaudampfschiff", handler.reducedString)
    End Sub

    <Fact>
    Public Sub ReplaceAll_WithALongerWord_KeepsTheLaterLines_AndTakesTheWordLiterally()
        Dim handler As New RangeHandler("<BR>ab<BR>cd<BR>")
        handler.ReplaceAll(handler.reducedString, "ab", "abcd")
        Assert.Equal("<BR>abcd<BR>cd<BR>", handler.Apply(""))

        handler = New RangeHandler("<BR>axb a.b<BR>")
        handler.ReplaceAll(handler.reducedString, "a.b", "a..b")
        Assert.Equal("<BR>axb a..b<BR>", handler.Apply(""))
    End Sub

End Class
