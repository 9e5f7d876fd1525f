Imports System.ComponentModel
Imports System.Windows.Threading
Imports brinoFen
Imports brinoFen.altatecClass
Imports Telerik.Windows.Controls
Imports altatec.comcenter.NET.TreeViewModel

''' <summary>
''' The members of MainWindow that its other files, its XAML and 037 call and that stood nowhere:
''' start (constructor, timers, folder tree), the state the lists and menus read, the IMainWindow
''' members and the joined events of the XAML.
''' </summary>
Partial Public Class MainWindow

#Region "Start"

    Public Sub New()
        InitializeComponent()
        AddHandler listEmails.PrintEvent, Sub() btnDrucken_Click(Me, Nothing)
        ' "Anwendung der Filterregeln" applies the user's filter rules to the listed mails; "Save-as" (Speichern der
        ' Mailbox) writes the listed mails to the desktop; "Bedingung" opens the rule wizard.
        CommandBindings.Add(New CommandBinding(ApplicationCommands.Save, Sub()
                                                                             FilterregelnAnwenden(listEmails.ItemsSource, SelectedUsername)
                                                                             UpdateMails(-1)
                                                                         End Sub,
                                               Sub(s, e) e.CanExecute = listEmails.ItemsSource IsNot Nothing))
        CommandBindings.Add(New CommandBinding(ApplicationCommands.SaveAs, Sub() EmailListSerializer.SerializeEmailList(listEmails.ItemsSource),
                                               Sub(s, e) e.CanExecute = listEmails.ItemsSource IsNot Nothing))
        CommandBindings.Add(New CommandBinding(ApplicationCommands.Properties, Sub() OeffneRegelassistent()))
        ' Typing pause after which the search runs (MainWindow_PreviewKeyDown restarts it).
        timer = New DispatcherTimer With {.Interval = TimeSpan.FromMilliseconds(800)}
        AddHandler timer.Tick, AddressOf Timer_Tick
        ' Resize pause after which the splitter position is stored (BrowserUndTabellenBreiteAnpassen).
        gridTimer = New DispatcherTimer With {.Interval = TimeSpan.FromMilliseconds(500)}
        AddHandler gridTimer.Tick, AddressOf GridTimer_Tick
        ordnerPfad = String.Empty
        SelectedUsername = altatecClass.Username
        winHelp = New brinoFen.WindowHelper(Me, "comcenter_Window")
        initTemplate()
    End Sub

    Private Sub MainWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            Dim breite As String = getREG(SPLITTER_SIZE_REGSTR, "")
            If IsNumeric(breite) AndAlso CDbl(breite) > 0 Then splitColumn0.Width = New GridLength(CDbl(breite))
            ChkEMailsAutomatischAlsGelesenMarkieren.IsChecked = AngezeigteEmailAlsGelesenMarkieren
            cboZeigeFax.IsChecked = ZeigeFax
            sliderEmailMaximum.Value = MaxEmailCount
            winHelp.FensterWiederherstellen(False, False)
            ' The stored display (table or tiles) before the first list is built.
            comboEmailDarstellung_Loaded(comboEmailDarstellung, e)
            If Not rrvMain.IsBackstageOpen Then
                LadeOrdner()
                Zeige_AbwesenheitsRegel_Aktiv()
            End If
        Catch ex As Exception
            WriteErrLog(ex, "MainWindow_Loaded", "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the folder tree with the mailboxes the user may see and selects the own Posteingang,
    ''' which loads its mails (TreeOrdner_SelectionChanged).
    ''' </summary>
    Private Sub LadeOrdner()
        Try
            SelectedUsername = altatecClass.Username
            Dim anwender As List(Of Anwender) = OrdnerLader.gibOrdner(altatecClass.Username)
            TreeOrdner.ItemsSource = anwender
            firstLadeOrdnerCall = True
            ' Builds the nodes' containers (the own mailbox is expanded), so its Posteingang can be selected.
            TreeOrdner.UpdateLayout()
            Dim eigener As Anwender = anwender.FirstOrDefault(Function(a) a.Name = altatecClass.Username)
            If eigener IsNot Nothing AndAlso eigener.Unterordner.Count > 0 Then TreeOrdner.SelectedItem = eigener.Unterordner(0)
        Catch ex As Exception
            WriteErrLog(ex, "LadeOrdner", "")
        End Try
    End Sub

    Private Sub Timer_Tick(sender As Object, e As EventArgs)
        timer.Stop()
        ' Only typing in the search box searches; other keys just restart the pause.
        If txtSuche.IsKeyboardFocusWithin Then executeSearch(False)
    End Sub

    ''' <summary>
    ''' Applies the user's filter rules (the Regelassistent rows, as 049's POP3ReaderClass applies them at import) to
    ''' the given mails: a mail goes to the folder and user of the first rule it matches. The import's default (the
    ''' user's Posteingang, where no rule matched) moves nothing. Returns the number of mails moved.
    ''' </summary>
    Public Shared Function FilterregelnAnwenden(mails As IEnumerable(Of EmailItem), anwender As String) As Integer
        Dim verschoben As Integer = 0
        Try
            POP3ReaderClass.LoadMailRules(anwender)
            For Each mail As EmailItem In mails.ToList()
                Dim ziel As New POP3ReaderClass.t_altatec_mail_movetofolder
                POP3ReaderClass.CheckMailWithRules(ziel, mail.Betreff, mail.eFrom, mail.eTo, mail.eText, ComcenterSQL.GibHTMLText(mail.Nummer),
                                                   mail.Nummer, Nothing, If(mail.CC, ""), anwender, "", "")
                Dim zielAnwender As String = If(String.IsNullOrEmpty(ziel.TargetUser), anwender, ziel.TargetUser)
                If String.IsNullOrEmpty(ziel.MailFolder) OrElse (ziel.MailFolder = "Posteingang" AndAlso zielAnwender = anwender) Then Continue For
                If ziel.MailFolder = mail.ePfad AndAlso zielAnwender = mail.Anwender Then Continue For
                ComcenterSQL.VerschiebeInOrdner(mail, ziel.MailFolder, zielAnwender)
                verschoben += 1
            Next
        Catch ex As Exception
            WriteErrLog(ex, "FilterregelnAnwenden", "")
        End Try
        Return verschoben
    End Function

    Private Sub GridTimer_Tick(sender As Object, e As EventArgs)
        gridTimer.Stop()
        WriteReg(SPLITTER_SIZE_REGSTR, CStr(CInt(splitColumn0.ActualWidth)))
    End Sub

    Private Sub SetStandardGridSplitterPostion()
        splitColumn0.Width = New GridLength(2, GridUnitType.Star)
        splitColumn1.Width = New GridLength(5, GridUnitType.Star)
        WriteReg(SPLITTER_SIZE_REGSTR, "")
    End Sub

