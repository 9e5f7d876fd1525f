Imports System.IO
Imports System.Text.RegularExpressions
Imports WeCantSpell.Hunspell

''' <summary>
''' The spelling engine of RenleFen. The words are checked by Hunspell (WeCantSpell.Hunspell) with the
''' dictionaries de_DE and en_US (.dic/.aff) from the program folder or /usr/share/hunspell. Ignored words
''' hold for this run; words added to the dictionary are kept in dictionary.lex of the user's folder.
''' </summary>
Public Class SpellCheck

    ' The same word pattern as SpellingTextbox.GetAllWordRanges.
    Private Const WortMuster As String = "[^\W\d](\w|[-']{1,2}(?=\w))*(-)?"

    Private Shared ReadOnly woerterbuecher As New Dictionary(Of String, WordList)
    Private Shared ReadOnly ignoriert As New HashSet(Of String)
    Private Shared ReadOnly eigeneWoerter As New HashSet(Of String)
    Private Shared aktuell As WordList
    Private Shared eigeneDatei As String

    ''' <summary>
    ''' Loads the user's own words and starts in German. The user's folder is found as in MainWindow:
    ''' Pfad_WAV, and below a "\wav\" folder UserHome\&lt;user&gt;\Terminplaner\.
    ''' </summary>
    Public Shared Sub Init()
        Dim verzeichnis As String = brinoFen.altatecClass.getREG("Pfad_WAV", AppDomain.CurrentDomain.BaseDirectory)
        If verzeichnis.ToLower.Contains("\wav\") Then
            verzeichnis += "UserHome\" & brinoFen.altatecClass.getREG("USERNAME_momentan", "NoName").Replace(" ", "") & "\Terminplaner\"
        End If
        eigeneDatei = verzeichnis & "dictionary.lex"

        eigeneWoerter.Clear()
        If File.Exists(eigeneDatei) Then
            For Each zeile As String In File.ReadAllLines(eigeneDatei)
                If zeile.Trim <> "" Then eigeneWoerter.Add(zeile.Trim)
            Next
        End If

        setLanguage("de")
    End Sub

    ''' <summary>True when a word of the text fails the check.</summary>
    Public Shared Function HasErrors(text As String) As Boolean
        For Each wort As Match In Regex.Matches(If(text, ""), WortMuster)
            If Not Spell(wort.Value) Then Return True
        Next
        Return False
    End Function

    ''' <summary>True when the word is right in the current language, ignored, or in the user's dictionary.</summary>
    Public Shared Function Spell(word As String) As Boolean
        If String.IsNullOrWhiteSpace(word) Then Return True
        word = word.Trim
        If ignoriert.Contains(word) OrElse eigeneWoerter.Contains(word) Then Return True
        ' A word may keep one trailing hyphen ("Vor- und Nachteile"); the word itself is checked.
        Return aktuell.Check(word.TrimEnd("-"c))
    End Function

    Public Shared Function Suggestions(word As String) As List(Of String)
        If String.IsNullOrWhiteSpace(word) Then Return New List(Of String)
        Return aktuell.Suggest(word.Trim).ToList()
    End Function

    ''' <summary>Ignores the word until the program ends.</summary>
    Public Shared Sub Add(word As String)
        If Not String.IsNullOrWhiteSpace(word) Then ignoriert.Add(word.Trim)
    End Sub

    ''' <summary>Adds the word to the user's dictionary (dictionary.lex), for this and later runs.</summary>
    Public Shared Sub AddToDictionary(word As String)
        If String.IsNullOrWhiteSpace(word) Then Return
        eigeneWoerter.Add(word.Trim)
        If eigeneDatei Is Nothing Then Return
        Dim ordner As String = Path.GetDirectoryName(eigeneDatei)
        If ordner <> "" AndAlso Not Directory.Exists(ordner) Then Directory.CreateDirectory(ordner)
        File.AppendAllText(eigeneDatei, word.Trim & vbCrLf)
    End Sub

    ''' <summary>"de" German (de_DE), "en" English (en_US); other values keep the language.</summary>
    Public Shared Sub setLanguage(shortcut As String)
        Dim name As String
        Select Case shortcut
            Case "de"
                name = "de_DE"
            Case "en"
                name = "en_US"
            Case Else
                Return
        End Select

        If Not woerterbuecher.ContainsKey(name) Then
            woerterbuecher(name) = WordList.CreateFromFiles(FindeWoerterbuch(name & ".dic"), FindeWoerterbuch(name & ".aff"))
        End If
        aktuell = woerterbuecher(name)
    End Sub

    Private Shared Function FindeWoerterbuch(datei As String) As String
        For Each ordner As String In {AppDomain.CurrentDomain.BaseDirectory, "/usr/share/hunspell"}
            Dim pfad As String = Path.Combine(ordner, datei)
            If File.Exists(pfad) Then Return pfad
        Next
        Throw New FileNotFoundException("Wörterbuch nicht gefunden", datei)
    End Function

End Class
