' Translates text passed in through stored settings and hands the result back the same way. The
' constructor reads the text and languages, picks a subscription key and starts a translation.
' DoWork sends the text to a web service on a background thread and switches to the UI thread
' through the Dispatcher to read and update controls. The result is written to TranslationZiel,
' both when it arrives and again on close, and in invisible mode it closes the application at
' once.
Imports brinoFen.altatecClass
Imports brinoFen
Imports System.Net
Imports System.Xml
Imports System.IO
Imports System.Threading
Imports System.Net.Http
Imports System.Text
Imports System.Web
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class TranslationWindow
    Dim keys() As String = {"<translator-subscription-key>"}
    Dim tokenProvider As AzureAuthToken

    Sub New()
        InitializeComponent()

        'randomly choose a key
        Dim keyChooser As New Random()
        ' Next(0, n) returns a value from 0 to n-1, so with one key the index is 0.
        Dim whichKey As Integer = keyChooser.Next(0, keys.Length)
        If whichKey = keys.Length Then whichKey = keys.Length - 1
        ' Built once per window and reused for every request in DoWork.
        tokenProvider = New AzureAuthToken(keys(whichKey))

        ' The caller passes the text in TranslationQuelle. Translation starts here in the
        ' constructor, so the combo boxes it reads the languages from are filled first.
        Dim quelle As String = getREG("TranslationQuelle", String.Empty)
        txtFrom.Text = quelle
        initComboboxes()
        Translate()
    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click
        closeMe()
    End Sub

    Dim bFertig As Boolean = False

    Private Sub MainWindow_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.Key
            Case Key.F2
                Translate()
            Case Key.F4
                closeMe()
                Return
        End Select
    End Sub

    ''' <summary>
    ''' Runs after the constructor's call, so the boxes are reset to the stored languages.
    ''' </summary>
    Private Sub MainWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        initComboboxes()
    End Sub

    Private Function CheckIfInvisibleMode() As Boolean
        Select Case getREG("TranslationOhneUI", "0")
            Case "0"
                Return False
            Case Else
                Return True
        End Select
    End Function

#Region "Private Methods"

    Private Sub initComboboxes()

        Dim languageFromKey As String = getREG("TranslationQuelleSpracheVon", "")
        Dim languageToKey As String = getREG("TranslationQuelleSpracheNach", "")

        If String.IsNullOrEmpty(languageFromKey) Then
            languageFromKey = LanguageCodes.cUndefined.ToString
        End If

        ' Example: a source of "de" gives the target "en", and any other source, including none,
        ' gives "de".
        If String.IsNullOrEmpty(languageToKey) Then
            If languageFromKey.Equals("de") Then
                languageToKey = "en"
            Else
                languageToKey = "de"
            End If
        End If


        ' Both boxes list the languages of one SprachContainer, and btnSwap searches comboQuelle's
        ' list for either box's item.
        Dim sCont As New SprachContainer
        comboQuelle.ItemsSource = sCont.Source
        comboZiel.ItemsSource = sCont.Source

        ' FirstOrDefault gives Nothing when no Sprache carries the code, which leaves the box
        ' without a selection.
        comboQuelle.SelectedItem = (From s As Sprache In CType(comboQuelle.ItemsSource, List(Of Sprache)) Where s.Code = Application.convertLanguageParameter(languageFromKey)).FirstOrDefault
        comboZiel.SelectedItem = (From s As Sprache In CType(comboZiel.ItemsSource, List(Of Sprache)) Where s.Code = Application.convertLanguageParameter(languageToKey)).FirstOrDefault

    End Sub

#End Region


    Private Sub btnStart_Click(sender As Object, e As RoutedEventArgs) Handles btnStart.Click

        Translate()

    End Sub

    Private Sub Translate()
        ' Nothing and "" both count as empty, so no request is sent.
        If String.IsNullOrEmpty(txtFrom.Text) Then
            MsgBox2("Geben Sie den zu übersetzenden Text ein.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        Else
            Me.Cursor = Cursors.Wait

            ' The busy state and wait cursor are cleared only by DoWork's final Dispatcher call.
            BusyIndicator.IsBusy = True

            Dim thread As System.Threading.Thread
            ' The blocking GetResponse in DoWork runs on this thread, so the window keeps
            ' responding meanwhile.
            thread = New System.Threading.Thread(AddressOf DoWork)
            thread.Start()
        End If
    End Sub

    Private Sub DoWork()
        Dim SourceText As String = String.Empty
        Dim SourceCode As LanguageCodes
        Dim TargetCode As LanguageCodes
        Dim ResultXml As XmlDocument

        ' Controls belong to the UI thread, and Invoke blocks until the values are copied.
        Me.Dispatcher.Invoke(Sub()
                                 SourceText = txtFrom.Text
                                 SourceCode = CType(comboQuelle.SelectedItem, Sprache).Code
                                 TargetCode = CType(comboZiel.SelectedItem, Sprache).Code
                             End Sub)

        Dim translation As String = ""
        Dim textToTranslate As String = SourceText
        ' UrlEncode turns { and } into %7b and %7d, so braces in the text are not read as format
        ' placeholders; {0} takes the target code and {1} the source code.
        Dim requestUri As String = String.Format(getREG("TranslationServiceURL", "https://api.microsofttranslator.com/v2/Http.svc/Translate") & "?text=" & HttpUtility.UrlEncode(textToTranslate) & "&to={0}&fr={1}", Sprache.Kuerzel(TargetCode), Sprache.Kuerzel(SourceCode))
        Dim translationRequest As WebRequest = WebRequest.Create(requestUri)
        ' A token is requested from the provider for each call and sent as a Bearer header.
        Dim authToken As String = "Bearer " & tokenProvider.GetAccessToken()
        translationRequest.Headers.Add("Authorization", authToken)
        Dim response As WebResponse = Nothing
        response = translationRequest.GetResponse()
        Dim responseStream As Stream = response.GetResponseStream()
        Dim encode As Encoding = Encoding.GetEncoding("utf-8")
        Dim translatedStream As New StreamReader(responseStream, encode)
        ResultXml = New XmlDocument()
        ResultXml.LoadXml(translatedStream.ReadToEnd())
        ' InnerText joins all text nodes, so a body like <string>Hallo</string> yields "Hallo".
        translation = ResultXml.InnerText
        WriteReg("TranslationZiel", translation)

        Me.Dispatcher.Invoke(Sub()
                                 ' Setting the text raises txtTo_TextChanged, which in invisible
                                 ' mode shuts the application down at once.
                                 txtTo.Text = ResultXml.InnerText
                                 Me.Cursor = Cursors.Arrow
                                 BusyIndicator.IsBusy = False
                                 bFertig = True
                             End Sub)
    End Sub

    Private Sub closeMe()
        ' Writes whatever txtTo holds now, so edits made to the result also reach TranslationZiel.
        WriteReg("TranslationZiel", txtTo.Text)
        Application.Current.Shutdown()
    End Sub

    Private Sub btnSwap_Click(sender As Object, e As RoutedEventArgs) Handles btnSwap.Click
        Try
            ' Kept before comboQuelle changes, because the target box needs the old source code.
            Dim languageFromKey As LanguageCodes = CType(comboQuelle.SelectedItem, Sprache).Code

            ' If either box has no selection, the cast throws before any assignment and the Catch
            ' leaves both boxes unchanged.
            comboQuelle.SelectedItem = (From s As Sprache In CType(comboQuelle.ItemsSource, List(Of Sprache)) Where s.Code = CType(comboZiel.SelectedItem, Sprache).Code).FirstOrDefault
            comboZiel.SelectedItem = (From s As Sprache In CType(comboQuelle.ItemsSource, List(Of Sprache)) Where s.Code = languageFromKey).FirstOrDefault

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Any change, including the first result from DoWork, closes the application when invisible
    ''' mode is set.
    ''' </summary>
    Private Sub txtTo_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtTo.TextChanged
        '' Mit einem Klick weiter
        If CheckIfInvisibleMode() Then
            closeMe()
        End If

    End Sub

End Class