#End Region

#Region "Zustand"

    ''' <summary>Highest security level of the user (s_user); the lists show no mail above it.</summary>
    Public Shared Property Sicherheitsstufe As Integer
        Get
            If _sicherheitsstufe Is Nothing Then _sicherheitsstufe = altatecClass.getSicherheitsstufe(altatecClass.Username)
            Return _sicherheitsstufe.Value
        End Get
        Set(value As Integer)
            _sicherheitsstufe = value
        End Set
    End Property

    ''' <summary>Folder path (korrespondenz.ePfad) of the selected tree node.</summary>
    Public Shared Property SQL_Ordnerpfad As String
        Get
            Return _SQL_Ordnerpfad
        End Get
        Set(value As String)
            _SQL_Ordnerpfad = value
        End Set
    End Property

    ''' <summary>Set by EnableButtons: False for fax, SMS and archive folders.</summary>
    Public Shared Property IsPrintable As Boolean
        Get
            Return _IsPrintable
        End Get
        Set(value As Boolean)
            _IsPrintable = value
        End Set
    End Property

    ''' <summary>The selected folder holds faxes.</summary>
    Public Shared ReadOnly Property IsFax As Boolean
        Get
            Dim pfad As String = If(SQL_Ordnerpfad, "")
            Return pfad.StartsWith("Faxeingang") OrElse pfad.StartsWith("Faxausgang")
        End Get
    End Property

    ''' <summary>Fax and SMS folders get the short context menu (no reply, forward or move).</summary>
    Public Shared ReadOnly Property IsShortContextMenu As Boolean
        Get
            Return IsFax OrElse If(SQL_Ordnerpfad, "").StartsWith("SMS")
        End Get
    End Property

    ''' <summary>Mails of the outgoing folders can be sent again (SendMail_NochmalsSenden).</summary>
    Public Shared ReadOnly Property IstNochmalversendbar As Boolean
        Get
            Dim pfad As String = If(SQL_Ordnerpfad, "")
            Return {"Gesendete Objekte", "Fehler", "Postausgang", "Wird gesendet"}.Any(Function(o) pfad.StartsWith(o))
        End Get
    End Property

    ''' <summary>The list already shows one customer's record, so it is not offered to file mails there.</summary>
    Public Shared Property KundenakteJN As Boolean

    ''' <summary>Shows the fax boxes in the folder tree (OrdnerLader).</summary>
    Public Shared Property ZeigeFax As Boolean
        Get
            Return getREG("comcenterZeigeFax", "true") = "true"
        End Get
        Set(value As Boolean)
            WriteReg("comcenterZeigeFax", If(value, "true", "false"))
        End Set
    End Property

    Public Property ArchivPage As Integer
        Get
            Return _archivPage
        End Get
        Set(value As Integer)
            _archivPage = value
        End Set
    End Property

    Public Property setting As FilterSetting
        Get
            If _setting Is Nothing Then _setting = New FilterSetting With {.Anwender = altatecClass.Username}
            Return _setting
        End Get
        Set(value As FilterSetting)
            _setting = value
        End Set
    End Property

    Public Property tmp_setting As FilterSetting
        Get
            Return _tmp_setting
        End Get
        Set(value As FilterSetting)
            _tmp_setting = value
        End Set
    End Property

