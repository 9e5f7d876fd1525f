' Code-behind for the mail editor window. It loads settings from the registry, fills the ribbon's
' font, theme and permission controls, and sends the ribbon's formatting, media and clipboard
' commands to the HTML editor hosted by _WBO. Most editor commands apply a change through
' _WBO.Editor, then give focus back to the editor, and some record the step in _WBO.UndoList. The
' constructor must create _WBO and the Attachment collection before Window_Loaded runs the init
' methods and starts a one-second timer. That timer corrects a send time that has already passed
' and makes periodic backups.
Imports System.Collections.ObjectModel
Imports System.IO
Imports brinoFen
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Markup.XamlReader
Imports System.Xaml
Imports System.Windows.Documents
Imports EmailSenden.NET.EvmeLio
Imports System.Windows.Controls.Primitives
Imports brinoFen.GardeBex
Imports System.Threading
Imports System.Reflection
Imports brinoFen.IMAPMailSender
Imports System.Windows.Threading

Partial Public Class MainWindow
    Inherits Window

#Region "Font"
    ''' <summary>
    ''' Sets the editor's background to black and its text colour to white through the Format
    ''' commands.
    ''' </summary>
    Sub DoTheTrick()
        _WBO.Editor.Format.BackColor("#000000")
        _WBO.Editor.Format.ForeColor("#FFFFFF")
    End Sub

    Public Property FontNameList As List(Of String)
    Public Property FontSizeList As List(Of Integer)
    Public Property SelectedFontName As String
    ''' <summary>
    ''' Created in the constructor and bound to lbxAttachment, so items added or removed here show
    ''' up in the list box at once.
    ''' </summary>
    Public Property Attachment As ObservableCollection(Of ListBoxAttachmentItem)

    ''' <summary>
    ''' Reads the saved top and left for this window, keyed by its Name, and uses the current
    ''' coordinates as the fallback values. A stored top of -1 leaves both coordinates at their
    ''' current values.
    ''' </summary>
    Private Sub initWindowPosition()
        Dim x As Double = altatecClass.getREG(String.Format("POS_{0}_Top", Me.Name), Me.Top.ToString)
        Dim y As Double = altatecClass.getREG(String.Format("POS_{0}_Left", Me.Name), Me.Left.ToString)

        Me.Top = IIf(x = -1, Me.Top, x)
        Me.Left = IIf(x = -1, Me.Left, y)
    End Sub

    ''' <summary>
    ''' _FontNames holds the names as sorted strings, while the combo gets the FontFamily objects
    ''' themselves. cboFontNames_SelectionChanged depends on this, because it casts SelectedValue
    ''' back to FontFamily.
    ''' </summary>
    Private Sub initFont()
        Me._FontNames = (From x In Fonts.SystemFontFamilies.ToList Order By x.ToString Select x.ToString).ToList
        cboFontNames.ItemsSource = (From x In Fonts.SystemFontFamilies.ToList Order By x.ToString)
        ' The sizes are a fixed list of 14 values. cboFontSizes_SelectionChanged converts the
        ' selected value with CInt, so only integers should be placed here.
        Me.FontSizeList = New List(Of Integer)({8, 9, 10, 11, 12, 14, 16, 18, 20, 22, 24, 26, 28, 36})
        cboFontSizes.ItemsSource = FontSizeList
    End Sub

    ''' <summary>
    ''' Adds the levels 1 through 9 in ascending order and selects index 0, so level 1 is the
    ''' default.
    ''' </summary>
    Private Sub initPermissionLevel()
        Dim x As Integer = 1
        Do
            cbxPermissionLevel.Items.Add(x)
            x += 1
        Loop While x <= 9
        cbxPermissionLevel.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Writes the same POS_&lt;Name&gt;_Top and POS_&lt;Name&gt;_Left keys that initWindowPosition
    ''' reads, so the two must use the same key format.
    ''' </summary>
    Private Sub setWindowPosition(top As Double, left As Double)
        altatecClass.WriteReg(String.Format("POS_{0}_Top", Me.Name), CStr(top))
        altatecClass.WriteReg(String.Format("POS_{0}_Left", Me.Name), CStr(left))
    End Sub
