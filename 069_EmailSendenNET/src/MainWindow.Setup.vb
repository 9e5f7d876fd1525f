' Sets up the mail editor window: the constructor hides and shrinks the window and binds the
' attachment list. Window_Loaded fills the theme and connection fields, then starts a one-second
' timer and the admin close watcher. MainWindow_OnLoaded registers the HTML editor's dialog
' factories and configures spell checking. GleichSendenJN, read once on load, decides whether
' dictionaries are touched at all: when it is "1", the RS methods do nothing. The spell-check
' language comes first from the customer's BasisNr in the adressen table and later from three
' mutually exclusive ribbon toggles, while connection fields round-trip through stored settings
' with passwords passed through Verschlüsseln/Entschlüsseln.
Imports System.ComponentModel
Imports System.Data.Odbc
Imports System.IO
Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Automation.Peers
Imports System.Windows.Threading
Imports brinoFen
Imports brinoFen.GardeBex
Imports brinoFen.GardeBex.LantelixDialog
Imports EmailSenden.NET.Dialogs
Imports SpiceLogic.WpfHtmlEditor
Imports SpiceLogic.WpfHtmlEditor.Domain.Dialogs
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media
Imports MySql.Data.MySqlClient
Imports Telerik.Windows.Controls
Imports System.Data.Common

