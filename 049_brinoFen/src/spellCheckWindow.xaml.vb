' A spell-check dialog that reads its text from the registry value "ABCRechtschreibung", shows it
' in the txtSpelling TextBox and walks through its spelling errors one at a time. If the text is
' HTML, HTMLToText stores a RangeHandler and only its reduced text is checked; that handler later
' produces the value written back. ZeigeNaechstenFehler selects each error and lists its
' suggestions, and Aendern, AlleAendern, Ignorieren and addToDictionary edit the text or the
' dictionaries and then call it again. When no error is left it calls Weiter, which sets
' commitChanges and closes, and SpellCheckWindow_Closing then writes the result to the same
' registry value. The per-user folder in verzeichnis, set in the constructor, holds dictionary.lex
' and dictionaryTEMP.lex for the whole session.
Option Compare Text

Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Markup
Imports System.Windows.Documents
Imports System.IO
Imports System.Xml.Serialization
Imports System.Windows.Controls.Primitives


''' <summary>
''' Interaction logic for SpellCheckWindow.xaml
''' </summary>
Partial Public Class spellCheckWindow
    Inherits Window

    ''' <summary>
    ''' Set only by HTMLToText; while it is Nothing, the plain TextBox text is what gets written
    ''' back.
    ''' </summary>
    Dim htmlRangeHandler As RangeHandler

    ''' <summary>
    ''' Becomes True only in Weiter, so closing through F3 or Abbruch writes nothing back and
    ''' discards the edits.
    ''' </summary>
    Dim commitChanges As Boolean = False
    Dim _username As String
    ''' <summary>
    ''' wavVerzeichnis is where german.lex is looked for; verzeichnis is the per-user folder for
    ''' dictionary.lex and dictionaryTEMP.lex.
    ''' </summary>
    Dim wavVerzeichnis As String
    Dim verzeichnis As String
    Dim textBackup As String

    ''' <summary>
    ''' Keeps the Loaded handler's work to a single run per window.
    ''' </summary>
    Dim FormSchonGeladenJN As Boolean = False
    Dim hatFehler As Boolean

    Public Sub New()

        Try
            InitializeComponent()
            'gray
            LadeHintergrundfarbe()
            ' Falls back to "NoName" when no current user is stored.
            _username = getREG("USERNAME_momentan", "NoName")

            If String.IsNullOrEmpty(verzeichnis) Then
                wavVerzeichnis = getREG("Pfad_WAV", AppDomain.CurrentDomain.BaseDirectory)
                verzeichnis = wavVerzeichnis
            End If
            ' Example: base "C:\App\WAV\" and user "Max Muster" give
            ' "C:\App\WAV\UserHome\MaxMuster\Terminplaner\"; without a "\wav\" segment,
            ' verzeichnis stays equal to wavVerzeichnis.
            If verzeichnis.ToLower.Contains("\wav\") Then
                verzeichnis += "UserHome\"
                verzeichnis += _username.Replace(" ", "") + "\"
                verzeichnis += "Terminplaner\"
            End If
            Me.Owner = Me
        Catch ex As Exception

        End Try

    End Sub

    Private Sub SpellCheckWindow_ContentRendered(sender As Object, e As EventArgs)


    End Sub


    Private Sub SpellCheckWindow_KeyDown(sender As Object, e As KeyEventArgs)

        ' F1 replaces, F2 replaces all, F3 cancels, F4 finishes and commits, F5 skips the current
        ' error, and F6 ignores it.
        Select Case e.Key
            Case Key.F1
                Aendern()
            Case Key.F2
                AlleAendern()
            Case Key.F3
                Me.Close()
            Case Key.F4
                Weiter()
            Case Key.F5
                ZeigeNaechstenFehler(True)
            Case Key.F6
                Ignorieren()
        End Select

    End Sub
    ''' <summary>
    ''' Make sure changes take place before writing the current value to the current range
    ''' </summary>
    Private Sub SpellCheckWindow_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs)
        If commitChanges Then
            'Only commit in closing if commit is true; otherwise, the
            'modified value is set to the current range
            If htmlRangeHandler Is Nothing Then
                WriteReg("ABCRechtschreibung", txtSpelling.Text)
            Else
                ' With HTML input, the stored value comes from htmlRangeHandler.Apply rather than
                ' from the TextBox text.
                Dim text As String = htmlRangeHandler.Apply("")
                WriteReg("ABCRechtschreibung", text)
            End If
        End If
    End Sub

    Private Sub SpellCheckWindow_Closed(sender As Object, e As EventArgs)
        If commitChanges Then
            txtSpelling.SpellCheck.CustomDictionaries.Clear()
        End If
        ' Removing the temporary file limits ignored words to this session; a failed delete is
        ' swallowed.
        Try
            System.IO.File.Delete(verzeichnis + "dictionaryTEMP.lex")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnBib_Click(sender As Object, e As RoutedEventArgs) Handles btnBib.Click

        'Add To Dictionary
        addToDictionary()

    End Sub

    Private Sub btnAlleErsetzen_Click(sender As Object, e As RoutedEventArgs) Handles btnAlleErsetzen.Click

        AlleAendern()

    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click

        Weiter()

    End Sub

    Private Sub btnAbbruch_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbruch.Click

        Me.Close()

    End Sub


    Private Sub ListviewFehlerliste_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles ListviewFehlerliste.MouseDoubleClick

        ' Flagged before the programmatic edit, because that edit raises TextChanged and reaches
        ' htmlRangeHandler.txtChangedDelegate, attached in Loaded.
        If Not htmlRangeHandler Is Nothing Then htmlRangeHandler.InsertedByCode = True
        'replace the selected text with the item
        If txtSpelling.SelectedText.Length > 0 Then txtSpelling.SelectedText = ListviewFehlerliste.SelectedValue
        ' The old suggestions are cleared before the next error fills the list again.
        ListviewFehlerliste.ItemsSource = Nothing
        'Gehe zum nächsten Fehler
        ZeigeNaechstenFehler()

    End Sub

    Private Sub btnOK_Click(sender As Object, e As RoutedEventArgs) Handles btnOK.Click

        'wenn auf Ersetzen geklickt wird
        Aendern()

    End Sub

    Private Sub cboLang_Loaded(sender As Object, e As RoutedEventArgs) Handles cboLang.Loaded

        'beim Laden das Dropdown-Menü mit Sprachen füllen
        cboLang.ItemsSource = New String() {"Deutsch", "Englisch"}
        ' Selecting index 0 raises SelectionChanged, so German checking is active from the start.
        cboLang.SelectedIndex = 0

    End Sub

    Private Sub cboLang_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cboLang.SelectionChanged

        txtSpelling.SpellCheck.SpellingReform = SpellingReform.PreAndPostreform

        ' Under Option Compare Text, these Case strings match without regard to case.
        Select Case cboLang.SelectedValue
            Case "Deutsch"
                'Add language specific spell checking
                txtSpelling.Language = XmlLanguage.GetLanguage("de-DE")
            Case "Englisch"
                txtSpelling.Language = XmlLanguage.GetLanguage("en")
        End Select

    End Sub

    ''' <summary>
    ''' Runs after the constructor, so verzeichnis is already set when the dictionary files are
    ''' created.
    ''' </summary>
    Private Sub txtSpelling_Loaded(sender As Object, e As RoutedEventArgs) Handles txtSpelling.Loaded

        'Spelling Wörterbücher laden
        Call LoadDictionary()

    End Sub

    Private Sub txtSpelling_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles txtSpelling.MouseDoubleClick

        'Wenn auf einen Fehler geklickt wird
        ZeigeNaechstenFehler()

    End Sub

    Private Sub btnIgno_Click(sender As Object, e As RoutedEventArgs) Handles btnIgno.Click

        'Wenn auf Ignorieren geklickt wird
        Ignorieren()

    End Sub

    Private Sub txtSpelling_LostFocus(sender As Object, e As RoutedEventArgs) Handles txtSpelling.LostFocus

        e.Handled = True

    End Sub

    Private Sub ListviewFehlerliste_KeyDown(sender As Object, e As KeyEventArgs) Handles ListviewFehlerliste.KeyDown

        'wenn die Enter-Taste gedrückt wird
        If e.Key = Key.Enter Then Aendern()


    End Sub

    Private Sub txtSpelling_PreviewMouseUp(sender As Object, e As MouseButtonEventArgs) Handles txtSpelling.PreviewMouseUp


    End Sub


    Private Sub btnNext_Click(sender As Object, e As RoutedEventArgs) Handles btnNext.Click
        'Wenn auf Next geklickt wird
        ZeigeNaechstenFehler(True)

    End Sub

    ''' <summary>
    ''' Searches forward from the caret plus the optional offsets. For example, with the caret at
    ''' 10, "Huas" selected and skipCurrent True, the search starts at 14, so the current error is
    ''' not found again. When no error is found, Weiter commits and closes.
    ''' </summary>
    Private Sub ZeigeNaechstenFehler(Optional skipCurrent As Boolean = False, Optional fromIndex As Integer = 0)

        'Next Spelling error
        txtSpelling.Focus()

        Dim selectedTextLength As Integer = 0 'So you can go through each misspelt word without changing it
        If skipCurrent Then 'This is set if the F5 button is pressed
            selectedTextLength = txtSpelling.SelectedText.Length
        End If

        Dim fromIndex1 As Integer = txtSpelling.GetNextSpellingErrorCharacterIndex(txtSpelling.CaretIndex + selectedTextLength + fromIndex, LogicalDirection.Forward)
        If fromIndex1 < 0 Then
            Weiter()
            Return
        End If
        ' The selection length is measured at fromIndex1, the error found by the first search.
        txtSpelling.Select(txtSpelling.GetNextSpellingErrorCharacterIndex(fromIndex1, LogicalDirection.Forward), txtSpelling.GetSpellingErrorLength(fromIndex1))

        ListviewFehlerliste.ItemsSource = txtSpelling.GetSpellingError(fromIndex1).Suggestions
        ' The top suggestion is preselected, so Enter or F1 applies it at once.
        ListviewFehlerliste.SelectedIndex = 0
        If String.IsNullOrEmpty(txtSpelling.SelectedText) Then
            hatFehler = False
        Else
            hatFehler = True
            ' The window is made visible only when an error was actually selected.
            Me.Visibility = Windows.Visibility.Visible
        End If
        ' Focus moves to the list so that Enter reaches ListviewFehlerliste_KeyDown and calls
        ' Aendern.
        ListviewFehlerliste.Focus()
    End Sub
    Private Function HatTextFehler() As Boolean

        Dim Fehler As Boolean
        ' Only the text from the caret onward is checked; a negative index means no error.
        If txtSpelling.GetNextSpellingErrorCharacterIndex(txtSpelling.CaretIndex, LogicalDirection.Forward) < 0 Then
            Fehler = False
        Else
            Fehler = True
        End If
        Return Fehler
    End Function

    ''' <summary>
    ''' Ensures the folder and both lexicon files exist, then registers them as custom dictionaries;
    ''' any exception is swallowed and leaves only the built-in checker.
    ''' </summary>
    Private Sub LoadDictionary()
        Try
            If DirExists(verzeichnis, False) = False Then
                System.IO.Directory.CreateDirectory(verzeichnis)
            End If

            'dictionary
            If FileExists(verzeichnis + "dictionary.lex") = False Then
                Dim altatecTexte As String
                ' Seeds a new dictionary.lex with these three spellings, one per line.
                altatecTexte = "altatec" & vbNewLine & "ALTATEC" & vbNewLine & "Altatec"
                Call My.Computer.FileSystem.WriteAllText(
                    verzeichnis + "dictionary.lex", altatecTexte, True)
            End If

            'dictionaryTemp
            Call My.Computer.FileSystem.WriteAllText(
                verzeichnis + "dictionaryTEMP.lex", "", True)

            ' german.lex is optional and is read from wavVerzeichnis, not from the per-user
            ' folder.
            If FileExists(System.IO.Path.Combine(wavVerzeichnis + "german.lex")) = True Then
                'german
                txtSpelling.SpellCheck.CustomDictionaries.Add(New Uri(System.IO.Path.Combine(wavVerzeichnis + "german.lex")))
            End If

            'dictionary.lex
            txtSpelling.SpellCheck.CustomDictionaries.Add(New Uri(verzeichnis + "dictionary.lex"))
            'dictionaryTemp.lex
            txtSpelling.SpellCheck.CustomDictionaries.Add(New Uri(verzeichnis + "dictionaryTEMP.lex"))

        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Reached from F4, Weiter, and ZeigeNaechstenFehler once no error remains.
    ''' </summary>
    Private Sub Weiter()
        commitChanges = True
        Me.Close()
    End Sub
    Private Sub Aendern()

        ' Without a selected suggestion, nothing is replaced and the current error stays selected.
        If ListviewFehlerliste.SelectedItem Is Nothing Then

        Else
            'Aendern
            If Not htmlRangeHandler Is Nothing Then htmlRangeHandler.InsertedByCode = True
            'replace the selected text with the item
            txtSpelling.SelectedText = ListviewFehlerliste.SelectedValue
            ListviewFehlerliste.ItemsSource = Nothing
            'Gehe zum nächsten Fehler
            ZeigeNaechstenFehler()
        End If
    End Sub

    Private Sub AlleAendern()
        If ListviewFehlerliste.SelectedValue Is Nothing Then

        Else
            'ALLE Aendern
            Dim fromIndex1 As Integer = txtSpelling.CaretIndex
            If Not htmlRangeHandler Is Nothing AndAlso txtSpelling.SelectedText.Length > 0 Then
                ' HTML input is replaced through the handler so that its mapping to the original
                ' markup is kept.
                txtSpelling.Text = htmlRangeHandler.ReplaceAll(txtSpelling.Text, txtSpelling.SelectedText, ListviewFehlerliste.SelectedValue)
            ElseIf txtSpelling.SelectedText.Length > 0 Then
                Dim ersatz As String = CType(ListviewFehlerliste.SelectedValue, String)
                ' The \b anchors replace whole words only: replacing "Huas" with "Haus" in "Huas
                ' und Huasboot" changes only the first word. The lambda inserts ersatz literally,
                ' so a "$" in it is not read as a group reference.
                txtSpelling.Text = System.Text.RegularExpressions.Regex.Replace(txtSpelling.Text, "\b" & System.Text.RegularExpressions.Regex.Escape(txtSpelling.SelectedText) & "\b", Function(m As System.Text.RegularExpressions.Match) ersatz)
            End If

            'Gehe zum nächsten Fehler
            ZeigeNaechstenFehler(False, fromIndex1)
        End If
    End Sub


    Private Sub Ignorieren()
        'ignorieren
        Try
            ' The trimmed word goes on its own line, and the reload lets the checker accept it for
            ' this session only.
            Call My.Computer.FileSystem.WriteAllText(
                            verzeichnis + "dictionaryTEMP.lex", vbNewLine & txtSpelling.SelectedText.Trim, True)
        Catch ex As Exception

        End Try
        Call LoadDictionary()
        'wenn ignorieren geklickt wird
        ZeigeNaechstenFehler()
    End Sub


    Private Sub addToDictionary()
        'Add To Dictionary
        txtSpelling.SpellCheck.CustomDictionaries.Clear()

        Try
            ' Unlike Ignorieren, this appends to the persistent dictionary.lex, so the word is
            ' accepted in later sessions too.
            My.Computer.FileSystem.WriteAllText(
                verzeichnis + "dictionary.lex", vbNewLine & txtSpelling.SelectedText.Trim, True)
        Catch ex As Exception

        End Try

        Call LoadDictionary()
        ZeigeNaechstenFehler()
    End Sub

    Private Sub LadeHintergrundfarbe()

        Dim x As String = getREG("ALTATECStyle", "gray")
        ' String.Equals compares ordinally, so only the exact "Office_Blue" picks the blue brush;
        ' any other value, including the default "gray", gives the grey one.
        If "Office_Blue".Equals(x) Then
            Me.Background = New BrushConverter().ConvertFrom("#BBCEFD")
        Else
            Me.Background = New BrushConverter().ConvertFrom("#E4E4DE")
        End If
    End Sub


    Public Function HTMLToText(HTMLCode As String) As String
        ' This side effect switches the whole window to HTML mode for writing back and replacing.
        htmlRangeHandler = New RangeHandler(HTMLCode)
        Return htmlRangeHandler.reducedString
    End Function

    Private Sub SpellCheckWindow_Activated(sender As Object, e As EventArgs) Handles Me.Activated


    End Sub

    Private Sub SpellCheckWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded


        If FormSchonGeladenJN = True Then Exit Sub
        FormSchonGeladenJN = True

        Try
            Dim workingText As String
            ' "Herts" is the text checked when the registry value is missing.
            workingText = getREG("ABCRechtschreibung", "Herts")
            textBackup = workingText
            If RangeHandler.isHTML(workingText) Then
                workingText = HTMLToText(workingText)
            End If
            If Not htmlRangeHandler Is Nothing Then
                ' Attached before Text is assigned, so the handler also sees the initial text.
                AddHandler txtSpelling.TextChanged, AddressOf htmlRangeHandler.txtChangedDelegate
            End If
            txtSpelling.Text = workingText    'vorhandenen Text WORD in Rechtschreib-datei schreiben damit geprüft wird
            If HatTextFehler() = False Then
                ' Text without errors closes the window right away with commitChanges still False,
                ' so nothing is written back.
                Me.Close()
            Else

                ZeigeNaechstenFehler()
            End If
        Catch ex As Exception

        End Try

    End Sub


End Class