#End Region

#Region "Laden und Suchen"

    ''' <summary>
    ''' Reloads the list of the selected folder and selects the mail with this number again
    ''' (-1: none), as F5 and the mail actions do.
    ''' </summary>
    Public Sub UpdateMails(ByVal nummer As Long)
        Try
            lastNumber = nummer
            Lade_EMails(nummer)
        Catch ex As Exception
            WriteErrLog(ex, "UpdateMails", "")
        End Try
    End Sub

    ''' <summary>Runs on the loading thread once GetMainListX has filled the list.</summary>
    Private Sub OnLoadEnd()
        Dispatcher.BeginInvoke(Sub()
                                   Try
                                       Me.Cursor = Cursors.Arrow
                                       HideBusyIndicator()
                                       KundenakteJN = setting.ALTATECNummer.HasValue
                                       txtAnzahl.Text = CStr(listEmails.Items.Count)
                                       txtStep.Content = If(ArchivPage >= 0, CStr(ArchivPage + 1), "")
                                       If lastNumber >= 0 Then
                                           listEmails.ManuallySelectItem(lastNumber)
                                           listEmails.FocusAfterUpdate(lastNumber)
                                       End If
                                       EnableButtons()
                                   Catch ex As Exception
                                       WriteErrLog(ex, "OnLoadEnd", "")
                                   End Try
                               End Sub)
    End Sub

    ''' <summary>Plain search of the current folder with the text of txtSuche.</summary>
    Private Sub Suche()
        isExtendedSearch = False
        UpdateMails(-1)
    End Sub

    ''' <summary>
    ''' False: search the current folder (Suche). True: extended search through SuchoptionenFenster
    ''' over the folders and fields chosen there; a cancelled dialog keeps the former filter.
    ''' </summary>
    Private Sub executeSearch(ByVal erweitert As Boolean)
        Try
            If Not erweitert Then
                Suche()
                Return
            End If
            saveSetting()
            Dim fenster As New SuchoptionenFenster(SelectedPath, tmp_setting)
            fenster.ShowDialog()
            If fenster.Abgebrochen Then
                loadSetting()
                Return
            End If
            setting = fenster.Setting
            isExtendedSearch = True
            UpdateMails(-1)
        Catch ex As Exception
            WriteErrLog(ex, "executeSearch", "")
        End Try
    End Sub

    Private Sub Oeffne_AbwesenheitsRegelassistent()
        Try
            WriteReg("Regelassistent_User", altatecClass.Username)
            Shell3("WordModul.exe", "Abwesenheitsassistent", "", "", False, ProcessWindowStyle.Normal, True)
            Zeige_AbwesenheitsRegel_Aktiv()
        Catch ex As Exception
            WriteErrLog(ex, "Oeffne_AbwesenheitsRegelassistent", "")
        End Try
    End Sub

    Private Shared Sub restoreSavedKeys()
        ' Print blanked the page-setup header and footer; they are written back once the print
        ' dialog has closed and the program is in front again.
        Try
            Dim aktiv As Boolean = False
            While Not aktiv
                System.Threading.Thread.Sleep(10)
                Application.Current.Dispatcher.Invoke(Sub() aktiv = DirectCast(Application.Current.MainWindow, IMainWindow).IsApplicationActive())
            End While
            Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\PageSetup", True)
                key.SetValue("footer", _gespeicherterFooter)
                key.SetValue("header", _gespeicherterHeader)
            End Using
        Catch ex As Exception
            WriteErrLog(ex, "restoreSavedKeys", "")
        End Try
    End Sub

    Private Shared _gespeicherterFooter As String = ""
    Private Shared _gespeicherterHeader As String = ""

#End Region