Partial Public Class MainWindow
    Inherits Window

    Public Property FontNameList As List(Of String)
    Public Property FontSizeList As List(Of Integer)
    Public Property SelectedFontName As String
    ''' <summary>
    ''' Bound to lbxAttachment as its ItemsSource in the constructor, so items added here appear in
    ''' the list without further refresh.
    ''' </summary>
    Public Property Attachment As Collections.ObjectModel.ObservableCollection(Of ListBoxAttachmentItem)

    ''' <summary>
    ''' Keys are built from the window's Name property, e.g. a Name of "MainWindow" writes
    ''' "POS_MainWindow_Top" and "POS_MainWindow_Left".
    ''' </summary>
    Private Sub setWindowPosition(top As Double, left As Double)
        altatecClass.WriteReg($"POS_{Name}_Top", top)
        altatecClass.WriteReg($"POS_{Name}_Left", left)
    End Sub

    ''' <summary>
    ''' Called from Window_Loaded; the theme list is filled before the connection fields are loaded
    ''' from stored settings.
    ''' </summary>
    Private Sub initTemplate()
        fillThemes()
        fillConnectionSettings()
    End Sub

    ''' <summary>
    ''' The stored value is the string "true" or "false"; only an exact "true" counts as visible, so
    ''' "True" or a missing key read as hidden.
    ''' </summary>
    Public Property ShowFooter As Boolean
        Get
            ' Without a footer toolbar, the getter reports False and neither reads the setting nor
            ' touches visibility.
            If wpfHtmlEditor1.ToolbarFooter Is Nothing Then Return False
            Dim visible As Boolean
            Select Case altatecClass.getREG(FOOTER_REG, "false")
                Case "true"
                    visible = True
                Case Else
                    visible = False
            End Select

            ' Reading the property also applies the stored state to the footer, so a plain read
            ' changes the UI.
            If visible Then
                wpfHtmlEditor1.ToolbarFooter.Visibility = Visibility.Visible
            Else
                wpfHtmlEditor1.ToolbarFooter.Visibility = Visibility.Collapsed
            End If

            Return visible
        End Get
        Set(value As Boolean)
            If wpfHtmlEditor1.ToolbarFooter IsNot Nothing Then
                altatecClass.WriteReg(FOOTER_REG, If(value, "true", "false"))

                If (value) Then
                    wpfHtmlEditor1.ToolbarFooter.Visibility = Visibility.Visible
                Else
                    wpfHtmlEditor1.ToolbarFooter.Visibility = Visibility.Collapsed
                End If
            End If

            ' PropertyChanged is raised even when there is no footer toolbar and nothing was
            ' written.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(NameOf(ShowFooter)))
        End Set
    End Property
    ''' <summary>
    ''' Adds every Theme value except None, then preselects the theme currently active in
    ''' LantelixThemeManager.
    ''' </summary>
    Private Sub fillThemes()
        For Each theme As Enums.Theme In System.Enum.GetValues(GetType(Enums.Theme))
            If theme <> Enums.Theme.None Then
                cbxThemes.Items.Add(theme)
            End If
        Next
        cbxThemes.SelectedItem = LantelixThemeManager.Theme
    End Sub

    Private Sub fillConnectionSettings()
        tbxServer.Text = altatecClass.getREG("ODBCSERVER", "")
        tbxDatabase.Text = altatecClass.getREG("ODBCDBName", "")
        tbxUser.Text = altatecClass.getREG("ODBCUser", "")
        ' Stored passwords are decoded with key 1, the same key btnSaveConnection passes to
        ' Verschlüsseln, so both sides must keep matching keys.
        pwbPasswordDatabase.PasswortFeld.Password = altatecClass.Entschlüsseln(altatecClass.getREG("ODBCKennwort", ""), 1)
        tbxPort.Text = altatecClass.getREG("ODBCPORT", "")
        tbxVPN.Text = altatecClass.getREG("VPNConnect", "")
        pwbPasswordUser.PasswortFeld.Password = altatecClass.Entschlüsseln(altatecClass.getREG("USERPWD_momentan", ""), 1)
        ' Sets the current user name that btnSaveConnection_Click later uses to look up the
        ' password to compare against.
        altatecClass.Username = altatecClass.getREG("USERNAME_momentan", "")
    End Sub

    ''' <summary>
    ''' Applies the chosen theme immediately and reinitialises the window control.
    ''' </summary>
    Private Sub cbxThemes_SelectionChanged(sender As Object, e As Controls.SelectionChangedEventArgs)
        LantelixThemeManager.Theme = cbxThemes.SelectedItem

        LantelixWindow.LantelixWindowControl.Init(False, False, True)

        ' The first call only arms userChangedTheme, with no prompt; every later change shows the
        ' restart message.
        If userChangedTheme Then
            altatecClass.MsgBox2("Bitte starten Sie das Programm neu.", MessageBoxButton.OK, , MessageBoxImage.Information)
        Else
            userChangedTheme = True
        End If

        setThemeForHTMLEditor(LantelixThemeManager.Theme)
    End Sub

    Private Sub setThemeForHTMLEditor(theme As Enums.Theme)

        Select Case theme
            Case Enums.Theme.Black
            Case Enums.Theme.Blue
            Case Enums.Theme.Red
            Case Enums.Theme.White
        End Select
    End Sub

    ''' <summary>
    ''' GleichSendenJN is read first because every spell-check step below, and the RS methods,
    ''' depend on it.
    ''' </summary>
    Public Sub MainWindow_OnLoaded(sender As Object, e As RoutedEventArgs)
        GleichSendenJN = altatecClass.getREG("SendEmail_GleichSenden", "0").Trim()

        ' Each editor dialog is produced by a factory method from this class, so every time the
        ' editor opens a dialog it gets a fresh instance.
        wpfHtmlEditor1.Dialog.CreateImageDialogMethod = AddressOf ImageDialog
        wpfHtmlEditor1.Dialog.CreateHyperlinkDialogMethod = AddressOf HyperlinkDialog
        wpfHtmlEditor1.Dialog.CreateSearchDialogMethod = AddressOf SearchDialog
        wpfHtmlEditor1.Dialog.CreateSpellcheckerDialogMethod = AddressOf SpellCheckerDialog
        wpfHtmlEditor1.Dialog.CreateSymbolDialogMethod = AddressOf SymbolDialog
        wpfHtmlEditor1.Dialog.CreateTableCellDialogMethod = AddressOf TableCellDialog
        wpfHtmlEditor1.Dialog.CreateTableDialogMethod = AddressOf TableDialog
        wpfHtmlEditor1.Dialog.CreateYouTubeVideoInsertDialogMethod = AddressOf YouTubeVideoInsertDialog

        wpfHtmlEditor1.ToolbarFooter.Visibility = Visibility.Collapsed

        ' With GleichSendenJN = "1", keystroke spell checking is switched off and no dictionary is
        ' configured; otherwise the German dictionary files are loaded from the program folder and
        ' a missing file is reported but not fatal.
        If GleichSendenJN = "1" Then
            wpfHtmlEditor1.SpellCheckOptions.FireInlineSpellCheckingOnKeyStroke = False
        Else
            If altatecClass.FileExists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "de_DE_frami.dic")) Then
                wpfHtmlEditor1.SpellCheckOptions.DictionaryFile.DictionaryFilePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "de_DE_frami.dic")
            Else
                altatecClass.MsgBox2("Kann Datei '" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "de_DE_frami.dic") & "' nicht finden!", MessageBoxButton.OK, , MessageBoxImage.Information)
            End If

            If altatecClass.FileExists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "de_DE_frami.aff")) Then
                wpfHtmlEditor1.SpellCheckOptions.DictionaryFile.AffixFilePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "de_DE_frami.aff")
            Else
                altatecClass.MsgBox2("Kann Datei '" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "de_DE_frami.aff") & "' nicht finden!", MessageBoxButton.OK, , MessageBoxImage.Information)
            End If

            If altatecClass.FileExists(Path.Combine(altatecClass.gWAVPfad, "curly_underline_for_spell_checker.gif")) Then
                wpfHtmlEditor1.SpellCheckOptions.CurlyUnderlineImageFilePath = Path.Combine(altatecClass.gWAVPfad, "curly_underline_for_spell_checker.gif")
            End If

            ' The user dictionary is set only when the local user folder exists; otherwise the
            ' editor keeps its default.
            If altatecClass.DirExists(altatecClass.gLocalUserPath, False) Then
                wpfHtmlEditor1.SpellCheckOptions.DictionaryFile.UserDictionaryFilePath = altatecClass.gLocalUserPath & "\user_dictionary.dic"
            End If

            wpfHtmlEditor1.SpellCheckOptions.IgnoreAllCapsWords = True
            wpfHtmlEditor1.SpellCheckOptions.IgnoreEmails = True
            wpfHtmlEditor1.SpellCheckOptions.IgnoreHtml = True
            wpfHtmlEditor1.SpellCheckOptions.IgnoreUrls = True
            wpfHtmlEditor1.SpellCheckOptions.IgnoreWordsWithNumbers = True
        End If

        ' Clearing the undo stack after setup stops the user from undoing the initial editor
        ' state.
        wpfHtmlEditor1.Editor.ClearUndoStack()
        ' German is checked as the default before KundenRechtschreibSprache runs, which may switch
        ' to another language from the customer record.
        tgl_btn_DE.IsChecked = True
        KundenRechtschreibSprache()
        fillData()
        GetFirmaText()

    End Sub

    ''' <summary>
    ''' Picks the spell-check language from the customer's BasisNr. A non-numeric number, no
    ''' matching row or any exception all fall back to German.
    ''' </summary>
    Private Sub KundenRechtschreibSprache()
        Dim AltatecNr As String = altatecClass.getREG("SendEmail_ALTATECNummer", "")
        Dim firmaSpracheVorhanden As Boolean = False

        Try
            If IsNumeric(AltatecNr) Then
                Dim sql As String = "SELECT BasisNr FROM adressen Where ALTATECNummer=@AltatecNr;"
                Dim cn As MySqlConnection = New MySqlConnection With {
                    .ConnectionString = altatecClass.DB_ConnString
                }
                Dim command As MySqlCommand = New MySqlCommand()
                command.Connection = cn

                command.CommandText = sql
                command.Parameters.AddWithValue("@AltatecNr", AltatecNr)

                cn.Open()

                Dim reader As MySqlDataReader
                reader = command.ExecuteReader()

                Dim BasisNr As String
                While reader.Read
                    firmaSpracheVorhanden = True
                    ' The value is lowercased and trimmed before matching, e.g. " Französisch "
                    ' becomes "französisch" and selects French.
                    BasisNr = altatecClass.DBNullConverterString(reader.Item("BasisNr").ToString().ToLower().Trim())
                    ' "deutsch" or empty selects German, "französisch" selects French and any
                    ' other text selects English. If several rows match, each one is applied in
                    ' turn, so the last row decides.
                    Select Case BasisNr
                        Case "deutsch", ""
                            RSDeutsch()
                        Case "französisch"
                            RSFranzösisch()
                        Case Else
                            RSEnglisch()
                    End Select
                End While
            Else
                RSDeutsch()
            End If

            If Not firmaSpracheVorhanden Then
                RSDeutsch()
            End If
        Catch ex As Exception
            RSDeutsch()
        End Try
    End Sub

    ''' <summary>
    ''' Builds "number / company / gASPNummer", e.g. "123 / Muster / 7". A non-numeric number or any
    ''' exception leaves tbxFirma unchanged.
    ''' </summary>
    Private Sub GetFirmaText()
        Dim AltatecNr As String = altatecClass.getREG("SendEmail_ALTATECNummer", "")

        Try
            If IsNumeric(AltatecNr) Then
                Dim Firma As String = altatecClass.getFirma(AltatecNr)

                Firma = AltatecNr & " / " & Firma & " / " & altatecClass.gASPNummer
                Firma = Firma.Trim()

                tbxFirma.Text = Firma
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The three language toggles act as a radio group: checking one applies its dictionary and
    ''' unchecks the other two.
    ''' </summary>
    Private Sub RadRibbonToggleButton_EN_Checked(sender As Object, e As RoutedEventArgs)
        RSEnglisch()
        tgl_btn_DE.IsChecked = False
        tgl_btn_FR.IsChecked = False
    End Sub

    Private Sub RadRibbonToggleButton_DE_Checked(sender As Object, e As RoutedEventArgs)
        RSDeutsch()
        tgl_btn_EN.IsChecked = False
        tgl_btn_FR.IsChecked = False
    End Sub

    Private Sub RadRibbonToggleButton_FR_Checked(sender As Object, e As RoutedEventArgs)
        RSFranzösisch()
        tgl_btn_EN.IsChecked = False
        tgl_btn_DE.IsChecked = False
    End Sub

    Private Sub RadRibbonToggleButton_EN_Unchecked(sender As Object, e As RoutedEventArgs)
    End Sub

    Private Sub RadRibbonToggleButton_DE_Unchecked(sender As Object, e As RoutedEventArgs)
    End Sub

    Private Sub RadRibbonToggleButton_FR_Unchecked(sender As Object, e As RoutedEventArgs)
    End Sub

    ''' <summary>
    ''' Swaps both dictionary and affix paths, then forces an inline recheck so existing text is
    ''' marked against the new language; skipped when GleichSendenJN is "1".
    ''' </summary>
    Private Sub RSEnglisch()
        If GleichSendenJN <> "1" Then
            wpfHtmlEditor1.SpellCheckOptions.DictionaryFile.DictionaryFilePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "en_US.dic")
            wpfHtmlEditor1.SpellCheckOptions.DictionaryFile.AffixFilePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "en_US.aff")
            wpfHtmlEditor1.ForceInlineSpellCheck()
        End If
    End Sub

    Private Sub RSDeutsch()
        If GleichSendenJN <> "1" Then
            wpfHtmlEditor1.SpellCheckOptions.DictionaryFile.DictionaryFilePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "de_DE_frami.dic")
            wpfHtmlEditor1.SpellCheckOptions.DictionaryFile.AffixFilePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "de_DE_frami.aff")
            wpfHtmlEditor1.ForceInlineSpellCheck()
        End If
    End Sub

    Private Sub RSFranzösisch()
        If GleichSendenJN <> "1" Then
            wpfHtmlEditor1.SpellCheckOptions.DictionaryFile.DictionaryFilePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "fr_FR.dic")
            wpfHtmlEditor1.SpellCheckOptions.DictionaryFile.AffixFilePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "fr_FR.aff")
            wpfHtmlEditor1.ForceInlineSpellCheck()
        End If
    End Sub

    ''' <summary>
    ''' Factory registered in MainWindow_OnLoaded as the editor's image dialog creator; it returns a
    ''' new dialog on each call, like the factories below.
    ''' </summary>
    Public Function ImageDialog() As IImageDialog
        Return New ImageDialog
    End Function

    Public Function HyperlinkDialog() As IHyperlinkDialog
        Return New HyperLinkDialog
    End Function

    Public Function SearchDialog() As ISearchDialog
        Return New SearchWindow
    End Function

    Public Function SpellCheckerDialog() As ISpellCheckerDialog
        Return New SpellCheckerDialog
    End Function

    Public Function SymbolDialog() As ISymbolDialog
        Return New SymbolDialog
    End Function

    Public Function TableCellDialog() As ITableCellDialog
        Return New TableCellPropertiesDialog
    End Function

    Public Function TableDialog() As ITableDialog
        Return New TablePropertiesDialog
    End Function

    Public Function YouTubeVideoInsertDialog() As IYouTubeVideoInsertDialog
        Return New YouTubeVideoInsertDialog
    End Function

    ''' <summary>
    ''' Delegates to the WindowHelper created with this window and the key "EmailSenden_Window".
    ''' </summary>
    Public Sub btnFensterPos_Click()
        Call winHelp.SpeichereFensterParameter()
    End Sub

    ''' <summary>
    ''' Tests the values currently typed into the fields, not the saved ones. pooling=false forces a
    ''' real new connection, and the test query "SELECT 1;" succeeds whenever a DataTable comes
    ''' back.
    ''' </summary>
    Private Sub btnTestConnection_Click(sender As Object, e As RoutedEventArgs)
        Dim user As String
        Dim pwd As String
        Dim connstring As String
        user = tbxUser.Text
        pwd = pwbPasswordDatabase.PasswortFeld.Password
        Me.Cursor = Cursors.Wait
        ' Connect Timeout is given in seconds by the MySQL connector, so this waits up to 1000
        ' seconds for a server that does not answer.
        connstring = "server=" & tbxServer.Text & ";" & "user id=" & user & "; " & "password=" & pwd & "; " & "database=" & tbxDatabase.Text & "; " & "port=" & tbxPort.Text & "; " & "pooling=false; " & "Connect Timeout=1000;"

        Dim DT As DataTable
        Dim Error_str As String = ""
        DT = altatecClass.getDataTable("SELECT 1;", Error_str, connstring)
        If DT IsNot Nothing Then
            altatecClass.MsgBox2("Datenbankverbindung OK")
        Else
            altatecClass.MsgBox2("Keine Datenbankverbindung")
        End If
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Clears the two ComCenter settings, then saves every connection field, with the database
    ''' password encoded with key 1 to match fillConnectionSettings.
    ''' </summary>
    Private Sub btnSaveConnection_Click(sender As Object, e As RoutedEventArgs)
        altatecClass.WriteReg("ComCenterUserSave", "")
        altatecClass.WriteReg("ComCenterTreeSave", "")
        altatecClass.WriteReg("ODBCSERVER", tbxServer.Text)
        altatecClass.WriteReg("ODBCDBName", tbxDatabase.Text)
        altatecClass.WriteReg("ODBCUser", tbxUser.Text)
        altatecClass.WriteReg("ODBCKennwort", altatecClass.Verschlüsseln(pwbPasswordDatabase.PasswortFeld.Password, 1))
        altatecClass.WriteReg("ODBCPORT", tbxPort.Text)
        altatecClass.WriteReg("VPNConnect", tbxVPN.Text)

        Dim pwd = pwbPasswordUser.PasswortFeld.Password
        Dim anw_pwd = altatecClass.getUserPWD(altatecClass.Username)
        ' The typed user password must equal the one stored for the current user name. On a
        ' mismatch, the stored user name and password are cleared and the field is emptied.
        If pwd <> anw_pwd Then
            altatecClass.WriteReg("USERNAME_momentan", "")
            altatecClass.WriteReg("USERPWD_momentan", "")
            pwbPasswordUser.PasswortFeld.Password = ""
            altatecClass.MsgBox2("Anwenderpasswort ist falsch!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Error)
        Else
            ' On a match, the user credentials are stored and a new database connection is
            ' requested, though the message tells the user settings apply after restart.
            altatecClass.WriteReg("USERNAME_momentan", cbxUsernameUser.Name)
            altatecClass.WriteReg("USERPWD_momentan", altatecClass.Verschlüsseln(pwbPasswordUser.PasswortFeld.Password, 1))
            altatecClass.Username = cbxUsernameUser.Name
            altatecClass.getDBConn()
            altatecClass.MsgBox2("Ihre Einstellungen wurden erfolgreich gespeichert." & vbCrLf & "Diese werden beim Neustart aktiv!", MessageBoxButton.OK, , MessageBoxImage.Information)
        End If
    End Sub

    Private Sub btnVersion_Click(sender As Object, e As RoutedEventArgs)
        Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        ' The version shown is read from the entry assembly's file on disk rather than from this
        ' assembly.
        Dim assembName As System.Reflection.AssemblyName = System.Reflection.AssemblyName.GetAssemblyName(System.Reflection.Assembly.GetEntryAssembly().Location)
        altatecClass.MsgBox2(assembName.Version.ToString, MessageBoxButton.OK, "Information!", MessageBoxImage.Information)
    End Sub

    Private Sub rbiClose_Click(sender As Object, e As RoutedEventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Window position helper bound to this window under the key "EmailSenden_Window", used by
    ''' btnFensterPos_Click.
    ''' </summary>
    Dim winHelp As New brinoFen.WindowHelper(Me, "EmailSenden_Window")
    Dim gAutotextCursorPos As Integer = 0
    Public Property NeueKorrNummer As String = ""

    ''' <summary>
    ''' Any failure in InitializeComponent shows an error message and shuts the application down.
    ''' </summary>
    Public Sub New()
        Try
            InitializeComponent()
        Catch ex As Exception
            altatecClass.MsgBox2("Für die Ausführung von EmailSenden2.NET wird ein vollwertiges Microsoft-Office-Paket benötigt." & Environment.NewLine & "Das Programm wird beendet.", MessageBoxButton.OK, "Fehler!", MessageBoxImage.Error)
            Application.Current.Shutdown()
        End Try

        ' The window starts invisible, zero-sized, far off-screen at Top 10000 and collapsed. Its
        ' designed size and minimum size are saved into the _Temp fields first, so the original
        ' values remain available.
        Me.Opacity = 0
        _CanClose = False
        _CloseInstantly = False
        _TempWidth = Me.Width
        _TempHeight = Me.Height
        _TempMinWidth = Me.MinWidth
        _TempMinHeight = Me.MinHeight
        Me.MinWidth = 0
        Me.MinHeight = 0
        Me.Width = 0
        Me.Height = 0
        Top = 10000
        ' DataContext is the window itself, so XAML bindings resolve against its properties such
        ' as ShowFooter and the font lists.
        Me.DataContext = Me
        Attachment = New Collections.ObjectModel.ObservableCollection(Of ListBoxAttachmentItem)()
        lbxAttachment.ItemsSource = Attachment
        Me.Visibility = Visibility.Collapsed
        wpfHtmlEditor1.BaseUrl = altatecClass.gLocalUserPath
    End Sub

    ''' <summary>
    ''' Treats pasted HTML containing an image tag as a file in the local user folder and adds it as
    ''' an attachment. For example, '&lt;img src="a.png"&gt;' loses its first 9 characters '&lt;img
    ''' src=' and its last 2 '"&gt;', then the remaining quote becomes a space and is trimmed,
    ''' leaving "a.png".
    ''' </summary>
    Private Sub wpfHtmlEditor1_Pasting(sender As Object, e As EditorEventArgs.PastingHtmlEventArgs) Handles wpfHtmlEditor1.Pasting
        If e.PastingHtml.Contains("<img src=") Then
            Dim fileName As String = e.PastingHtml
            fileName = fileName.Substring(9, fileName.Length - 9)
            fileName = fileName.Substring(0, fileName.Length - 2)
            fileName = fileName.Replace(Chr(34), " ")
            fileName = fileName.Trim()
            Dim path As String = altatecClass.gLocalUserPath & "/" & fileName
            Dim icon As ImageSource = brinoFen.FileAssociation.GetImageFromFile(Application.Current, path, True, False)
            addAttachment(New ListBoxAttachmentItem(icon, path))
            updateAttachmentInformation()
        End If
    End Sub

    ''' <summary>
    ''' A level of 0 falls back to gStandardBStufe. Levels 1 to 9 select index level-1, e.g. 4
    ''' selects index 3; any other level leaves iSelectIndex at 0, giving SelectedIndex -1 and no
    ''' selection.
    ''' </summary>
    Private Sub initPermissionLevel(iPermissionLevel As Integer)
        If (iPermissionLevel = 0) Then iPermissionLevel = altatecClass.gStandardBStufe

        Dim iSelectIndex As Integer
        Try
            Dim iCounter As Integer
            For iCounter = 1 To 9
                cbxPermissionLevel.Items.Add(iCounter)
                If iPermissionLevel = iCounter Then iSelectIndex = iCounter
            Next
            cbxPermissionLevel.SelectedIndex = iSelectIndex - 1
        Catch ex As Exception
        End Try
    End Sub


    Private Sub tbxSubject_TextChanged(sender As Object, e As TextChangedEventArgs) Handles tbxSubject.TextChanged


        Dim orig_text = tbxSubject.Text
        Dim search_term As String = ""
        Dim replace_term As String = ""
        ' Autotext returns an empty string when there is nothing to replace; otherwise the
        ' replaced text and new caret position are read from RückgabeWert and CursorPos.
        Dim new_text As String = altatecClass.Autotext(orig_text, search_term, replace_term)

        If new_text <> "" Then
            tbxSubject.Text = altatecClass.RückgabeWert
            tbxSubject.SelectionStart = altatecClass.CursorPos
        End If
    End Sub



    Private Sub cbxPermissionLevel_KeyDown(sender As Object, e As Input.KeyEventArgs)
        ' Tab jumps straight to the HTML editor; marking it handled suppresses normal tab
        ' navigation.
        If (e.Key = Key.Tab) Then
            wpfHtmlEditor1.Focus()
            e.Handled = True
        End If
    End Sub

    Public Property AdminClose As brinoFen.Common.AdminCloseWatcher

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        Me.initTemplate()

        Me.Background = brinoFen.AltatecFarben.AltatecHintergrund
        ' Sets the middle priority as the starting choice.
        changePrio(btnPrioMid, Nothing)
        ' _FirstTick is set before the timer starts so the first tick sees it.
        _FirstTick = True

        Dim timer As System.Windows.Threading.DispatcherTimer
        timer = New System.Windows.Threading.DispatcherTimer()
        ' TimeSpan ticks are 100 ns, so 10,000,000 ticks is a one-second interval.
        timer.Interval = New TimeSpan(10000000)
        timer.Tag = 0
        AddHandler timer.Tick, AddressOf timer_Tick
        timer.IsEnabled = True

        ' A failure of the admin close watcher is only traced; the window keeps running without
        ' it.
        Try
            AdminClose = New brinoFen.Common.AdminCloseWatcher()
            AddHandler AdminClose.ExitRequest, AddressOf OnExitRequest
            AdminClose.CheckFile()
        Catch ex As Exception
            System.Diagnostics.Trace.TraceError("AdminCloseWatcher could not be started: " & ex.ToString())

        End Try

    End Sub

    ''' <summary>
    ''' Runs the maintenance notice through the application dispatcher, so it works whatever thread
    ''' raises ExitRequest; it only informs and does not close anything.
    ''' </summary>
    Private Sub OnExitRequest()
        My.Application.Dispatcher.Invoke(Sub()
                                             altatecClass.MsgBox2("Es stehen Wartungsarbeiten an. Bitte beenden Sie alle altatec-Programme.",
                                                               MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information)
                                         End Sub)
    End Sub

    ''' <summary>
    ''' The key is caught in the preview phase, before focused controls such as the editor see it:
    ''' F4 sends, F3 closes and F5 opens project document management. The event is not marked
    ''' handled.
    ''' </summary>
    Private Sub Window_PreviewKeyDown(sender As Object, e As Input.KeyEventArgs)
        If (e.Key = Key.F4) Then
            SendMail()
        End If

        If (e.Key = Key.F3) Then
            Me.Close()
        End If

        If (e.Key = Key.F5) Then
            btnDocumentsmanagementProjekt_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Gates both font combo box handlers; while False, their selection changes are ignored.
    ''' </summary>
    Dim _AllowFontSelectionUpdate As Boolean = False

    Private Sub cboFontNames_SelectionChanged(sender As Object, e As Controls.SelectionChangedEventArgs)
        If _AllowFontSelectionUpdate Then
            Dim comboBox As RadRibbonComboBox = CType(sender, RadRibbonComboBox)
            Dim fontName As String = CType(comboBox.SelectedValue, System.Drawing.FontFamily).ToString()
        End If
    End Sub
    Private cbxFontName_hasLoaded As Boolean = False
    Private Sub cboFontSizes_SelectionChanged(sender As Object, e As Controls.SelectionChangedEventArgs)
        If _AllowFontSelectionUpdate Then
            Dim comboBox As RadRibbonComboBox = CType(sender, RadRibbonComboBox)
        End If
    End Sub

    Dim fontSizeSelectionSeen As Boolean = False
    Dim fontNameSelectionSeen As Boolean = False

End Class