#End Region

#Region "Settings"

    ''' <summary>
    ''' Called first in Window_Loaded, before the position, font and permission setup.
    ''' </summary>
    Private Sub initTemplate()
        fillThemes()
        fillConnectionSettings()
    End Sub

    Private Sub fillThemes()
        ' Lists every Theme enum value except None, then selects the theme that is active now.
        For Each item In System.Enum.GetValues(GetType(brinoFen.GardeBex.Enums.Theme))
            Dim theme As brinoFen.GardeBex.Enums.Theme = CType(item, brinoFen.GardeBex.Enums.Theme)
            If theme <> Enums.Theme.None Then
                cbxThemes.Items.Add(theme)
            End If
        Next

        ' Setting SelectedItem here can raise cbxThemes_SelectionChanged. That handler treats its
        ' first call as not made by the user.
        cbxThemes.SelectedItem = LantelixThemeManager.Theme
    End Sub

    Private Sub fillConnectionSettings()
        tbxServer.Text = altatecClass.getREG("ODBCSERVER", "")
        tbxDatabase.Text = altatecClass.getREG("ODBCDBName", "")
        tbxUser.Text = altatecClass.getREG("ODBCUser", "")
        ' Stored passwords are decrypted with key 1, the same key btnSaveConnection_Click passes
        ' to Verschlüsseln. The two must stay paired, or saved passwords can no longer be read
        ' back.
        pwbPasswordDatabase.PasswortFeld.Password = altatecClass.Entschlüsseln(altatecClass.getREG("ODBCKennwort", ""), 1)
        tbxPort.Text = altatecClass.getREG("ODBCPORT", "")
        tbxVPN.Text = altatecClass.getREG("VPNConnect", "")
        pwbPasswordUser.PasswortFeld.Password = altatecClass.Entschlüsseln(altatecClass.getREG("USERPWD_momentan", ""), 1)
        altatecClass.Username = altatecClass.getREG("USERNAME_momentan", "")
    End Sub

    ''' <summary>
    ''' Applies the chosen theme and re-initialises the window control at once. The first call only
    ''' sets userChangedTheme, so the selection made during setup shows no prompt. Every later
    ''' change asks the user to restart.
    ''' </summary>
    Private Sub cbxThemes_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Dim theme As Enums.Theme = CType(cbxThemes.SelectedItem, Global.brinoFen.GardeBex.Enums.Theme)
        LantelixThemeManager.Theme = theme
        LantelixWindow.LantelixWindowControl.Init(False, False, True)

        If userChangedTheme Then
            altatecClass.MsgBox2("Bitte starten Sie das Programm neu.", MessageBoxButton.OK, "Information!", Windows.MessageBoxImage.Information, MessageBoxOptions.None)
        Else
            userChangedTheme = True
        End If
    End Sub

    ''' <summary>
    ''' Runs SELECT 1 against a connection string built from the unsaved form fields. A non-Nothing
    ''' DataTable counts as a working connection and Nothing as a failure. The wait cursor is reset
    ''' after the message box closes.
    ''' </summary>
    Private Sub btnTestConnection_Click(sender As Object, e As RoutedEventArgs)
        Cursor = Input.Cursors.Wait
        Dim connectionString As String = String.Format("server={0};user id={1}; password={2}; database={3}; port={4}; pooling=false; Connect Timeout=1000;", tbxServer.Text, tbxUser.Text, pwbPasswordDatabase.PasswortFeld.Password, tbxDatabase.Text, tbxPort.Text)
        Dim res As String = ""
        Dim DT As DataTable = altatecClass.getDataTable("SELECT 1;", res, connectionString)
        If DT IsNot Nothing Then
            altatecClass.MsgBox2("Datenbankverbindung OK", MessageBoxButton.OK, "Information!", Windows.MessageBoxImage.Information, MessageBoxOptions.None)
        Else
            altatecClass.MsgBox2("Keine Datenbankverbindung", MessageBoxButton.OK, "Information!", Windows.MessageBoxImage.Information, MessageBoxOptions.None)
        End If
        Cursor = Input.Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Clears the two ComCenter keys and saves the connection fields first, with the database
    ''' password encrypted using key 1. It then checks the user password against the one returned by
    ''' getUserPWD.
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

        Dim password As String = altatecClass.getUserPWD(altatecClass.Username)
        ' On a mismatch the stored user name and password are cleared and the method returns. The
        ' connection settings written above stay saved, but getDBConn is not called.
        If pwbPasswordUser.PasswortFeld.Password <> password Then
            altatecClass.WriteReg("USERNAME_momentan", "")
            altatecClass.WriteReg("USERPWD_momentan", "")
            pwbPasswordUser.PasswortFeld.Password = ""
            altatecClass.MsgBox2("Anwenderpasswort ist falsch!", MessageBoxButton.OK, "Achtung!", Windows.MessageBoxImage.Error, MessageBoxOptions.None)
            Return
        End If

        altatecClass.WriteReg("USERNAME_momentan", altatecClass.Username)
        altatecClass.WriteReg("USERPWD_momentan", altatecClass.Verschlüsseln(pwbPasswordUser.PasswortFeld.Password, 1))

        ' Called only after the user password has been checked and the user credentials written.
        altatecClass.getDBConn()

        altatecClass.MsgBox2("Ihre Einstellungen wurden erfolgreich gespeichert." & vbNewLine & "Diese werden beim Neustart aktiv!", MessageBoxButton.OK, "Information!", Windows.MessageBoxImage.Information, MessageBoxOptions.None)
    End Sub

    Private Sub btnVersion_Click(sender As Object, e As RoutedEventArgs)
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' The version shown comes from the entry assembly's file on disk, not from the executing
        ' assembly.
        Dim fileName As String = System.Reflection.Assembly.GetEntryAssembly().Location
        Dim v As Version = System.Reflection.AssemblyName.GetAssemblyName(fileName).Version

        altatecClass.MsgBox2(v.ToString(), MessageBoxButton.OK, "Information!", Windows.MessageBoxImage.Information, MessageBoxOptions.None)
    End Sub

    ''' <summary>
    ''' Stays False until the first theme selection, so that selection made during setup does not
    ''' trigger the restart message.
    ''' </summary>
    Dim userChangedTheme As Boolean = False
    Dim forceQuite As Boolean = False

    Private Sub rbiClose_Click(sender As Object, e As RoutedEventArgs)
        Me.Close()
    End Sub

#End Region

    ''' <summary>
    ''' The window starts fully transparent with zero size. Its designed width, height and minimums
    ''' are kept in the _Temp fields before being set to 0.
    ''' </summary>
    Public Sub New()
        Me.Opacity = 0

        InitializeComponent()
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

        ' The attachment collection is created, hooked up and bound before _WBO is built, so
        ' attachment handlers can rely on it being there.
        ProjectNumber.Clear()
        Attachment = New ObservableCollection(Of ListBoxAttachmentItem)
        AddHandler Attachment.CollectionChanged, AddressOf Attachment_CollectionChanged
        lbxAttachment.ItemsSource = Attachment

        ' _WBO places the browser-based editor over bdrBrowserPlacementTarget. Every editor
        ' handler below reads _WBO.Editor, so it must exist before any ribbon command can run.
        _WBO = New WebBrowserOverlay(Me, bdrBrowserPlacementTarget)
    End Sub

#Region "Editor"

    ''' <summary>
    ''' Loads settings before the position and font setup, then calls changePrio as if btnPrioMid
    ''' had been clicked. _FirstTick is set before the timer starts so that the first backup cycle
    ''' is skipped.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        initTemplate()
        initWindowPosition()
        initFont()
        initPermissionLevel()
        changePrio(btnPrioMid, Nothing)
        _FirstTick = True

        Dim timer As New DispatcherTimer
        With timer
            ' 10,000,000 ticks of 100 ns each is one second. Tag holds the tick counter that
            ' timer_Tick reads and writes back.
            .Interval = New TimeSpan(10000000)
            .Tag = 0
            AddHandler .Tick, AddressOf timer_Tick
            .IsEnabled = True
        End With
    End Sub

    ''' <summary>
    ''' F3 closes the window and F4 sends the mail. After F4 has been pressed once, this handler
    ''' ignores all later keys, which keeps a repeated F4 from sending twice.
    ''' </summary>
    Private Sub Window_PreviewKeyDown(sender As Object, e As KeyEventArgs)
        If _F4Pressed Then Exit Sub

        If e.Key = Key.F3 Then
            Close()
            Return
        ElseIf e.Key = Key.F4 Then
            _F4Pressed = True
            SendMail()
            Return
        End If
    End Sub

    Private Sub Window_PreviewMouseRightButtonDown(sender As Object, e As MouseButtonEventArgs)
    End Sub

    ''' <summary>
    ''' Does nothing while _AllowFontSelectionUpdate is False. This keeps programmatic changes to
    ''' the combo from restyling the text.
    ''' </summary>
    Private Sub cboFontNames_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        If Not _AllowFontSelectionUpdate Then Return

        Dim combo As Telerik.Windows.Controls.RadRibbonComboBox = DirectCast(sender, Telerik.Windows.Controls.RadRibbonComboBox)
        If combo.SelectedValue Is Nothing Then Exit Sub

        Dim name = DirectCast(combo.SelectedValue, System.Windows.Media.FontFamily)
        Dim strName As String = name.ToString

        ' The body HTML is compared before and after the change, so a FontName undo entry is added
        ' only when the font actually changed something.
        Dim before As String = _WBO.Editor.Doc.body.innerHTML
        _WBO.Editor.Styling.FontFamily(strName)

        Console.WriteLine("FontName")
        ' Activates the overlay and then this window, so focus returns to the editor after using
        ' the ribbon combo.
        _WBO.Activate()
        Activate()

        Dim after As String = _WBO.Editor.Doc.body.innerHTML
        If String.Compare(before, after) <> 0 Then _WBO.UndoList.Add(HistoryType.FontName)
    End Sub

    Private Sub cboFontSizes_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        If Not _AllowFontSelectionUpdate Then Return

        Dim combo As Telerik.Windows.Controls.RadRibbonComboBox = DirectCast(sender, Telerik.Windows.Controls.RadRibbonComboBox)
        ' Unlike the font name handler, this one does not compare HTML, so a FontSize undo entry
        ' is added every time.
        If _WBO.Editor Is Nothing Or combo.SelectedValue Is Nothing Then Exit Sub

        Dim fontsize As Integer = CInt(combo.SelectedValue)

        _WBO.Editor.Styling.FontSize(fontsize)
        Console.WriteLine("FontSize")
        _WBO.Activate()
        Activate()

        _WBO.UndoList.Add(HistoryType.FontSize)
    End Sub

    Private Sub cboFontNames_DropDownClosed(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' The four leading-colour buttons differ only in the fixed hex colour they apply. Each one
    ''' adds a FontColor undo entry.
    ''' </summary>
    Private Sub btnLeadingColor1_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Styling.Color("#000000")
        Console.WriteLine("FontColor")
        _WBO.Activate()
        Activate()
        _WBO.UndoList.Add(HistoryType.FontColor)
    End Sub

    Private Sub btnLeadingColor2_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Styling.Color("#1B88D3")
        Console.WriteLine("FontColor")
        _WBO.Activate()
        Activate()
        _WBO.UndoList.Add(HistoryType.FontColor)
    End Sub

    Private Sub btnLeadingColor3_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Styling.Color("#027034")
        Console.WriteLine("FontColor")
        _WBO.Activate()
        Activate()
        _WBO.UndoList.Add(HistoryType.FontColor)
    End Sub

    Private Sub btnLeadingColor4_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Styling.Color("#C0504D")
        Console.WriteLine("FontColor")
        _WBO.Activate()
        Activate()
        _WBO.UndoList.Add(HistoryType.FontColor)

    End Sub

    Private Sub btnFormatBold_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Format.Bold()
        _WBO.Editor.SetFocus()
    End Sub

    Private Sub btnFormatItalic_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Format.Italic()
        _WBO.Editor.SetFocus()
    End Sub

    Private Sub btnFormatUnderline_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Format.Underline()
        _WBO.Editor.SetFocus()
    End Sub

    Private Sub btnStrikeThrough_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Format.StrikeThrough()
        _WBO.Editor.SetFocus()
    End Sub

    ''' <summary>
    ''' Converts the picked colour to a hex string with ColorToHexString before passing it to the
    ''' editor, just as the fixed colour buttons pass hex strings.
    ''' </summary>
    Private Sub selColor_SelectedColorChanged(sender As Object, e As EventArgs)
        Dim control As Telerik.Windows.Controls.RadColorSelector = DirectCast(sender, Telerik.Windows.Controls.RadColorSelector)
        Dim color As System.Windows.Media.Color = control.SelectedColor
        Dim colorstr As String = LantelixThemeManager.ColorToHexString(color)
        _WBO.Editor.Styling.Color(colorstr)
        Console.WriteLine("FontColor")
        _WBO.Activate()
        Activate()
        _WBO.UndoList.Add(HistoryType.FontColor)

    End Sub

    Private Sub btnSubscript_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Format.Subscript()
    End Sub

    Private Sub btnSuperscript_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Format.Superscript()
    End Sub

    Private Sub btnIncreaseFontSize_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Styling.IncreaseFontSize(1)
    End Sub

    Private Sub btnDecreaseFontSize_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Styling.DecreaseFontSize(1)
    End Sub

    ''' <summary>
    ''' Passes an empty colour string to the editor's Color command. This is the only step this
    ''' button performs.
    ''' </summary>
    Private Sub btnClearFormatting_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Styling.Color(String.Empty)
    End Sub

    ''' <summary>
    ''' A link needs selected content. An empty selection shows a hint and does nothing more. An
    ''' empty result from the dialog, such as after cancelling, also leaves the text unchanged.
    ''' </summary>
    Private Sub btnMediaAddLink_Click(sender As Object, e As RoutedEventArgs)
        Dim htmlSelectedText As String = _WBO.Editor.Selection.Range.htmlText()

        If String.IsNullOrEmpty(htmlSelectedText) Then
            altatecClass.MsgBox2("Bitte markieren Sie den Bereich, der verlinkt werden soll.", MessageBoxButton.OK, "Information!", Windows.MessageBoxImage.Information, MessageBoxOptions.None)
            Exit Sub
        End If

        Dim link As New AddLinkWindow
        link.ShowDialog()
        If link.Result <> "" Then
            _WBO.Editor.Format.CreateLink(link.Result)
            _WBO.Editor.SetFocus()
        End If
    End Sub

    Private Sub btnMediaAddImage_Click(sender As Object, e As RoutedEventArgs)
        Dim image As New AddImagesWindow
        image.ShowDialog()

        ' The chosen images are read from the shared ImageList on AddImagesWindow after the dialog
        ' closes. Each image is inserted with its own width and height.
        If AddImagesWindow.ImageList IsNot Nothing Then
            For Each imageitem In AddImagesWindow.ImageList
                _WBO.Editor.Styling.Image(imageitem.ImageSource, imageitem.ImageWidth, imageitem.ImageHeight)
            Next
        End If
    End Sub

    Private Sub btnMediaAddVideo_Click(sender As Object, e As RoutedEventArgs)
        Dim video As New VideoPreviewWindow
        video.ShowDialog()

        ' Like the images, the video URL is read from a shared property on VideoPreviewWindow, and
        ' it is inserted only if it is not empty.
        If Not String.IsNullOrEmpty(VideoPreviewWindow.URL) Then
            _WBO.Editor.Styling.Video(VideoPreviewWindow.URL)
        End If
    End Sub

    Private Sub btnClipboardCut_Click(sender As Object, e As RoutedEventArgs)
        ' The editor gets focus first so that the clipboard commands act on its selection and not
        ' on the ribbon.
        _WBO.Editor.SetFocus()
        Win32.ClipboardCut()
    End Sub

    Private Sub btnClipboardCopy_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.SetFocus()
        Win32.ClipboardCopy()
    End Sub

    Private Sub btnClipboardPaste_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.SetFocus()
        Win32.ClipboardPaste()
    End Sub

    Private Sub btnTable_Click(sender As Object, e As RoutedEventArgs)
        Dim table As New TableEditorWindow
        table.ShowDialog()

        ' A Nothing Table on TableEditorWindow means no table was defined, and nothing is
        ' inserted.
        If TableEditorWindow.Table Is Nothing Then Return

        _WBO.Editor.Styling.Table(TableEditorWindow.Table, "demo")
        _WBO.Editor.SetFocus()
    End Sub

    Private Sub btnUndo_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Format.Undo()
    End Sub

    Private Sub btnRedo_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Format.Redo()
    End Sub

    Private Sub btnClipboardShowContent_Click(sender As Object, e As RoutedEventArgs)
        Dim showClipBoardContent As New ClipboardContentWindow
        showClipBoardContent.ShowDialog()
    End Sub

    Private Sub btnHorizontalRule_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Styling.HorizontalRule()
    End Sub

    Private Sub btnOrderedList_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Format.InsertOrderedList()
    End Sub

    Private Sub btnUnorderedList_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Format.InsertUnorderedList()
    End Sub

    ''' <summary>
    ''' Passes the mail's data to WordModul.exe through WV* registry keys, then runs it with
    ''' argument 5 and waits for it. The subject is required.
    ''' </summary>
    Private Sub btnResubmission_Click(sender As Object, e As RoutedEventArgs)
        If String.IsNullOrEmpty(tbxSubject.Text) Then
            altatecClass.MsgBox2("Der Betreff darf nicht leer sein.", MessageBoxButton.OK, "Information!", Windows.MessageBoxImage.Information, MessageBoxOptions.None)
            Exit Sub
        End If

        Dim bdate As String = DateTime.Now.ToString("dd.MM.yyyy")
        Dim btime As String = DateTime.Now.ToString

        ' A project number of 0 leaves the WVPROJEKTNO key unchanged.
        If _ProjectNumber <> 0 Then altatecClass.WriteReg("WVPROJEKTNO", _ProjectNumber)
        ' With no ALTATEC number, fixed placeholder values are written for the number and the
        ' contact.
        If Trim(altatecClass.gALTATECNummer) = "" Then
            altatecClass.WriteReg("WVEMISNO", "999999999")
            altatecClass.WriteReg("WVASPNO", "0")
        Else
            altatecClass.WriteReg("WVEMISNO", altatecClass.gALTATECNummer)
            altatecClass.WriteReg("WVASPNO", altatecClass.gASPNummer)
        End If
        ' WVTEXT gets the editor's plain innerText, not its HTML, so formatting is not passed on.
        altatecClass.WriteReg("WVTEXT", _WBO.Editor.Doc.body.innerText)
        altatecClass.WriteReg("WVBETREFF", "Email: " & tbxSubject.Text)
        altatecClass.WriteReg("WVASP", altatecClass.getASPName(CLng(Val(altatecClass.gASPNummer))))
        altatecClass.WriteReg("WVTYP", "email")
        altatecClass.WriteReg("WVDSNUMMER", CStr(altatecClass.getZählerID("korrespondenz", "")))

        altatecClass.ShellWait(altatecClass.gWAVPfad & "WordModul.exe", "5", ProcessWindowStyle.Normal)
    End Sub
    ''' <summary>
    ''' The AutoText result is plain text. CRLF pairs are replaced with &lt;BR&gt; so its line
    ''' breaks survive when it is pasted as HTML at the selection.
    ''' </summary>
    Private Sub btnAutoText_Click(sender As Object, e As RoutedEventArgs)
        If AutoText.GetAutoText = True Then
            _WBO.Editor.Selection.Range.pasteHTML(AutoText.Result.Replace(vbCrLf, "<BR>"))
        End If
    End Sub

    ''' <summary>
    ''' _ProjectNumber changes only when the project number dialog reports success. It is used later
    ''' by the resubmission and backup code.
    ''' </summary>
    Private Sub btnProjectNumber_Click(sender As Object, e As RoutedEventArgs)
        If ProjectNumber.GetProjectNumber = True Then
            _ProjectNumber = ProjectNumber.Result
        End If
    End Sub

    Private Sub btnAlignLeft_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Format.JustifyLeft()
    End Sub

    Private Sub btnAlignCenter_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Format.JustifyCenter()
    End Sub

    Private Sub btnAlignRight_Click(sender As Object, e As RoutedEventArgs)
        _WBO.Editor.Format.JustifyRight()
    End Sub

#End Region

    ''' <summary>
    ''' Counts one-second ticks in the timer's Tag. At count 10 it checks the send time. At count 30
    ''' it resets the counter and runs the backup step, so after the first cycle both actions repeat
    ''' every 30 seconds.
    ''' </summary>
    Private Sub timer_Tick(sender As Object, e As EventArgs)
        Dim dispatcherTimer As DispatcherTimer = DirectCast(sender, DispatcherTimer)
        Dim i As Integer = CInt(dispatcherTimer.Tag)
        i += 1

        If i = 10 Then
            Dim sendDate As Date
            If Date.TryParse(Me.dtpSendDate.DateTimeText, sendDate) Then
                Dim sendTime As Date
                If Date.TryParse(Me.tbxSendTime.Text, sendTime) Then
                    ' Moves a send time that has already passed to the current time. For example,
                    ' with the send date set to today, a time of 09:00 and the clock at 10:15, the
                    ' field becomes 10:15. Text that cannot be parsed is left as it is.
                    If sendDate <= Date.Now AndAlso sendTime.TimeOfDay < Date.Now.TimeOfDay Then
                        Me.tbxSendTime.Text = Date.Now.ToString("HH:mm")
                    End If
                End If
            End If
        ElseIf i = 30 Then
            i = 0

            ' The first 30-second cycle after loading only clears _FirstTick. Backups start from
            ' the second cycle, and only when gMakeEmailBackup is set.
            If _FirstTick Then
                _FirstTick = False
            Else
                If altatecClass.gMakeEmailBackup Then
                    ' The backup takes the current subject, project number, permission level, all
                    ' three address fields, the editor HTML and _ASP.
                    EvmeLio.MakeBackup(tbxSubject.Text, _ProjectNumber, cbxPermissionLevel.SelectedValue, tbxAddresseeTo.Text, tbxAddresseeCC.Text, tbxAddresseeBCC.Text, _WBO.Editor.HTML, _ASP)
                End If
            End If
        End If

        dispatcherTimer.Tag = i
    End Sub

    Private Sub btnSend_Click(sender As Object, e As RoutedEventArgs)
        SendMail()
    End Sub

    Private Sub btnAbort_Click(sender As Object, e As RoutedEventArgs)
        Me.Close()
    End Sub

    Private Sub Attachment_CollectionChanged(sender As Object, e As Collections.Specialized.NotifyCollectionChangedEventArgs)
    End Sub

    ''' <summary>
    ''' Closes the popup over the editor and marks the drop handled. It then sends two mouse events
    ''' 10 ms apart at the drop point, measured relative to this window.
    ''' </summary>
    Private Sub popEditor_PreviewDrop(sender As Object, e As DragEventArgs)
        popEditor.IsOpen = False
        e.Handled = True

        Dim a As Integer = CInt(e.GetPosition(Me).X)
        Dim b As Integer = CInt(e.GetPosition(Me).Y)

        Win32.mouse_event(2, a, b, 0, 0)
        Thread.Sleep(10)
        Win32.mouse_event(4, a, b, 0, 0)

    End Sub

    Private Sub bdrEditor_PreviewMouseDown(sender As Object, e As MouseButtonEventArgs)
    End Sub

    ''' <summary>
    ''' Does nothing while the application is not active. Otherwise it closes the popup and sends
    ''' the same pair of mouse events as popEditor_PreviewDrop, at the click position.
    ''' </summary>
    Private Sub popEditor_MouseDown(sender As Object, e As MouseButtonEventArgs)
        If Not Win32.IsApplicationActive() Then
            Exit Sub
        End If

        popEditor.IsOpen = False
        Dim a As Integer = CInt(e.GetPosition(Me).X)
        Dim b As Integer = CInt(e.GetPosition(Me).Y)
        Win32.mouse_event(2, a, b, 0, 0)
        Thread.Sleep(10)
        Win32.mouse_event(4, a, b, 0, 0)
    End Sub

    Private Sub btnAddAttachment_Click(sender As Object, e As RoutedEventArgs)
        openAttachmentDialog()
    End Sub

    Private Sub btnDeleteAttachment_Click(sender As Object, e As RoutedEventArgs)
        deleteAttachments()
    End Sub

    Private Sub btnShowAttachment_Click(sender As Object, e As RoutedEventArgs)
        showAttachment()
    End Sub

    Private Sub btnScan_Click(sender As Object, e As RoutedEventArgs)
        ' The file name is the scan folder, the first 10 characters of the user name and the parts
        ' of the current date and time, joined without separators or padding, ending in .TIF.
        Dim filename As String = altatecClass.gScannPfad & Strings.Left(altatecClass.Username, 10) & Now.Day & Now.Month & Now.Year & Now.Hour & Now.Minute & Now.Second & ".TIF"
        Dim iprocess() As Process = System.Diagnostics.Process.GetProcessesByName("Scanner- Modul")
        ' The scanner program is started only if no process named "Scanner- Modul" is running. It
        ' receives the target file name and is waited for.
        If iprocess.Length = 0 Then
            altatecClass.ShellWait(Path.Combine(altatecClass.gWAVPfad, altatecClass.gVelveTianEXE), filename, ProcessWindowStyle.Normal)
            ' The scan counts as done only if the file now exists. It is then added as an
            ' attachment with an icon taken from the file. If it does not exist, a cancel message
            ' is shown.
            If File.Exists(filename) Then
                addAttachment(New ListBoxAttachmentItem(FileAssociation.GetImageFromFile(Application.Current, filename, True, False), filename))
            Else
                altatecClass.MsgBox2("Vorgang wurde abgebrochen!", MessageBoxButton.OK, "Achtung!", Windows.MessageBoxImage.Information, MessageBoxOptions.None)
            End If

        Else
            altatecClass.MsgBox2("Das ALTATEC- Scannerprogramm ist schon geöffnet! Bitte beenden und Vorgang nochmals ausführen!", MessageBoxButton.OK, "Achtung!", Windows.MessageBoxImage.Information, MessageBoxOptions.None)
        End If
    End Sub

End Class
