' ShowEmail writes the ALTATEC settings while the other class reads them; Mono's registry is not safe for parallel writers.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' ShowEmailFunctions.ShowEmail (071) for a draft: it goes back to the editor (EmailSenden) with the
''' mail's number and subject handed over in the settings, and the draft counts as read.
''' </summary>
Public Class ShowEmailFunctionsTests
    Implements IDisposable

    Private Shared ReadOnly Nummer As Long = 720000000L + Process.GetCurrentProcess().Id Mod 100000

    Public Sub New()
        altatecClass.gConsoleJN = True
        If altatecClass.DB_ConnString = "" Then altatecClass.InitAltatec(True)
        Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Sql("DELETE FROM korrespondenz WHERE Nummer = @p0;", Nummer)
    End Sub

    <Fact>
    Public Sub ShowEmail_DraftGoesBackToTheEditorAndIsRead()
        Sql("INSERT INTO korrespondenz (Nummer, Anwender, ePfad, KZ, Betreff, eTo, UnGelesenJN) VALUES (@p0, 't071', 'Entwurf', 'EA', @p1, 'x@y.de', -1);", Nummer, "Entwurf " & Nummer)
        Dim mail As EmailItem = ComcenterSQL.GibMail(Nummer)
        ShowEmailFunctions.ShowEmail(mail, Nothing)
        Assert.Equal("0", altatecClass.NullConverter3(ComcenterSQL.getField(Nummer, "UnGelesenJN")))
        Assert.Equal("0", altatecClass.getREG("SendEmail_EmailAktionArt", ""))
        Assert.Equal(CStr(Nummer), altatecClass.getREG("SendEmail_Korrnummer", ""))
        Assert.Equal("Entwurf " & Nummer, altatecClass.getREG("SendEmail_Betreff", ""))
        Assert.Equal("x@y.de", altatecClass.getREG("SendEmail_To", ""))
    End Sub
End Class
