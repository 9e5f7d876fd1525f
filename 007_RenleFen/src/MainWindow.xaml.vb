' Runs a spell-check dialog over one text held in stored settings. The constructor sets the
' background and builds a per-user folder path. When content is rendered, the text under
' "ABCRechtschreibung" goes into txtSpelling and the first error is shown. Function keys, buttons
' and list gestures route to Aendern, AlleAendern, Ignorieren, addToDictionary or Weiter. The
' first four edit the text and then call ZeigeNaechstenFehler, which finds the next error and
' refreshes the suggestion list. Closing writes the text back only when commitChanges is set, and
' only Weiter sets it.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports Telerik.Windows.Controls.Input

''' <summary>
''' Interaction logic for MainWindow.xaml
''' </summary>
Partial Public Class MainWindow
#Region "Initialize"
    Private currentRangeHandler As RangeHandler
    ''' <summary>
    ''' Stays False unless Weiter runs, so closing by F3 or btnAbbruch leaves the stored text
    ''' untouched.
    ''' </summary>
    Private commitChanges As Boolean = False
    Private _username As String
    Private wavVerzeichnis As String
    Private verzeichnis As String
    Private textBackup As String

    Public Sub New()
        Try
            InitializeComponent()
            LadeHintergrundfarbe()
            _username = brinoFen.altatecClass.getREG("USERNAME_momentan", "NoName")
            ' The field has no initializer, so verzeichnis is always Nothing here and this branch
            ' always runs.
            If String.IsNullOrEmpty(verzeichnis) Then
                wavVerzeichnis = brinoFen.altatecClass.getREG("Pfad_WAV", AppDomain.CurrentDomain.BaseDirectory)
                verzeichnis = wavVerzeichnis
            End If
            ' The match ignores case, e.g. "C:\Data\WAV\" with user "A B" becomes
            ' "C:\Data\WAV\UserHome\AB\Terminplaner\".
            If verzeichnis.ToLower.Contains("\wav\") Then
                verzeichnis += "UserHome\"
                verzeichnis += _username.Replace(" ", "") + "\"
                verzeichnis += "Terminplaner\"
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub SpellCheckWindow_ContentRendered(sender As Object, e As EventArgs) Handles SpellCheckWindow.ContentRendered
        Try
            Dim textToCheck As String = brinoFen.altatecClass.getREG("ABCRechtschreibung", "Herts")
            textBackup = textToCheck
            txtSpelling.FocusRichTextbox()
            ' The control receives the raw stored text, before any HTML check on the local copy.
            txtSpelling.Text = textToCheck

            If RangeHandler.isHTML(textToCheck) Then textToCheck = HTMLToText(textToCheck)

            ' The TextChanged hook is attached only when a range handler exists; otherwise no
            ' extra handler is wired.
            If Me.currentRangeHandler IsNot Nothing Then
                AddHandler txtSpelling.TextChanged, AddressOf currentRangeHandler.txtChangedDelegate
            End If

            ' The caret is reset to the start before the first FindNextError call.
            txtSpelling.MoveCaretToStart()
            Me.ZeigeNaechstenFehler()
        Catch ex As Exception

        End Try

    End Sub
#End Region


    Private Sub SpellCheckWindow_KeyDown(sender As Object, e As KeyEventArgs) Handles SpellCheckWindow.KeyDown
        Select Case e.Key
            Case Key.F1
                Aendern()

            Case Key.F2
                AlleAendern()

            Case Key.F3
                Close()

            Case Key.F4
                Weiter()

            Case Key.F5
                ' F5 and btnNext pass skipCurrent True; the other actions call
                ' ZeigeNaechstenFehler without arguments.
                ZeigeNaechstenFehler(True)

            Case Key.F6
                Ignorieren()
            Case Key.F7
                addToDictionary()
            Case Key.F8
            Case Key.F9

        End Select


    End Sub

#Region "Close"


    Private Sub Window_Closing(sender As Object, e As CancelEventArgs)
        ' When a range handler exists, its Apply result is stored, and an empty result writes
        ' nothing. Without a handler, the control's current text is stored as is.
        If commitChanges Then
            If Me.currentRangeHandler Is Nothing Then
                brinoFen.altatecClass.WriteReg("ABCRechtschreibung", txtSpelling.Text)
                Return
            End If
            Dim value = Me.currentRangeHandler.Apply("")
            If String.IsNullOrEmpty(value) Then Return
            brinoFen.altatecClass.WriteReg("ABCRechtschreibung", value)
        End If
    End Sub

    Private Sub Window_Closed(sender As Object, e As EventArgs)
    End Sub
#End Region

#Region "Kontrollleiste"

    Private Sub btnBib_Click(sender As Object, e As RoutedEventArgs) Handles btnBib.Click
        addToDictionary()
    End Sub

    Private Sub btnAlleErsetzen_Click(sender As Object, e As RoutedEventArgs) Handles btnAlleErsetzen.Click
        AlleAendern()
    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click
        Weiter()
    End Sub

    Private Sub btnAbbruch_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbruch.Click
        Close()
    End Sub

    Private Sub ListviewFehlerliste_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles ListviewFehlerliste.MouseDoubleClick

        Aendern()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As RoutedEventArgs) Handles btnOK.Click
        Aendern()
    End Sub

    Private Sub cboLang_Loaded(sender As Object, e As RoutedEventArgs) Handles cboLang.Loaded
        ' Setting SelectedIndex to 0 raises SelectionChanged, so the control starts in "de".
        cboLang.ItemsSource = {"Deutsch", "Englisch"}
        cboLang.SelectedIndex = 0
    End Sub

    Private Sub cboLang_SelectionChanged(sender As Object, e As Controls.SelectionChangedEventArgs) Handles cboLang.SelectionChanged
        Select Case cboLang.SelectedValue
            Case "Deutsch"
                txtSpelling.setLanguage("de")
            Case "Englisch"
                txtSpelling.setLanguage("en")
        End Select
    End Sub

    Private Sub btnIgno_Click(sender As Object, e As RoutedEventArgs) Handles btnIgno.Click
        Ignorieren()
    End Sub
#End Region

#Region "KeyEingaben"

    Private Sub txtSpelling_LostFocus(sender As Object, e As RoutedEventArgs) Handles txtSpelling.LostFocus
        ' Marks the routed LostFocus event as handled so it goes no further up the tree.
        e.Handled = True
    End Sub

    Private Sub ListviewFehlerliste_KeyDown(sender As Object, e As KeyEventArgs) Handles ListviewFehlerliste.KeyDown

        If e.Key = Key.Enter Then
            Aendern()
        End If
    End Sub

    Private Sub txtSpelling_PreviewMouseUp(sender As Object, e As MouseButtonEventArgs) Handles txtSpelling.PreviewMouseUp
    End Sub


#End Region


    Private Sub btnNext_Click(sender As Object, e As RoutedEventArgs) Handles btnNext.Click
        ZeigeNaechstenFehler(True)
    End Sub

    Private Sub ZeigeNaechstenFehler(Optional ByVal skipCurrent As Boolean = False, Optional ByVal fromIndex As Integer = 0)
        ' The search and the suggestion refresh always run in this order, so the list shows
        ' suggestions for the error just found.
        txtSpelling.FindNextError()
        setSuggestions()
        Return
    End Sub

    Private Sub setSuggestions()
        ListviewFehlerliste.ItemsSource = txtSpelling.Suggestions
        ' Preselecting the first suggestion and focusing the list lets Enter, F1 or a double-click
        ' apply it at once through Aendern.
        ListviewFehlerliste.SelectedIndex = 0
        ListviewFehlerliste.Focus()
    End Sub

    Private Sub Weiter()
        commitChanges = True
        Close()
    End Sub

    Private Sub Aendern()
        ' With nothing selected, nothing is replaced and the current error stays shown.
        If ListviewFehlerliste.SelectedItem IsNot Nothing Then
            ' When HasSelectionSpaceSuffix is true, a space is appended to the replacement.
            If txtSpelling.HasSelectionSpaceSuffix Then
                txtSpelling.overwriteSelection(ListviewFehlerliste.SelectedValue & " ")
            Else
                txtSpelling.overwriteSelection(ListviewFehlerliste.SelectedValue)
            End If

            ZeigeNaechstenFehler()
        End If
    End Sub

    Private Sub AlleAendern()
        ' Any exception from OverwriteAll or the following search is caught, and the dialog stays
        ' as it is.
        Try
            txtSpelling.OverwriteAll(ListviewFehlerliste.SelectedValue)
            ZeigeNaechstenFehler()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Ignorieren()
        ' Ignorieren and addToDictionary both pass AktuellerFehler, redraw the underlines and move
        ' on; they differ only in calling Add or AddToDictionary.
        txtSpelling.Add(txtSpelling.AktuellerFehler)
        txtSpelling.UnderLine()
        ZeigeNaechstenFehler()
    End Sub

    Private Sub addToDictionary()
        txtSpelling.AddToDictionary(txtSpelling.AktuellerFehler)
        txtSpelling.UnderLine()
        ZeigeNaechstenFehler()
    End Sub

    Private Sub LadeHintergrundfarbe()
        Dim hintergrundfarbe As String

        hintergrundfarbe = brinoFen.altatecClass.getREG("altatec_style", "altatec")
        ' The comparison is exact and case-sensitive; any other style value, including the
        ' fallback, gets the second colour.
        If "Office_Blue".Equals(hintergrundfarbe) Then
            Me.Background = DirectCast(New BrushConverter().ConvertFrom("#BBCEFD"), Brush)
        Else
            Me.Background = DirectCast(New BrushConverter().ConvertFrom("#E4E4DE"), Brush)
        End If

    End Sub

    Function HTMLToText(ByVal HTMLCode As String) As String
        Dim Result As String

        Result = HTMLCode

        Return Result
    End Function

    Private Sub txtSpelling_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtSpelling.TextChanged

    End Sub

    Private Sub txtSpelling_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles txtSpelling.MouseDoubleClick
        ' Reloads txtSpelling.Suggestions without a new search, so the list reflects whatever the
        ' control reports after the double-click.
        setSuggestions()
    End Sub

End Class
