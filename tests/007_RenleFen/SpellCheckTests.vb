''' <summary>
''' RenleFen's engine (SpellCheck) as App.New and the spelling box use it: a German text with a wrong
''' word, the suggestions for it, and a word added to the user's dictionary (dictionary.lex in Pfad_WAV).
''' The engine is shared, so the tests run one after another.
''' </summary>
<Collection("SpellCheck")>
Public Class SpellCheckTests
    Implements IDisposable

    Private Shared ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "renlefen" & Process.GetCurrentProcess().Id) & Path.DirectorySeparatorChar
    Private ReadOnly pfadWAV As String = GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "Pfad_WAV", "")

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "Pfad_WAV", Ordner)
        SpellCheck.Init()
    End Sub

    <Fact>
    Public Sub GermanText_WrongWordIsFound_AndTheRightOneSuggested()
        Assert.False(SpellCheck.HasErrors("Das Haus steht am Ende der Straße."))
        Assert.True(SpellCheck.HasErrors("Das Huas steht am Ende der Straße."))
        Assert.False(SpellCheck.Spell("Huas"))
        Assert.Contains("Haus", SpellCheck.Suggestions("Huas"))
    End Sub

    <Fact>
    Public Sub English_ChecksWithTheEnglishDictionary()
        SpellCheck.setLanguage("en")
        Assert.True(SpellCheck.Spell("house"))
        Assert.False(SpellCheck.Spell("Straße"))
        SpellCheck.setLanguage("de")
        Assert.True(SpellCheck.Spell("Straße"))
    End Sub

    <Fact>
    Public Sub AddedToDictionary_StaysForTheNextRun_IgnoredWordPasses()
        SpellCheck.Add("Knurzelwort")
        SpellCheck.AddToDictionary("Altatecwort")
        Assert.False(SpellCheck.HasErrors("Knurzelwort und Altatecwort"))
        Assert.True(File.Exists(Ordner & "dictionary.lex"))

        SpellCheck.Init()
        Assert.True(SpellCheck.Spell("Altatecwort"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If pfadWAV = "" Then DeleteSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "Pfad_WAV") Else SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "Pfad_WAV", pfadWAV)
        Directory.Delete(Ordner, True)
    End Sub

End Class
