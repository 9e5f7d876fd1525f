' Shows a spell-check dialog for one text that is passed in and out through a VB registry setting,
' stepping through the text box's spelling errors one at a time. When the window first renders, it
' reads the text. HTML input is reduced to plain text through a RangeHandler, which stays in
' _rangeHandler and is used later for replace-all and for rebuilding the result. Each correction
' calls ZeigeNaechstenFehler, which selects the next error and lists its suggestions. When no
' errors are left, Weiter sets commitChanges and closes the window, and the closing handler writes
' the text back only in that case.
Imports System
Imports System.IO
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Documents
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports Microsoft.Win32
Imports System.Windows.Markup

Public Class MainWindow


    ''' <summary>
    ''' Set only by HTMLToText, so it is Nothing for plain-text input. Every branch that tests it
    ''' chooses between the HTML-aware path and plain string handling.
    ''' </summary>
    Private _rangeHandler As RangeHandler

    ''' <summary>
    ''' Becomes True only in Weiter. Closing through F3 or the cancel button leaves it False, so the
    ''' stored text is not overwritten.
    ''' </summary>
    Dim commitChanges As Boolean = False

    Dim _username As String

    Dim wavVerzeichnis As String

    ''' <summary>
    ''' Folder for the .lex word files. It starts as the WAV path setting, falling back to the
    ''' application folder, and may be extended with a per-user subfolder.
    ''' </summary>
    Dim verzeichnis As String

    Dim textBackup As String

    ''' <summary>
    ''' Any exception during setup is caught here, so the window still opens with whatever fields
    ''' were already assigned.
    ''' </summary>
    Sub New()
        Try
            'This call is required by the designer.
            InitializeComponent()

            ' Any initialization after the InitializeComponent() call is required.
            Call LadeHintergrundfarbe()

            _username = GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "USERNAME_momentan", "NoName")

            ' verzeichnis is still Nothing on construction, so this branch runs every time the
            ' window is created.
            If String.IsNullOrEmpty(verzeichnis) Then
                wavVerzeichnis = GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "Pfad_WAV", System.AppDomain.CurrentDomain.BaseDirectory)
                verzeichnis = wavVerzeichnis
            End If

            ' The ToLower check matches "\wav\" in any case. For example, "C:\App\WAV\" with user
            ' "Max Muster" becomes "C:\App\WAV\UserHome\MaxMuster\Terminplaner\".
            If verzeichnis.ToLower.Contains("\wav\") Then
                verzeichnis &= "UserHome\"
                verzeichnis &= _username.Replace(" ", "") & "\"
                verzeichnis &= "Terminplaner\"
            End If

        Catch ex As Exception
        End Try
    End Sub


    Private Sub SpellCheckWindow_ContentRendered(sender As Object, e As EventArgs) Handles SpellCheckWindow.ContentRendered
        Try
            Dim textToCheck As String = GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "ABCRechtschreibung", "")

            textBackup = textToCheck

            ' For HTML, HTMLToText also creates _rangeHandler as a side effect, so the handler
            ' attached on the next line only exists for HTML input.
            If RangeHandler.isHTML(textToCheck) Then textToCheck = HTMLToText(textToCheck)


            ' The handler is attached before Text is assigned, so the initial fill also raises
            ' TextChanged through the RangeHandler.
            If _rangeHandler IsNot Nothing Then AddHandler txtSpelling.TextChanged, AddressOf _rangeHandler.txtChangedDelegate

            txtSpelling.Text = textToCheck

            ZeigeNaechstenFehler()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' F1 applies the suggestion, F2 replaces all, F3 closes without saving, F4 saves and closes,
    ''' F5 skips the current error and F6 ignores it.
    ''' </summary>
    Private Sub SpellCheckWindow_KeyDown(sender As Object, e As KeyEventArgs) Handles SpellCheckWindow.KeyDown

        Select Case e.Key
            Case Key.F1
                Call Aendern()

            Case Key.F2
                Call AlleAendern()

            Case Key.F3
                Me.Close()

            Case Key.F4
                Call Weiter()

            Case Key.F5
                Call ZeigeNaechstenFehler(skipCurrent:=True)

            Case Key.F6
                Call Ignorieren()

        End Select

    End Sub

    Private Sub Window_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs)
        ' When committing, plain text is saved as it stands in the box. HTML input is saved as the
        ' string returned by _rangeHandler.Apply.
        If commitChanges = True Then
            If _rangeHandler Is Nothing Then
                SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "ABCRechtschreibung", txtSpelling.Text)
                Exit Sub
            End If

            Dim resultString = _rangeHandler.Apply("")

            SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "ABCRechtschreibung", resultString)

        End If
    End Sub

    Private Sub Window_Closed(ByVal sender As Object, ByVal e As EventArgs)
        If commitChanges = True Then
            txtSpelling.SpellCheck.CustomDictionaries.Clear()
        End If

        ' Runs on every close, so words added through Ignorieren are ignored only for this
        ' session.
        File.Delete(verzeichnis & "dictionaryTEMP.lex")
    End Sub

    Private Sub btnBib_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnBib.Click
        addToDictionary()
    End Sub

    Private Sub btnAlleErsetzen_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnAlleErsetzen.Click
        AlleAendern()
    End Sub

    Private Sub btnWeiter_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnWeiter.Click
        Weiter()
    End Sub

    Private Sub btnAbbruch_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnAbbruch.Click
        Me.Close()
    End Sub

    Private Sub ListviewFehlerliste_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles ListviewFehlerliste.MouseDoubleClick
        If _rangeHandler IsNot Nothing Then
            ' The InsertedByCode flag is set before the replacement so that the RangeHandler's
            ' TextChanged delegate sees this edit as one made by code.
            _rangeHandler.InsertedByCode = True
        End If

        If txtSpelling.SelectedText.Length > 0 Then
            txtSpelling.SelectedText = CStr(ListviewFehlerliste.SelectedValue)
        End If

        ListviewFehlerliste.ItemsSource = Nothing

        Call ZeigeNaechstenFehler()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnOK.Click
        Aendern()
    End Sub

    Private Sub cboLang_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles cboLang.Loaded
        Dim languages As String() = New String() {"Deutsch", "Englisch"}
        cboLang.ItemsSource = languages
        ' Setting SelectedIndex raises SelectionChanged, which applies German as the spell-check
        ' language when the window loads.
        cboLang.SelectedIndex = 0
    End Sub

    Private Sub cboLang_SelectionChanged(ByVal sender As Object, ByVal e As SelectionChangedEventArgs) Handles cboLang.SelectionChanged

        ' PreAndPostreform accepts German spellings from both before and after the spelling
        ' reform.
        txtSpelling.SpellCheck.SpellingReform = SpellingReform.PreAndPostreform

        Select Case cboLang.SelectedValue
            Case "Deutsch"
                txtSpelling.Language = Markup.XmlLanguage.GetLanguage("de-DE")

            Case "Englisch"
                txtSpelling.Language = Markup.XmlLanguage.GetLanguage("en")
        End Select
    End Sub

    Private Sub txtSpelling_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles txtSpelling.Loaded
        LoadDictionary()
    End Sub

    Private Sub txtSpelling_MouseDoubleClick_1(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles txtSpelling.MouseDoubleClick
        ZeigeNaechstenFehler()
    End Sub

    Private Sub btnIgno_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnIgno.Click
        Ignorieren()
    End Sub

    Private Sub txtSpelling_LostFocus(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles txtSpelling.LostFocus
        e.Handled = True
    End Sub

    Private Sub ListviewFehlerliste_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ListviewFehlerliste.KeyDown
        If e.Key = Key.Enter Then
            Call Aendern()
        End If
    End Sub

    Private Sub txtSpelling_PreviewMouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles txtSpelling.PreviewMouseUp

    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnNext.Click
        Call ZeigeNaechstenFehler(skipCurrent:=True)
    End Sub

    ''' <summary>
    ''' The search starts at CaretIndex plus fromIndex, plus the selection length when skipCurrent
    ''' is set. For example, with the caret at 10 on the selected error "Haus", skipping starts the
    ''' search at 14, which passes over that error.
    ''' </summary>
    Private Sub ZeigeNaechstenFehler(Optional skipCurrent As Boolean = False, Optional fromIndex As Integer = 0)
        txtSpelling.Focus()

        Dim bufferLength As Integer = 0
        If skipCurrent = True Then
            bufferLength = txtSpelling.SelectedText.Length
        End If

        Dim indexOfNextSpellingError = txtSpelling.GetNextSpellingErrorCharacterIndex(txtSpelling.CaretIndex + bufferLength + fromIndex, LogicalDirection.Forward)

        ' A negative index means no error remains after the start point. Reaching the end this way
        ' commits the text and closes the window.
        If indexOfNextSpellingError < 0 Then
            Call Weiter()
            Exit Sub
        End If

        txtSpelling.Select(txtSpelling.GetNextSpellingErrorCharacterIndex(indexOfNextSpellingError, LogicalDirection.Forward), txtSpelling.GetSpellingErrorLength(indexOfNextSpellingError))

        Dim spellingError = txtSpelling.GetSpellingError(indexOfNextSpellingError)

        ListviewFehlerliste.ItemsSource = spellingError.Suggestions
        ' Preselecting the first suggestion lets Enter or F1 apply it at once. If the list is
        ' empty, nothing is selected and Aendern exits.
        ListviewFehlerliste.SelectedIndex = 0
    End Sub

    Private Sub LoadDictionary()
    End Sub

    Private Sub Weiter()
        commitChanges = True

        Me.Close()
    End Sub

    Private Sub Aendern()
        ' Without a selected suggestion there is nothing to insert, so the current error stays
        ' selected.
        If ListviewFehlerliste.SelectedItem Is Nothing Then
            Exit Sub
        End If

        If _rangeHandler IsNot Nothing Then
            _rangeHandler.InsertedByCode = True
        End If

        txtSpelling.SelectedText = ListviewFehlerliste.SelectedValue

        ListviewFehlerliste.ItemsSource = Nothing

        Call ZeigeNaechstenFehler()
    End Sub

    Private Sub AlleAendern()
        ' Both a chosen suggestion and a selected word are needed, because the selected text is
        ' the search term for the replacement.
        If ListviewFehlerliste.SelectedValue Is Nothing OrElse txtSpelling.SelectedText.Length = 0 Then
            Exit Sub
        End If

        ' Assigning Text below can reset the caret, so the saved position is passed as fromIndex
        ' and added to the caret index for the next search.
        Dim positionBefore As Integer = txtSpelling.CaretIndex

        If _rangeHandler IsNot Nothing Then
            txtSpelling.Text = _rangeHandler.ReplaceAll(txtSpelling.Text, txtSpelling.SelectedText, ListviewFehlerliste.SelectedValue)
        Else
            ' String.Replace is ordinal and case-sensitive, and it replaces every occurrence,
            ' including matches inside longer words.
            txtSpelling.Text = txtSpelling.Text.Replace(txtSpelling.SelectedText, ListviewFehlerliste.SelectedValue)
        End If

        Call ZeigeNaechstenFehler(fromIndex:=positionBefore)
    End Sub

    Private Sub Ignorieren()
        Try
            ' Appending to the file creates it if it is missing. Each ignored word goes on its own
            ' line.
            My.Computer.FileSystem.WriteAllText(verzeichnis & "dictionaryTEMP.lex", vbNewLine & txtSpelling.SelectedText.Trim, True)
        Catch ex As Exception
        End Try

        Call LoadDictionary()

        Call ZeigeNaechstenFehler()
    End Sub

    Private Sub addToDictionary()
        ' The custom dictionaries are cleared before the word is appended to the lasting
        ' dictionary.lex, unlike the session-only file that Ignorieren writes.
        txtSpelling.SpellCheck.CustomDictionaries.Clear()

        Try
            My.Computer.FileSystem.WriteAllText(verzeichnis & "dictionary.lex", vbNewLine & txtSpelling.SelectedText.Trim, True)
        Catch ex As Exception
        End Try

        Call LoadDictionary()

        Call ZeigeNaechstenFehler()
    End Sub

    'Auslesen der Stileinstellung für die SpellChecker Maske, um festzustellen, welche Farbe als Hintergrundfarbe genutzt werden soll
    Private Sub LadeHintergrundfarbe()
        ' Only the exact value "Office_Blue" selects blue. The default and every other style fall
        ' through to grey.
        Dim hintergrundFarbe As String = GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "altatec_style", "altatec")

        If "Office_Blue".Equals(hintergrundFarbe) Then
            'Hintergrundfarbe blau
            Me.Background = New BrushConverter().ConvertFrom("#BBCEFD")
        Else
            'Hintergrundfarbe grau --> Alle anderen Stile
            Me.Background = New BrushConverter().ConvertFrom("#E4E4DE")
        End If
    End Sub

    Public Function HTMLToText(ByVal HTMLCode As String) As String
        ' Each call replaces any earlier RangeHandler. The returned reducedString is the text the
        ' user edits, while the handler is kept for ReplaceAll and Apply.
        _rangeHandler = New RangeHandler(HTMLCode)

        Return _rangeHandler.reducedString
    End Function
End Class