#Region "IMainWindow"

    Public Sub ForceBrowserDraw() Implements IMainWindow.ForceBrowserDraw
        Dim t = New System.Threading.Thread(
            Sub()
                Me.Dispatcher.Invoke(Sub() RaiseEvent CallBrowserResize(Me, New EventArgs()))
                System.Threading.Thread.Sleep(100)
                Me.Dispatcher.Invoke(Sub() RaiseEvent CallBrowserResize(Me, New EventArgs()))
            End Sub)
        t.Start()
    End Sub

    Public Function IsApplicationActive() As Boolean Implements IMainWindow.IsApplicationActive
        Return WindowHandle.IsApplicationActive()
    End Function

    Public Function isWindowActive(ByVal wnd As Window) As Boolean Implements IMainWindow.isWindowActive
        Return WindowHandle.isActive(wnd)
    End Function

#End Region

#Region "Ereignisse des Fensters"

    Private Sub ListBoxAnhang_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles ListBoxAnhang.MouseDoubleClick
        Try
            Dim anhang As Anhangdatei = TryCast(ListBoxAnhang.SelectedItem, Anhangdatei)
            If anhang Is Nothing Then Return
            If Not FileExists(anhang.Fullname) Then
                MsgBox2($"Die Datei '{anhang.Fullname}' wurde nicht gefunden!", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
                Return
            End If
            If Not EMAIL_ATT(anhang.Filename, True) Then
                Select Case IO.Path.GetExtension(anhang.Fullname).ToLower
                    Case ".vcf", ".ics"
                        Shell3("WordModul.exe", anhang.Fullname, "", "", False, ProcessWindowStyle.Normal, True)
                    Case Else
                        Process.Start(anhang.Fullname)
                End Select
            End If
        Catch ex As Exception
            WriteErrLog(ex, "ListBoxAnhang_MouseDoubleClick", "")
        End Try
    End Sub

    Private Sub ListBoxAnhang_MouseRightButtonDown(sender As Object, e As MouseButtonEventArgs) Handles ListBoxAnhang.MouseRightButtonDown
        Try
            Dim item As ListBoxItem = TryCast(ItemsControl.ContainerFromElement(ListBoxAnhang, TryCast(e.OriginalSource, DependencyObject)), ListBoxItem)
            If item Is Nothing Then Return
            item.IsSelected = True
            Dim anhang As Anhangdatei = TryCast(item.DataContext, Anhangdatei)
            If anhang Is Nothing Then Return
            Dim menu As New ContextMenu
            Dim speichern As New MenuItem With {.Header = "Speichern"}
            AddHandler speichern.Click, Sub() AnhangSpeichern(anhang)
            menu.Items.Add(speichern)
            menu.PlacementTarget = item
            menu.IsOpen = True
            e.Handled = True
        Catch ex As Exception
            WriteErrLog(ex, "ListBoxAnhang_MouseRightButtonDown", "")
        End Try
    End Sub

    ''' <summary>Copies an attachment into a chosen folder, as AnhangFenster.Save does.</summary>
    Private Sub AnhangSpeichern(anhang As Anhangdatei)
        Try
            If Not FileExists(anhang.Fullname) Then
                MsgBox2($"Die Datei ""{anhang.Fullname}"" wurde nicht gefunden!", MessageBoxButton.OK, "Achtung", MessageBoxImage.Asterisk, MessageBoxOptions.None)
                Return
            End If
            If EMAIL_ATT(anhang.Filename, True) Then Return
            Dim dlg As New Forms.FolderBrowserDialog()
            dlg.ShowDialog()
            If dlg.SelectedPath = "" Then Return
            Dim ziel As String = IO.Path.Combine(dlg.SelectedPath, anhang.Filename)
            If FileExists(ziel) AndAlso MsgBox2($"Die Datei '{ziel}' ist schon vorhanden. Soll sie überschrieben werden?", MessageBoxButton.YesNo, "Achtung", MessageBoxImage.Asterisk, MessageBoxOptions.None) <> MessageBoxResult.Yes Then Return
            IO.File.Copy(anhang.Fullname, ziel, True)
            MsgBox2("Die Datei wurde gespeichert.", MessageBoxButton.OK, "Hinweis", MessageBoxImage.Asterisk, MessageBoxOptions.None)
        Catch ex As Exception
            WriteErrLog(ex, "AnhangSpeichern", "")
        End Try
    End Sub

    Private Sub btnAktualisieren_Click(sender As Object, e As RoutedEventArgs) Handles btnAktualisieren.Click
        UpdateMails(-1)
    End Sub

    Private Sub btnDrucken_Click(sender As Object, e As RoutedEventArgs) Handles btnDrucken.Click
        Try
            If IsPrintable AndAlso Not InterruptActionOnManySelected() AndAlso listEmails.SelectedItem IsNot Nothing Then
                Print(listEmails.SelectedItem, WebBrowser1.Document)
            End If
        Catch ex As Exception
            WriteErrLog(ex, "btnDrucken_Click", "")
        End Try
    End Sub

    Private Sub btnHilfe_Click(sender As Object, e As RoutedEventArgs) Handles btnHilfe.Click
        HilfeOeffnenWIKI("ComCenter.net", "", False)
    End Sub

    Private Sub btnSuche_Click(sender As Object, e As RoutedEventArgs) Handles btnSuche.Click
        executeSearch(False)
    End Sub

    Private Sub comboEmailFilter_Loaded(sender As Object, e As RoutedEventArgs) Handles comboEmailFilter.Loaded
        Try
            If comboEmailFilter.ItemsSource IsNot Nothing Then Return
            comboEmailFilter.ItemsSource = [Enum].GetValues(GetType(FilterOptionen)).Cast(Of FilterOptionen).Select(Function(f) f.GetDescription()).ToList()
            comboEmailFilter.SelectedValue = FilterOptionen.alle.GetDescription()
        Catch ex As Exception
            WriteErrLog(ex, "comboEmailFilter_Loaded", "")
        End Try
    End Sub

    Private Sub comboEmailFilter_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles comboEmailFilter.SelectionChanged
        Try
            If comboEmailFilter.SelectedIndex >= 0 Then fo = CType(comboEmailFilter.SelectedIndex, FilterOptionen)
            ' The first choice comes from comboEmailFilter_Loaded, before any folder is chosen.
            If e.RemovedItems.Count > 0 AndAlso TreeOrdner.SelectedItem IsNot Nothing Then UpdateMails(-1)
        Catch ex As Exception
            WriteErrLog(ex, "comboEmailFilter_SelectionChanged", "")
        End Try
    End Sub

    Private Sub listEmails_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles listEmails.SelectionChanged
        Try
            If skipSelectionChange Then Return
            Dim control As AbstractEmailControl = listEmails.EmailPanel.Children.OfType(Of AbstractEmailControl)().FirstOrDefault(Function(c) c.SelectedItem IsNot Nothing)
            selectedEmail = If(control IsNot Nothing, control.SelectedItem, Nothing)
            ZeigeEmailImBrowser(control)
            If selectedEmail IsNot Nothing AndAlso selectedEmail.HasAttachment Then
                ListBoxAnhang.ItemsSource = ComcenterSQL.getAttachments(selectedEmail.Nummer).Select(Function(a) New Anhangdatei With {.Fullname = a}).ToList()
                panelAnhang.Visibility = Visibility.Visible
            Else
                ListBoxAnhang.ItemsSource = Nothing
                panelAnhang.Visibility = Visibility.Collapsed
            End If
            txtFirma.Text = If(selectedEmail IsNot Nothing, selectedEmail.Firmenbezeichnung, "")
            imgFirma.Source = If(selectedEmail IsNot Nothing, selectedEmail.Bild, Nothing)
            EnableButtons()
            setUnreadButtonVisibility()
        Catch ex As Exception
            WriteErrLog(ex, "listEmails_SelectionChanged", "")
        End Try
    End Sub

    Private Sub txtSuche_PreviewKeyUp(sender As Object, e As KeyEventArgs) Handles txtSuche.PreviewKeyUp
        Try
            Select Case e.Key
                Case Key.Enter
                    timer.Stop()
                    executeSearch(False)
                Case Key.Escape
                    timer.Stop()
                    txtSuche.Text = ""
                    executeSearch(False)
                Case Else
                    timer.Stop()
                    timer.Start()
            End Select
        Catch ex As Exception
            WriteErrLog(ex, "txtSuche_PreviewKeyUp", "")
        End Try
    End Sub

    Private Sub ChkEMailsAutomatischAlsGelesenMarkieren_Click(sender As Object, e As RoutedEventArgs) Handles ChkEMailsAutomatischAlsGelesenMarkieren.Click
        AngezeigteEmailAlsGelesenMarkieren = ChkEMailsAutomatischAlsGelesenMarkieren.IsChecked = True
    End Sub

    Private Sub cboZeigeFax_Click(sender As Object, e As RoutedEventArgs) Handles cboZeigeFax.Click
        ZeigeFax = cboZeigeFax.IsChecked = True
        LadeOrdner()
    End Sub

    Private Sub sliderEmailMaximum_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles sliderEmailMaximum.ValueChanged
        If IsLoaded Then MaxEmailCount = CInt(sliderEmailMaximum.Value)
    End Sub

    Private Sub btnLoadPictures_Click(sender As Object, e As RoutedEventArgs) Handles btnLoadPictures.Click, btnBilderLaden.Click
        loadPictures()
    End Sub

    Private Sub btnSavePosition_Click(sender As Object, e As RoutedEventArgs) Handles btnSavePosition.Click
        WriteReg(SPLITTER_SIZE_REGSTR, CStr(CInt(splitColumn0.ActualWidth)))
        winHelp.SpeichereFensterParameter()
    End Sub

    Private Sub btnClose2_Click(sender As Object, e As RoutedEventArgs) Handles btnClose2.Click
        btnClose_Click(sender, e)
    End Sub

    Private Sub btnBenachrichtigungAbwesenheit_Click(sender As Object, e As RoutedEventArgs) Handles btnBenachrichtigungAbwesenheit.Click
        Oeffne_AbwesenheitsRegelassistent()
    End Sub

    ''' <summary>The rule wizard of the document module, started with the selected mail as 037 does.</summary>
    Private Sub OeffneRegelassistent()
        Try
            Dim mail As EmailItem = listEmails.SelectedItem
            If mail IsNot Nothing Then
                WriteReg("Regelassistent_User", mail.Anwender)
                WriteReg("Regelassistent_Betreff", mail.Betreff)
                WriteReg("Regelassistent_Absender", mail.eFrom)
                WriteReg("Regelassistent_Empfaenger", mail.eTo)
            End If
            Shell3("WordModul.exe", "Regelassistent", "Email Regelassistent...", "ThunderRT6FormDC", False, ProcessWindowStyle.Normal, True)
        Catch ex As Exception
            WriteErrLog(ex, "OeffneRegelassistent", "")
        End Try
    End Sub

    Private Sub btnRegelAssistent_Click(sender As Object, e As RoutedEventArgs) Handles btnRegelAssistent.Click
        OeffneRegelassistent()
    End Sub

    Private Sub btnRegelAssitenCreateNewTemplate_Click(sender As Object, e As RoutedEventArgs)
        OeffneRegelassistent()
    End Sub

    Private Sub btnEmailsFilterSuggest_Click(sender As Object, e As RoutedEventArgs)
        OeffneRegelassistent()
    End Sub

    Private Sub btn_MouseDown_NewOrdner(sender As Object, e As MouseButtonEventArgs)
        Try
            Dim ordner As Ordner = TryCast(TreeOrdner.SelectedItem, Ordner)
            If ordner Is Nothing Then
                MsgBox2("Bitte wählen Sie zuerst einen Ordner aus!", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
                Return
            End If
            Dim window As New StringEingabeFenster("Ordner hinzufügen...", "Bitte geben Sie den Namen für den neuen Ordner ein!", "")
            window.ShowDialog()
            If String.IsNullOrEmpty(window.EingegebenerString) Then Return
            Dim parentName As String = If(ordner.Name.StartsWith("SMS"), "SMS", ordner.Name)
            Dim completeName As String = parentName & "\" & window.EingegebenerString
            If ComcenterSQL.doesFolderAlreadyExist(SelectedUsername, parentName, completeName) Then
                MsgBox2("Dieser Ordner existiert bereits!", MessageBoxButton.OK, "Achtung!", MessageBoxImage.Information, MessageBoxOptions.None)
                Return
            End If
            Dim lastID = ComcenterSQL.OrdnerHinzufuegen(SelectedUsername, completeName, False)
            If lastID > 0 Then ordner.Archiv.Add(New Archiv() With {.Name = window.EingegebenerString, .IsDeletable = True, .IsRenamable = True, .DB_Index = lastID, .Parent = ordner, .SQLPfad = ComcenterSQL.GibOrdnerPfad(lastID)})
        Catch ex As Exception
            WriteErrLog(ex, "btn_MouseDown_NewOrdner", "")
        End Try
    End Sub

    Private Sub RadTabControl_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        ' Choosing a ribbon tab closes the backstage, as the ribbon's own tabs do.
        If e.OriginalSource Is rrvMain AndAlso rrvMain.IsBackstageOpen Then rrvMain.IsBackstageOpen = False
    End Sub

    Private Sub btn_IsEnabledChanged(sender As Object, e As DependencyPropertyChangedEventArgs)
        ' A disabled command button is shown dimmed.
        Dim element As UIElement = TryCast(sender, UIElement)
        If element IsNot Nothing Then element.Opacity = If(CBool(e.NewValue), 1.0, 0.5)
    End Sub

    ''' <summary>Signatures, terms and the default font belong to the e-mail options of the backstage.</summary>
    Private Sub OeffneEmailOptionen()
        rrvMain.IsBackstageOpen = True
        rrbBackstage.SelectedItem = rbiComcenterEmailOptionnen
    End Sub

    Private Sub btnSiNameHTML_Click(sender As Object, e As RoutedEventArgs)
        OeffneEmailOptionen()
    End Sub

    Private Sub btnAGBHTML_Click(sender As Object, e As RoutedEventArgs)
        OeffneEmailOptionen()
    End Sub

    Private Sub btn_MouseDown_FontSetting(sender As Object, e As MouseButtonEventArgs)
        OeffneEmailOptionen()
    End Sub

    ' Named by the XAML for tools that are not part of this program (quick bar, one-page report,
    ' external document): nothing to do here.
    Private Sub ribConvas_PreviewMouseDown(sender As Object, e As MouseButtonEventArgs)
    End Sub

    Private Sub comboShow1Pagereport_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
    End Sub

    Private Sub btnExternTo_Loaded(sender As Object, e As RoutedEventArgs)
    End Sub

#End Region

#Region "Befehle der Menüleiste"

    Private ReadOnly Property EineEmailGewaehlt As Boolean
        Get
            Return listEmails IsNot Nothing AndAlso listEmails.SelectedItem IsNot Nothing
        End Get
    End Property

    Private Sub MailSelected_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        e.CanExecute = EineEmailGewaehlt
    End Sub

    ''' <summary>Commands of tools that are not part of this program: their buttons stay disabled.</summary>
    Private Sub NotAvailable_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        e.CanExecute = False
    End Sub

    Private Sub Antwort_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Antworten()
    End Sub

    Private Sub FirmaAntwort_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        AllenAntworten()
    End Sub

    Private Sub Forward_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Weiterleiten()
    End Sub

    Private Sub Forward_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        MailSelected_CanExecute(sender, e)
    End Sub

    Private Sub Delete_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Delete()
    End Sub

    Private Sub Delete_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        MailSelected_CanExecute(sender, e)
    End Sub

    Private Sub MarkAsUnread_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        SetzeGelesen(False)
    End Sub

    Private Sub MarkasTaged_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        erstelleWiedervorlage()
    End Sub

    Private Sub ArchiveItem_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        VerschiebeNachErledigt()
    End Sub

    Private Sub CanArchivieren(sender As Object, e As CanExecuteRoutedEventArgs)
        MailSelected_CanExecute(sender, e)
    End Sub

    Private Sub MailFilter_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        executeSearch(True)
    End Sub

    Private Sub MailFilter_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        e.CanExecute = TreeOrdner IsNot Nothing AndAlso TreeOrdner.SelectedItem IsNot Nothing
    End Sub

    Private Sub Incoming_Filter_List_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Suche()
    End Sub

    Private Sub Incoming_Filter_List_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        MailFilter_CanExecute(sender, e)
    End Sub

    Private Sub setAnhangVersenden_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Weiterleiten()
    End Sub

    Private Sub setAnhangVersenden_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        e.CanExecute = EineEmailGewaehlt AndAlso listEmails.SelectedItem.HasAttachment
    End Sub

    Private Sub setStatusBackOffice_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        erstelleWiedervorlage()
    End Sub

    Private Sub setStatusBackOffice_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        MailSelected_CanExecute(sender, e)
    End Sub

    Private Sub deleteFileToair_Executed(sender As Object, e As ExecutedRoutedEventArgs)
    End Sub
    Private Sub deleteFileToair_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        NotAvailable_CanExecute(sender, e)
    End Sub
    Private Sub setToBackOffice_Executed(sender As Object, e As ExecutedRoutedEventArgs)
    End Sub
    Private Sub setToBackOffice_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        NotAvailable_CanExecute(sender, e)
    End Sub
    Private Sub setAnhangExternTo_Executed(sender As Object, e As ExecutedRoutedEventArgs)
    End Sub
    Private Sub setAnhangExternTo_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        NotAvailable_CanExecute(sender, e)
    End Sub
    Private Sub setAnhangFaxUpDateTurbo_Executed(sender As Object, e As ExecutedRoutedEventArgs)
    End Sub
    Private Sub setAnhangFaxUpDateTurbo_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        NotAvailable_CanExecute(sender, e)
    End Sub
    Private Sub setAnhangTicketDrucken_Executed(sender As Object, e As ExecutedRoutedEventArgs)
    End Sub
    Private Sub setAnhangTicketDrucken_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        NotAvailable_CanExecute(sender, e)
    End Sub
    Private Sub openemisBackOffice_Executed(sender As Object, e As ExecutedRoutedEventArgs)
    End Sub
    Private Sub openemisBackOffice_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        NotAvailable_CanExecute(sender, e)
    End Sub
    Private Sub setAnhangExternVomGlas_Executed(sender As Object, e As ExecutedRoutedEventArgs)
    End Sub
    Private Sub setAnhangExternVomGlas_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        NotAvailable_CanExecute(sender, e)
    End Sub
    Private Sub updateFilterDatum_Executed(sender As Object, e As ExecutedRoutedEventArgs)
    End Sub
    Private Sub updateFilterDatum_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        NotAvailable_CanExecute(sender, e)
    End Sub
    Private Sub FromBackOfficeIsallokation_Executed(sender As Object, e As ExecutedRoutedEventArgs)
    End Sub
    Private Sub FromBackOfficeIsallokation_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        NotAvailable_CanExecute(sender, e)
    End Sub
    Private Sub FromBackOfficeIsQuelle_Executed(sender As Object, e As ExecutedRoutedEventArgs)
    End Sub
    Private Sub FromBackOfficeIsQuelle_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        NotAvailable_CanExecute(sender, e)
    End Sub

#End Region

End Class

''' <summary>Commands of the mail list (MainWindow.xaml command bindings).</summary>
Public Class EmailCommands
    Public Shared ReadOnly Antwort As New RoutedUICommand("Antworten", "Antwort", GetType(EmailCommands))
    Public Shared ReadOnly FirmaAntwort As New RoutedUICommand("Allen antworten", "FirmaAntwort", GetType(EmailCommands))
    Public Shared ReadOnly Forward As New RoutedUICommand("Weiterleiten", "Forward", GetType(EmailCommands))
    Public Shared ReadOnly Delete As New RoutedUICommand("Löschen", "Delete", GetType(EmailCommands))
    Public Shared ReadOnly MarkAsUnread As New RoutedUICommand("Als ungelesen markieren", "MarkAsUnread", GetType(EmailCommands))
    Public Shared ReadOnly MarkasTaged As New RoutedUICommand("Wiedervorlage", "MarkasTaged", GetType(EmailCommands))
    Public Shared ReadOnly ArchiveItem As New RoutedUICommand("Erledigt", "ArchiveItem", GetType(EmailCommands))
End Class

''' <summary>Commands of the filter tab.</summary>
Public Class EmailFilterCommands
    Public Shared ReadOnly MailFilter As New RoutedUICommand("Filter", "MailFilter", GetType(EmailFilterCommands))
    Public Shared ReadOnly IncomingFilterList As New RoutedUICommand("Filteransicht", "IncomingFilterList", GetType(EmailFilterCommands))
End Class

Namespace backOffice
    ''' <summary>Commands of the "Sonstige" tab (MainWindow.xaml).</summary>
    Public Class anhangCommands
        Public Shared ReadOnly setAnhangVersenden As New RoutedUICommand("Dokument Versenden", "setAnhangVersenden", GetType(anhangCommands))
        Public Shared ReadOnly setStatusBackOffice As New RoutedUICommand("Terminieren", "setStatusBackOffice", GetType(anhangCommands))
        Public Shared ReadOnly deleteFileToair As New RoutedUICommand("deleteFileToair", "deleteFileToair", GetType(anhangCommands))
        Public Shared ReadOnly setToBackOffice As New RoutedUICommand("Rufnummer", "setToBackOffice", GetType(anhangCommands))
        Public Shared ReadOnly setAnhangExternTo As New RoutedUICommand("Dokument extern", "setAnhangExternTo", GetType(anhangCommands))
        Public Shared ReadOnly setAnhangFaxUpDateTurbo As New RoutedUICommand("setAnhangFaxUpDateTurbo", "setAnhangFaxUpDateTurbo", GetType(anhangCommands))
        Public Shared ReadOnly setAnhangTicketDrucken As New RoutedUICommand("setAnhangTicketDrucken", "setAnhangTicketDrucken", GetType(anhangCommands))
        Public Shared ReadOnly openemisBackOffice As New RoutedUICommand("Stempel", "openemisBackOffice", GetType(anhangCommands))
        Public Shared ReadOnly setAnhangExternVomGlas As New RoutedUICommand("setAnhangExternVomGlas", "setAnhangExternVomGlas", GetType(anhangCommands))
        Public Shared ReadOnly updateFilterDatum As New RoutedUICommand("updateFilterDatum", "updateFilterDatum", GetType(anhangCommands))
        Public Shared ReadOnly FromBackOfficeIsallokation As New RoutedUICommand("FromBackOfficeIsallokation", "FromBackOfficeIsallokation", GetType(anhangCommands))
        Public Shared ReadOnly FromBackOfficeIsQuelle As New RoutedUICommand("FromBackOfficeIsQuelle", "FromBackOfficeIsQuelle", GetType(anhangCommands))
        Public Shared ReadOnly setAnhangVerteilen As New RoutedUICommand("TurboApp verteilen", "setAnhangVerteilen", GetType(anhangCommands))
        Public Shared ReadOnly setAnhangTurboAdr As New RoutedUICommand("TurboAdressen", "setAnhangTurboAdr", GetType(anhangCommands))
        Public Shared ReadOnly setAnhangFax As New RoutedUICommand("Dokument Fax", "setAnhangFax", GetType(anhangCommands))
        Public Shared ReadOnly openToBackOfficeGlas As New RoutedUICommand("Dateiöffnen", "openToBackOfficeGlas", GetType(anhangCommands))
    End Class
End Namespace
