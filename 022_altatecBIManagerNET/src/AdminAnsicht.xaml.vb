' Edits one Auswertung record: its name, description, module, SQL text, zoom and inactive flag, a
' grid of per-column formatting, and an employee whitelist. The controls bind to the record
' through DataContext, and the change handlers set HasChanged. Speichern reads HasChanged and Neu
' to decide between inserting (AuswertungAnlegen) and updating (AuswertungSpeichern). The grid
' rows come from the columns named in the SQL statement: erstelleFormatierungsInfos builds them,
' and loadDataInformation checks whether the stored rows still match the SQL. Test resolves
' where-tags, runs the SQL and exports to Excel on a worker thread, while weiter uses quitSaved to
' ask before leaving with unsaved edits.
Imports Telerik.Windows.Controls
Imports brinoFen
Imports System.Windows.Controls
Imports System.Windows
Imports System.ComponentModel
Imports System.Threading
Imports System.Windows.Input
Imports System.Xml.Serialization
Imports Telerik.Windows.Controls.GridView
Imports System.Linq
Imports System.Collections.Generic
Imports Telerik.Windows
Imports System.Windows.Threading
Imports System.Data.SqlClient
Imports altatec.BIManager.NET.Auswertungen

''' <summary>
''' Implements INotifyPropertyChanged so that bindings to Auswertung, Neu and HasChanged refresh
''' when myOnPropertyChanged raises the event.
''' </summary>
Public Class AdminAnsicht
    Implements INotifyPropertyChanged


    Private _parentWindow As MainWindow

    Private selectedNumber As Integer
    ''' <summary>
    ''' Holds the name the record had when it was loaded or imported, and is empty for new records.
    ''' CheckBezeichnung compares against it, so an existing record keeping its own name is not
    ''' reported as a duplicate.
    ''' </summary>
    Private orignalBezeichnung As String

    ''' <summary>
    ''' Backing field of Auswertung. Speichern assigns it directly in new mode, and that path raises
    ''' no PropertyChanged.
    ''' </summary>
    Dim _auswertung As altatec.BIManager.NET.Auswertungen.Auswertung
    Public Property Auswertung As altatec.BIManager.NET.Auswertungen.Auswertung
        Get
            Return _auswertung
        End Get
        Set(ByVal value As altatec.BIManager.NET.Auswertungen.Auswertung)
            _auswertung = value
            myOnPropertyChanged("Auswertung")
        End Set
    End Property

    Private Dim __neu As Boolean = False
    Private Property _neu() As Boolean
        Get
            Return __neu
        End Get
        Set(ByVal value As Boolean)
            __neu = value
        End Set
    End Property
    ''' <summary>
    ''' True while the view holds a record that is not yet in the database. Speichern then inserts
    ''' instead of updating, and a successful AuswertungAnlegen or Import sets it back to False.
    ''' </summary>
    Public Property Neu() As Boolean
        Get
            Return _neu
        End Get
        Set(ByVal value As Boolean)
            _neu = value
            myOnPropertyChanged("Neu")
        End Set
    End Property

    Dim _hasChanged As Boolean = False
    ''' <summary>
    ''' Dirty flag set by the checkbox, combo box, grid and SQL dialog handlers. Speichern does
    ''' nothing while it is False, and quitSaved asks the user before leaving while it is True.
    ''' </summary>
    Public Property HasChanged() As Boolean
        Get
            Return _hasChanged
        End Get
        Set(ByVal value As Boolean)
            _hasChanged = value
            myOnPropertyChanged("HasChanged")
        End Set
    End Property

    ''' <summary>
    ''' When no record is passed in, a fresh Auswertung is created and NeuAnlegen puts the view into
    ''' new mode. Otherwise the loaded name is kept for the duplicate check.
    ''' </summary>
    Public Sub New(ByVal win As MainWindow, ByVal auswertungObjekt As altatec.BIManager.NET.Auswertungen.Auswertung)

        InitializeComponent()

        'Sicherung des Auswertungsobjektes und Notifierung aller verwendenden Controls
        Dim parentPanel As DockPanel = DirectCast(Me.Parent, DockPanel)
        Me.parentWindow = win
        Me.Auswertung = auswertungObjekt
        ' DataContext is set here, to the object passed in (Nothing for a new definition).
        ' Later assignments to Auswertung do not rebind the controls, so after NeuAnlegen the
        ' bound fields feed Me.Auswertung again only once AuswertungAnlegen rebinds them.
        Me.DataContext = Auswertung

        ' A passed-in Nothing means "create a new definition". NeuAnlegen then replaces the fresh
        ' object once more and empties the controls.
        If auswertungObjekt Is Nothing Then
            Auswertung = New Auswertungen.Auswertung
            NeuAnlegen(True)
        Else
            Me.orignalBezeichnung = Auswertung.Bezeichnung
        End If

        'User Setting
        win.btnAdmin.Visibility = System.Windows.Visibility.Collapsed

    End Sub

    ''' <summary>
    ''' Puts the cursor in the name box as soon as the view is shown.
    ''' </summary>
    Private Sub AdminAnsicht_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Me.txtBezeichnung.Focus()
    End Sub

    ''' <summary>
    ''' The module list is fetched again each time the combo box raises Loaded.
    ''' </summary>
    Private Sub comboModul_Loaded(sender As Object, e As RoutedEventArgs) Handles comboModul.Loaded
        Me.comboModul.ItemsSource = AuswertungenSQL.ModulListe
    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnWeiter.Click
        weiter()
    End Sub
    Private parentWindow As MainWindow
    ''' <summary>
    ''' Nach einer function Prüfung wird ein ggfs. bestehendes Formular zur Bestätigung vorgehalten (MsgBox). Ist die sicherung bereits erfolgt wird nichts erneut abgefragt. In Abhängigkeit des Ergebnisses wird ein neues Vorlagefenster geöffnet
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub weiter()
        ' Hands the record to the user view only when quitSaved allows it: either nothing unsaved
        ' or the user confirmed with Yes.
        If Me.quitSaved() Then
            parentWindow.OpenUserView(Auswertung)
        End If
    End Sub

    ''' <summary>
    ''' Once the user has confirmed leaving with unsaved changes, this stays True for the life of
    ''' the view. Later calls to quitSaved then return True without asking again.
    ''' </summary>
    Private hasQuit As Boolean = False
    ''' <summary>
    ''' Returns True when leaving is allowed: nothing changed, an earlier confirmation, or Yes in
    ''' the message box. No returns False and leaves hasQuit unset, so the next call asks again.
    ''' </summary>
    Public Function quitSaved() As Boolean

        If Me.hasQuit Then
            Return True
        Else
            If HasChanged = True Then
                Dim result As MessageBoxResult = altatecClass.MsgBox2(My.Resources.AdminAnsicht.MsgSettingNotSaved,
                MessageBoxButton.YesNo, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
                If result = Windows.MessageBoxResult.Yes Then
                    Me.hasQuit = True
                Else
                    Return False
                End If
            End If
            Return True
        End If

    End Function

    Private Sub btnNeu_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnNeu.Click
        NeuAnlegen(True)
    End Sub

    ''' <summary>
    ''' With clear, the view resets to an empty new record. With clear False (F1), the typed values
    ''' stay in the controls but the view switches to new mode, so the next save inserts another
    ''' record built from them.
    ''' </summary>
    Public Sub NeuAnlegen(Optional clear As Boolean = True)
        Try

            Me.Neu = True 'Sicherung

            If clear = True Then
                ' Setting Nothing first means the txtSQL TextChanged event raised by the clearing
                ' below does not write the empty text into the previous object.
                Me.Auswertung = Nothing 'Zurücksetzung

                txtBeschreibung.Text = String.Empty
                txtBezeichnung.Text = String.Empty
                txtSQL.Text = String.Empty
                comboModul.Text = String.Empty
                ' This value must match an entry of the list in comboZoom_Loaded. Its
                ' SelectionChanged handler sets HasChanged, which is reset further down.
                comboZoom.SelectedValue = "100 %"
                checkInaktiv.IsChecked = False

                Me.Auswertung = New Auswertungen.Auswertung
            End If

            Me.orignalBezeichnung = String.Empty
            ' The grid rows and the whitelist belong to the previous record, so both are unbound
            ' here.
            Me.tabelleFormatierung.ItemsSource = Nothing

            Me.listboxWhitelist.ItemsSource = Nothing

            ' Comes after the control resets because their change handlers, such as zoom
            ' selection, set HasChanged to True.
            Me.HasChanged = False 'zur Sicherheit

            If clear = False Then
                tabelleFormatierung.ItemsSource = Nothing
            End If

        Catch ex As Exception
            ' Errors are logged and shown to the user, not rethrown, so callers continue after a
            ' failed reset.
            WriteErrLog(ex, "AdminAnsicht/NeuAnlegen", "") 'LOG
            MsgBox2(My.Resources.AdminAnsicht.MsgFehler, MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
        End Try
    End Sub

    Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    Protected Sub myOnPropertyChanged(ByVal propName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propName))
    End Sub


    Private Sub AuswertungAnlegen()
        ' Speichern takes Modul from SelectedValue, which is Nothing when the module was typed
        ' freely; the typed text is used instead.
        If Me.Auswertung.Modul Is Nothing Then Me.Auswertung.Modul = comboModul.Text

        ' Returns the new Nummer, or a negative value on failure. The result is stored into Nummer
        ' before the check either way.
        Dim result As Long = AuswertungenSQL.AuswertungAnlegen(Me.Auswertung)

        'Eintrag der Nummer in das entsprechende Objekt
        Me.Auswertung.Nummer = result

        If result > -1 Then
            ' Rebinding makes the controls edit the object that now has a database Nummer.
            Me.DataContext = Me.Auswertung
            ' Rebuilt so that every row carries the new Nummer as AuswertungsNummer. Rows that are
            ' already in the grid keep their formatting when their SQLSpaltenname matches.
            Me.tabelleFormatierung.ItemsSource = erstelleFormatierungsInfos(Me.Auswertung)
            If Not Me.tabelleFormatierung.ItemsSource Is Nothing Then
                Dim c As Integer = 0
                For Each item As SpaltenFormatierung In Me.tabelleFormatierung.ItemsSource
                    ' Each row gets its position as SpaltenName (0, 1, 2, …) before it is
                    ' inserted.
                    item.SpaltenName = c
                    item.saveFormat(CommitType.Insert)
                    c += 1
                Next
                ' Neu and HasChanged are cleared only when formatting rows exist. Without rows,
                ' the record is in the database but the view stays in new mode.
                Me.HasChanged = False
                Me.Neu = False
            End If

            ' Loads the whitelist for the newly inserted record.
            Me.listboxWhitelist.ItemsSource = New WhitelistHandler(Me.Auswertung).WhiteList
        Else
            ' A failed insert leaves the negative result in Nummer and the view in new mode.
            MsgBox2(My.Resources.AdminAnsicht.MsgSelektionNICHTGespeichert, MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            Return 'Prozess abbrechen
        End If

    End Sub


    ''' <summary>
    ''' Updates the record, then brings the column formatting in line. With nothing stored, all rows
    ''' are inserted. With the same number of rows, each row is updated in place. With a different
    ''' number, the stored rows are deleted and all rows are inserted again.
    ''' </summary>
    Private Sub AuswertungSpeichern()


        AuswertungenSQL.AuswertungSpeichern(Me.Auswertung)

        ' aber auch das Speichern der Spalten-Informationen!
        Dim userData As List(Of SpaltenFormatierung) = Me.tabelleFormatierung.ItemsSource
        Dim originalData As List(Of SpaltenFormatierung) = SpaltenFormatierung.getFormat(Me.Auswertung)

        If originalData Is Nothing Then 'Kein SpeicherAutomatismus, nur komplette neuschreibung (anders geht es Programm-bedingt nicht)
            If Not userData Is Nothing Then
                For Each item As SpaltenFormatierung In userData
                    item.saveFormat(CommitType.Insert)
                Next
            End If
        Else
            If Not userData Is Nothing Then
                ' Example: 3 stored rows and 3 grid rows give 3 updates with SpaltenName 0 to 2. 3
                ' stored rows and 4 grid rows delete the stored ones and give 4 inserts.
                If userData.Count = originalData.Count Then 'wenn spalten gleich viele sind, kann Automatismus angewendet werden
                    Dim c As Integer = 0
                    For Each item As SpaltenFormatierung In Me.tabelleFormatierung.ItemsSource
                        item.SpaltenName = c
                        item.saveFormat(CommitType.Update)
                        c += 1
                    Next
                Else ' wenn sich die Spaltenanzahl ändert, dann löschung aller bestehenden Daten in der Datenbank, und komplette neuschreibung aller daten!
                    SpaltenFormatierung.DeleteFormatSettings(Me.Auswertung)
                    For Each item As SpaltenFormatierung In userData
                        item.saveFormat(CommitType.Insert)
                    Next
                End If
            End If
        End If

        ' Cleared even when the grid had no rows to save.
        Me.HasChanged = False
    End Sub

    Private Sub btnAbbruch_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnAbbruch.Click
        ' Ends the whole application at once, without quitSaved or any prompt.
        Application.Current.Shutdown()
    End Sub

    Private Sub btnSpeichern_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnSpeichern.Click
        Speichern()
    End Sub

    ''' <summary>
    ''' Saves only when HasChanged is True. In new mode it first builds the record from the control
    ''' values, then settles the name through CheckBezeichnung before inserting or updating.
    ''' </summary>
    Public Sub Speichern()
        Try
            ' Moves focus so that text box bindings, which update on lost focus, write pending
            ' input back before any values are read.
            CommitTextChange()

            If HasChanged Then 'Etwas wurde geändert: Wird gespeichert.


                If Neu Then
                    ' In new mode the object is rebuilt from the control contents. The zoom value
                    ' is not among the fields copied.
                    Me._auswertung = New Auswertungen.Auswertung With {
                    .Bezeichnung = txtBezeichnung.Text,
                    .Beschreibung = txtBeschreibung.Text,
                    .Modul = comboModul.SelectedValue,
                    .SQL = txtSQL.Text,
                    .Inaktiv = checkInaktiv.IsChecked}

                End If

                ' Returns the name to use, a replacement picked in the rename dialog, or an empty
                ' answer when the dialog gave none.
                Dim check As String = CheckBezeichnung(Me.Auswertung, Me.orignalBezeichnung)

                ' An empty answer leaves the current name in place, so the return below stops only
                ' on a record with no name at all.
                If Not String.IsNullOrEmpty(check) Then
                    Me.txtBezeichnung.Text = check 'Überschreibung der Bezeichnung
                    Me.Auswertung.Bezeichnung = check
                End If

                If String.IsNullOrEmpty(Me.Auswertung.Bezeichnung) Then
                    Return
                End If


                ' Errors here are logged and reported with a message.
                Try
                    If Me.Neu Then
                        AuswertungAnlegen()
                    Else
                        AuswertungSpeichern()
                    End If
                Catch ex As Exception
                    WriteErrLog(ex, "AdminAnsicht\Speichern", "")
                    MsgBox2(My.Resources.AdminAnsicht.MsgSpeichernFehler, MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
                End Try


            End If
        Catch ex As Exception
            WriteErrLog(ex, "AdminAnsicht/Speichern", "") 'LOG
            MsgBox2(My.Resources.AdminAnsicht.MsgSpeichernFehler, MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
        End Try
    End Sub

    ''' <summary>
    ''' Each Focus call makes the previously focused text box lose focus, which updates its binding.
    ''' Ending on the save button commits both boxes.
    ''' </summary>
    Private Sub CommitTextChange()
        txtBezeichnung.Focus()
        txtSQL.Focus()
        btnSpeichern.Focus()
    End Sub

    ''' <summary>
    ''' Decides the name under which ausw is stored. overwriteMode returns the name unchecked, and
    ''' an existing record that keeps its loaded name skips the lookup. If another record already
    ''' has the name, the user picks a new one in AlternativerBezeichnungstitelFenster.
    ''' </summary>
    Private Function CheckBezeichnung(ausw As altatec.BIManager.NET.Auswertungen.Auswertung, bez As String, Optional overwriteMode As Boolean = False) As String
        If overwriteMode Then Return ausw.Bezeichnung

        ' Uses And rather than AndAlso for the Neu test, but the Nothing check before it is
        ' short-circuited. So a Nothing name simply falls through to the lookup.
        If ausw.Bezeichnung IsNot Nothing AndAlso ausw.Bezeichnung.Equals(bez) And Not Me.Neu Then Return bez

        If String.IsNullOrEmpty(bez) Then
            bez = ausw.Bezeichnung
        End If

        Dim eintrag As Long
        eintrag = AuswertungenSQL.AuswertungIstEingetragen(ausw.Bezeichnung)

        ' AuswertungIstEingetragen gives -1 when the name is free. The match is compared with
        ' the Nummer of ausw itself, also when ausw is an imported one.
        If eintrag > -1 And eintrag <> ausw.Nummer Then
            'Bezeichnung wurde bereits angelegt!
            Dim titelFenster As New AlternativerBezeichnungstitelFenster(ausw.Bezeichnung, Me.orignalBezeichnung)
            ' Modal: this waits until the rename window closes, and the name typed there (possibly
            ' empty) is returned.
            titelFenster.ShowDialog()
            Return titelFenster.Bezeichnung
        Else
            Return ausw.Bezeichnung
        End If
    End Function

    Private Sub btnLoeschen_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnLoeschen.Click
        Delete()
    End Sub

    ''' <summary>
    ''' Any answer other than No, with a record present, deletes the record row and its column
    ''' formatting rows by Nummer. The view then resets to an empty new record.
    ''' </summary>
    Public Sub Delete()
        Dim a As MessageBoxResult = MsgBox2(My.Resources.AdminAnsicht.MsgFrageSpeichern, MessageBoxButton.YesNo, My.Resources.MainWindow.MsgTitelAchtung, MessageBoxImage.Asterisk, MessageBoxOptions.None)
        If a <> MessageBoxResult.No AndAlso Not Me.Auswertung Is Nothing Then

            Dim SQL As String = "DELETE FROM Auswertungen WHERE Nummer = " & Me.Auswertung.Nummer & ";"
            Dim SQL_2 As String = "DELETE FROM Auswertungen_column WHERE Auswertungen_id = " & Me.Auswertung.Nummer & ";"
            ' The record row is removed first, then the column rows. The return values of both
            ' calls are not checked.
            altatecClass.SQLExecute(SQL, "", False)
            altatecClass.SQLExecute(SQL_2, "", False)
            Me.NeuAnlegen()
            Me.HasChanged = False
        End If
    End Sub

    ''' <summary>
    ''' One-shot flag set after a keyboard Import or Export. The next Checked or Unchecked event of
    ''' checkInaktiv is then swallowed instead of setting HasChanged.
    ''' </summary>
    Private Dim inaktivBug As Boolean = False

    Private Sub HasChangedHandler() Handles checkInaktiv.Unchecked, checkInaktiv.Checked


        If Me.inaktivBug Then 'workaround für das checkbox problem
            inaktivBug = False
            Return 'override
        End If

        ' The IsLoaded check keeps checkbox changes from the initial binding, before the view is
        ' shown, from marking the record as changed.
        If Me.IsLoaded Then HasChanged = True
    End Sub

    Private Sub btnTest_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnTest.Click
        Test()
    End Sub

    Public Sub Test()
        TestFormat() 'neuer Test
    End Sub

    ''' <summary>
    ''' Tests the statement on a separate object. New records use the control values, and existing
    ''' ones a Clone, so changing SQL here never touches the stored definition.
    ''' </summary>
    Private Sub TestFormat()
        Dim testAuswertung As altatec.BIManager.NET.Auswertungen.Auswertung


        If Neu Then
            testAuswertung = New altatec.BIManager.NET.Auswertungen.Auswertung With {
                .Bezeichnung = txtBezeichnung.Text,
                .Beschreibung = txtBeschreibung.Text,
                .Modul = comboModul.SelectedValue,
                .SQL = txtSQL.Text}
        Else
            testAuswertung = DirectCast(Auswertung.Clone(), altatec.BIManager.NET.Auswertungen.Auswertung)
        End If

        ' The where-tag window yields the final SQL. A Nothing result ends the test and clears the
        ' busy indicator.
        Dim wtr As WhereTag_Result = NutzerAnsicht.Call_WhereTagFenster(testAuswertung)


        If Not wtr Is Nothing Then
            ' Only the first space-separated word is checked. "select * from t" gives "SELECT" and
            ' passes, while text starting with a space gives an empty first word and is rejected.
            Dim check As String = wtr.SQL.Split(" "c)(0).ToUpper
            If Not check = "SELECT" Then
                MsgBox2("Diese SQL-Statements werden nicht vom altatec.bi-manager unterstützt.", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
                Return
            End If

            ' SQLExecute returns an empty string on success, otherwise an error text. The table
            ' name shown is the part between the first two single quotes, e.g. a 'b' c gives b;
            ' without quotes the whole text is shown.
            Dim result As String = SQLExecute(wtr.SQL, "", False)
            If result <> "" Then
                Dim res As String() = result.Split("'"c)
                MsgBox2("Achtung: Die Tabelle '" & If(res.Length > 1, res(1), result) & "' existiert nicht!" & vbCrLf &
                                     "Bitte korrigieren Sie diese in Ihrer Auswertung." & vbCrLf &
                                     "SQL-String: " & wtr.SQL, MessageBoxButton.OK, "Fehler!", MessageBoxImage.Error, MessageBoxOptions.None)
                Return
            End If

            testAuswertung.SQL = wtr.SQL 'damit die originalquelle nicht korrumpiert wird

            'Abnahme der SpaltenFormatierung zur ExcelUmrechnung

            Dim formatTable As List(Of SpaltenFormatierung) = Me.tabelleFormatierung.ItemsSource

            ' The export runs off the UI thread. formatTable and testAuswertung are captured
            ' before it starts, so the worker does not read the grid.
            Dim excelThread As New Thread(
            Sub()
                Application.SetLanguage()

                If Not testAuswertung Is Nothing And Not String.IsNullOrEmpty(testAuswertung.SQL) Then
                    Dim excelFunk As New ExcelFunktionen
                    excelFunk.exportTableToExcel(testAuswertung, wtr, True, False, formatTable, True)
                    ' The busy indicator is a UI element, so the worker resets it through the
                    ' Dispatcher instead of setting it directly.
                    Me.Dispatcher.Invoke(New StuffDelegate(Sub()
                                                               Me.TelerikBusyIndicator.IsBusy = False
                                                           End Sub))
                End If
            End Sub)
            ' Repeats the worker's own test, so the busy indicator is only switched on when the
            ' thread will actually run the export.
            If Not testAuswertung Is Nothing And Not String.IsNullOrEmpty(testAuswertung.SQL) Then
                Me.TelerikBusyIndicator.IsBusy = True

                excelThread.Start()
            End If
        Else
            Me.TelerikBusyIndicator.IsBusy = False
        End If

    End Sub


    ''' <summary>
    ''' Opening the drop-down counts as a change even if no other entry is picked.
    ''' </summary>
    Private Sub comboModul_DropDownOpened(sender As Object, e As System.EventArgs) Handles comboModul.DropDownOpened
        HasChanged = True
    End Sub


    Private Sub comboModul_KeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles comboModul.KeyDown
        ' Function keys are the view's shortcuts (see AdminControl_PreviewKeyDown), so pressing
        ' them does not mark the module as changed.
        Select Case e.Key
            Case Key.F1 To Key.F12
            Case Else
                HasChanged = True
        End Select
    End Sub

    ''' <summary>
    ''' The table list is fetched again each time the combo box raises Loaded.
    ''' </summary>
    Private Sub comboTabelle_Loaded(sender As Object, e As RoutedEventArgs) Handles comboTabelle.Loaded
        Me.comboTabelle.ItemsSource = AuswertungenSQL.TabellenListe
    End Sub


    Private Sub btnSQLAnzeigen_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnSQLAnzeigen.Click
        SQLAnzeigen()
    End Sub


    ''' <summary>
    ''' Resolves the where-tags for the current record and copies the final SQL to the clipboard,
    ''' showing it in a message as well.
    ''' </summary>
    Public Sub SQLAnzeigen()
        If Not Auswertung Is Nothing Then

            Dim wtr As WhereTag_Result = NutzerAnsicht.Call_WhereTagFenster(Auswertung)

            If Not wtr Is Nothing Then

                Dim s As String = wtr.SQL
                Clipboard.SetText(s)
                MsgBox2(String.Format(My.Resources.AdminAnsicht.MsgClipboard, s), MessageBoxButton.OK, My.Resources.MainWindow.MsgTitelInformation, MessageBoxImage.Asterisk, MessageBoxOptions.None)
            End If
        End If
    End Sub


    Private Sub btnSQLScript_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnSQLScript.Click
        Me.ShowSQLDialog()
    End Sub

    ''' <summary>
    ''' A name is required before the SQL editor opens. The text box content is copied into the
    ''' record first, and the check is made on that.
    ''' </summary>
    Public Sub ShowSQLDialog()
        Me.Auswertung.Bezeichnung = txtBezeichnung.Text

        If String.IsNullOrEmpty(Me.Auswertung.Bezeichnung) Then
            FocusManager.SetFocusedElement(Me, Me.txtBezeichnung)
            MsgBox2(My.Resources.AdminAnsicht.MsgBezeichnungEIngeben, MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            Return
        End If

        Dim sf As New SQLBefehlFenster(Me, txtSQL.Text)
        sf.ShowDialog()
        txtSQL.Focus()
        ' Puts the caret at the end of the SQL text after the dialog closes.
        txtSQL.CaretIndex = txtSQL.Text.Length


        ' Only a dialog not cancelled marks the record as changed.
        If Not sf.Abgebrochen Then
            Me.HasChanged = True
        End If
    End Sub


    Private Sub comboTabelle_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles comboTabelle.SelectionChanged
        ' Fills a template only while the SQL box is empty, e.g. picking table T gives "SELECT *
        ' FROM T". Existing SQL is never replaced.
        If String.IsNullOrEmpty(txtSQL.Text) Then txtSQL.Text = "SELECT * FROM " & Me.comboTabelle.SelectedValue
    End Sub

    ''' <summary>
    ''' Lets the first TextChanged of txtSQL, raised when the bound SQL is loaded, pass without
    ''' rebuilding rows if the record already has SQL.
    ''' </summary>
    Private sqlTextReady As Boolean = False

    ''' Laden hinzugefügte Spalten, erstellen die nicht angebotenen Spalten
    Private Sub loadDataInformation(Optional reset As Boolean = True)

        ' Verwendet die gespeicherten daten, oder erstellt neue!
        Try

            ' Formatting rows stored for this record. count is taken from the grid when it already
            ' has rows, otherwise from the stored rows.
            Dim data As List(Of SpaltenFormatierung) = SpaltenFormatierung.getFormat(Me.Auswertung)

            'count
            Dim count As Integer = 0

            If Not Me.tabelleFormatierung.ItemsSource Is Nothing Then
                count = DirectCast(Me.tabelleFormatierung.ItemsSource, List(Of SpaltenFormatierung)).Count
            Else
                If Not data Is Nothing Then
                    count = data.Count
                End If
            End If

            ' reset True (from the grid's Loaded) shows the stored rows. reset False (from a SQL
            ' edit) keeps the grid's current rows and compares them with the new SQL.
            If reset Then Me.tabelleFormatierung.ItemsSource = data
            ' With neither grid nor stored rows, rows are built from the SQL. They are not saved
            ' yet, hence HasChanged.
            If Me.tabelleFormatierung.ItemsSource Is Nothing Then
                'diesmal keine speicherdaten -> neue erstellung
                Me.tabelleFormatierung.ItemsSource = erstelleFormatierungsInfos(Me.Auswertung)
                Me.HasChanged = True
            Else
                'Überprüfung, alle spalten da + gleichheit
                Dim fields As String() = TagHelper.GetFields(Me.Auswertung.SQL).Split(","c)
                Dim checkData As List(Of SpaltenFormatierung) = Me.tabelleFormatierung.ItemsSource

                ' Example: SQL fields "a, b" with grid rows a and b keep the grid. Rows a and c,
                ' or a third row, lead to a rebuild.
                If count = fields.Count Then 'selbe Anzahl: wenn inhaltlich gleich, gut, wenn nicht, dann selbe

                    Dim toRetry As Boolean = True
                    For i As Integer = 0 To fields.Length - 1
                        ' Compared by position and case-sensitively after trimming. A single
                        ' mismatch sets toRetry to False, which means rebuild.
                        If Not fields(i).Trim.Equals(checkData(i).SQLSpaltenname) Then toRetry = False
                    Next

                    If Not toRetry Then ' muss neu gemacht werden
                        ' A rebuild keeps the formatting of rows whose SQLSpaltenname still
                        ' appears, because erstelleFormatierungsInfos carries them over.
                        Me.tabelleFormatierung.ItemsSource = erstelleFormatierungsInfos(Me.Auswertung)
                        Me.HasChanged = True
                    End If
                Else
                    'Anzahl muss neu gemacht werden
                    Me.tabelleFormatierung.ItemsSource = erstelleFormatierungsInfos(Me.Auswertung)
                    Me.HasChanged = True
                End If

            End If
        Catch ex As Exception
            ' Errors are only logged, so the grid keeps whatever it held at that point.
            WriteErrLog(ex, "AdminAnsicht/loadDataInformation", "") 'LOG
        End Try

    End Sub

    ''' Erstellt die Formatierungsinformationen anhand der Spalten des SQL-Statements
    Private Function erstelleFormatierungsInfos(ausw As altatec.BIManager.NET.Auswertungen.Auswertung) As List(Of SpaltenFormatierung)
        ' Builds one formatting row per field of the SQL statement, guessing each row's Excel type
        ' from a sample value. Rows already in the grid with the same SQLSpaltenname are reused.
        If ausw Is Nothing Then Return Nothing

        ' The grid's rows are captured before anything changes so they can be carried over at the
        ' end.
        Dim bestehend As List(Of SpaltenFormatierung) = Me.tabelleFormatierung.ItemsSource
        ' Also overwrites the record's name with the text box content as a side effect.
        ausw.Bezeichnung = txtBezeichnung.Text

        ' A record with no name and Nummer 0 gets no rows, so a new record shows no formatting
        ' until it is named.
        If String.IsNullOrEmpty(ausw.Bezeichnung) And ausw.Nummer = 0 Then Return Nothing

        Dim liste As New List(Of SpaltenFormatierung)
        Dim index As Integer = 0
        Dim tabelle As String = AuswertungenSQL.GetTable(ausw)
        Dim felder As String = TagHelper.GetFields(ausw.SQL)
        Dim spalten As New List(Of String)
        Dim fehler As String

        ' The field list is comma-separated, e.g. "a, b" gives the fields a and b after trimming.
        For Each feld As String In felder.Split(","c)
            spalten.Add(feld.Trim)
        Next

        fehler = ""
        For Each spalte As String In spalten
            ' Fetches one non-null sample row per field, skipping the zero date text. Only the
            ' column's data type is used. Field a on table t gives "SELECT a FROM t WHERE a IS NOT
            ' NULL AND NOT a = '0000-00-00 00:00:00' LIMIT 1;".
            Dim dt As DataTable = altatecClass.getDataTable("SELECT " & spalte & " FROM " & tabelle & " WHERE " & spalte & " IS NOT NULL AND NOT " & spalte & " = '0000-00-00 00:00:00' LIMIT 1;", fehler, "")
            Dim col As DataColumn
            Dim typ As ExcelTypen = ExcelTypen.Text

            ' When no table comes back, the type stays Text and a column named after the field
            ' provides the header.
            If dt IsNot Nothing Then
                col = dt.Columns(0)
                ' String gives Text, DateTime gives Datum, Double, Decimal or Single give Bruch,
                ' and Boolean gives Zahl. Type names starting with "int" (Int32, Int64) give Zahl
                ' afterwards, and any other type keeps Text.
                Select Case col.DataType.Name
                    Case "String"
                        typ = ExcelTypen.Text
                    Case "DateTime"
                        typ = ExcelTypen.Datum
                    Case "Double", "Float", "Decimal", "Single"
                        typ = ExcelTypen.Bruch
                    Case "Boolean"
                        typ = ExcelTypen.Zahl
                End Select
                If col.DataType.Name.ToLower.StartsWith("int") Then typ = ExcelTypen.Zahl
            Else
                typ = ExcelTypen.Text
                col = New DataColumn With {.ColumnName = spalte}
            End If

            ' SpaltenName is the position as text ("0", "1", …), and the column width comes from
            ' getFieldLimit for the field and table.
            liste.Add(New SpaltenFormatierung With {
                      .AuswertungsNummer = ausw.Nummer,
                      .Ueberschrift = col.ColumnName,
                      .SpaltenName = CStr(index),
                      .DatenTyp = typ,
                      .Ausrichtung = HorizontalAusrichtung.Keine,
                      .Spaltenbreite = SpaltenFormatierung.getFieldLimit(col.ColumnName, AuswertungenSQL.GetTable(ausw)),
                      .SQLSpaltenname = spalte})
            index += 1
        Next

        'bereits vorhandene Formatierungen übernehmen
        If bestehend IsNot Nothing Then
            For i As Integer = 0 To liste.Count - 1
                ' The first existing row with the same SQLSpaltenname replaces the new one. It
                ' keeps its formatting but takes the new row's Nummer and the record's current
                ' Nummer.
                Dim vorhanden As SpaltenFormatierung = bestehend.Where(Function(f) f.SQLSpaltenname = liste(i).SQLSpaltenname).FirstOrDefault
                If vorhanden IsNot Nothing Then
                    Dim nummer As Long = liste(i).Nummer
                    liste(i) = vorhanden
                    vorhanden.Nummer = nummer
                    vorhanden.AuswertungsNummer = ausw.Nummer
                End If
            Next
        End If

        ' Callers treat Nothing as "no rows".
        If liste.Count = 0 Then Return Nothing
        Return liste
    End Function


    ''' <summary>
    ''' The grid must have columns with the unique names Ausrichtung and DatenTyp of type
    ''' GridViewComboBoxColumn, otherwise the casts fail. Their drop-downs list all values of the
    ''' two enums.
    ''' </summary>
    Private Sub tabelleFormatierung_Loaded(sender As Object, e As RoutedEventArgs) Handles tabelleFormatierung.Loaded

        'UI spalten Datendefinitionierung auf drop-down Boxes
        CType(Me.tabelleFormatierung.Columns.Item("Ausrichtung"), GridViewComboBoxColumn).ItemsSource = [Enum].GetValues(GetType(HorizontalAusrichtung))
        CType(Me.tabelleFormatierung.Columns.Item("DatenTyp"), GridViewComboBoxColumn).ItemsSource = [Enum].GetValues(GetType(ExcelTypen))

        ' Loads the stored rows for a present record, otherwise the view is in new mode.
        If Not Me.Auswertung Is Nothing Then
            loadDataInformation(True)
        Else
            Neu = True

        End If

    End Sub

    ''' Shortcuts für den Admin
    Private Sub AdminControl_PreviewKeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles AdminControl.PreviewKeyDown
        'CTRL+S -> speichern
        If (Keyboard.IsKeyDown(Key.LeftCtrl) Or Keyboard.IsKeyDown(Key.RightCtrl)) AndAlso e.Key = Key.S Then
            ' Ctrl+S is tested first and ends the handler, so S never reaches the function-key
            ' cases below.
            Speichern()
            e.Handled = True
            Exit Sub
        End If
        Select Case e.Key
            Case Key.F1
                ' F1 is not marked handled, so the key also reaches the focused control after the
                ' reset.
                NeuAnlegen(False)
            Case Key.F2
                Test()
                e.Handled = True
            Case Key.F3
                SQLAnzeigen()
                e.Handled = True
            Case Key.F4
                NeuAnlegen()
                e.Handled = True
            Case Key.F5
                Delete()
                e.Handled = True
            Case Key.F6
                ShowSQLDialog()
            Case Key.F8
                Speichern()
                e.Handled = True

            ' WPF reports F10 as Key.System with the real key in SystemKey, so F10 is matched here
            ' instead of as a plain key.
            Case Key.System
                If e.SystemKey = Key.F10 Then 'Case x auf tastatur
                    Import()
                    ' The next checkInaktiv event after the import is ignored, so it does not mark
                    ' the imported record as changed.
                    Me.inaktivBug = True
                    e.Handled = True
                End If
            Case Key.F11
                Export()
                Me.inaktivBug = True
                e.Handled = True
            Case Key.F12
                weiter()
            Case Else
                e.Handled = False
        End Select

    End Sub


    ''' <summary>
    ''' Any finished cell edit marks the record as changed, even when the value stayed the same.
    ''' </summary>
    Private Sub tabelleFormatierung_CellEditEnded(sender As Object, e As GridViewCellEditEndedEventArgs) Handles tabelleFormatierung.CellEditEnded
        HasChanged = True
    End Sub

    Private Sub btnExportieren_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnExportieren.Click
        Export()
    End Sub

    Private Sub btnImportieren_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnImportieren.Click
        Me.Import()
    End Sub

    ''' <summary>
    ''' Always stores the imported definition as a new record. Nummer is reset to 0 and the earlier
    ''' name is cleared, so any record of the same name counts as a clash and brings up the rename
    ''' dialog.
    ''' </summary>
    Public Sub Import(Optional justOverwrite As Boolean = False)
        Dim portable As PortContainer = ImportExportManager.ImportBySerialization("")
        If portable Is Nothing Then Return


        Me.orignalBezeichnung = String.Empty
        portable.Auswertung.Nummer = 0
        portable.Auswertung.Bezeichnung = CheckBezeichnung(portable.Auswertung, String.Empty)

        ' An empty name, e.g. from the rename dialog, stops the import before anything is written.
        If String.IsNullOrEmpty(portable.Auswertung.Bezeichnung) Then Return

        ' A negative id means the insert failed. The formatting rows are then not written either.
        Dim aid As Long = AuswertungenSQL.AuswertungAnlegen(portable.Auswertung)
        If aid < 0 Then
            MsgBox2(My.Resources.AdminAnsicht.MsgSelektionNICHTGespeichert, MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            Return
        End If
        portable.Auswertung.Nummer = aid

        ' Each imported formatting row is attached to the new id and inserted.
        For Each item As SpaltenFormatierung In portable.Formatierungen
            item.AuswertungsNummer = aid
            item.saveFormat(CommitType.Insert)
        Next

        altatecClass.MsgBox2(My.Resources.AdminAnsicht.MsgImportiert, MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)

        ' The view switches to the imported record. The text boxes and module text are also set
        ' directly, besides the rebinding.
        Me.Auswertung = portable.Auswertung
        Me.DataContext = Me.Auswertung
        Me.tabelleFormatierung.ItemsSource = portable.Formatierungen

        Me.txtBezeichnung.Text = Me.Auswertung.Bezeichnung
        Me.txtBeschreibung.Text = Me.Auswertung.Beschreibung
        Me.txtSQL.Text = Me.Auswertung.SQL
        Me.comboModul.Text = Me.Auswertung.Modul

        ' After import the view treats the record as saved and existing, with its final name as
        ' the reference name for later duplicate checks.
        Me.Neu = False
        Me.orignalBezeichnung = Me.Auswertung.Bezeichnung
        Me.HasChanged = False
    End Sub

    Public Sub Export()
        ' The message is shown only when ExportBySerialization reports success.
        If ImportExportManager.ExportBySerialization(Me.Auswertung, String.Empty) Then altatecClass.MsgBox2(My.Resources.AdminAnsicht.MsgExportiert, MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
    End Sub

    ''' <summary>
    ''' Delete in a font or background colour cell clears that colour of the selected row. Delete in
    ''' any other column is left to the grid.
    ''' </summary>
    Private Sub tabelleFormatierung_PreviewKeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles tabelleFormatierung.PreviewKeyDown

        If Not Me.tabelleFormatierung Is Nothing AndAlso Not Me.tabelleFormatierung.CurrentCell Is Nothing Then

            If e.Key = Key.Delete Then
                ' Compared in lower case, so a UniqueName of "Schriftfarbe" matches
                ' "schriftfarbe".
                Dim KeyDEL As String = Me.tabelleFormatierung.CurrentCell.Column.UniqueName.ToLower
                Dim item As SpaltenFormatierung = Me.tabelleFormatierung.SelectedItem

                Select Case KeyDEL
                    Case "schriftfarbe"
                        item.Schriftfarbe = ""
                    Case "hintergrundfarbe"
                        item.Hintergrundfarbe = ""
                    Case Else
                        e.Handled = False
                        Return
                End Select

                Dim orig As List(Of SpaltenFormatierung) = Me.tabelleFormatierung.ItemsSource

                ' Unbinding and rebinding the same list makes the grid read every row again, so
                ' the cleared colour shows.
                Me.tabelleFormatierung.ItemsSource = Nothing
                Me.tabelleFormatierung.ItemsSource = orig
                Me.HasChanged = True
            End If
        End If

    End Sub

    Private Sub listboxWhitelist_Loaded(sender As Object, e As RoutedEventArgs) Handles listboxWhitelist.Loaded
        ' Loads the whitelist of the current record when the list box appears.
        Dim wl As WhitelistHandler = New WhitelistHandler(Me.Auswertung)
        If Not wl Is Nothing Then
            Me.listboxWhitelist.ItemsSource = wl.WhiteList
        End If
    End Sub

    Private Sub LantelixCommandButtonWithIcon_Click(sender As Object, e As RoutedEventArgs)
        ' After the employee selection window closes, the whitelist is read again so the list
        ' shows the saved result.
        Dim m As New MitarbeiterAuswahlFenster(Me.Auswertung)
        m.ShowDialog()

        Dim wl As WhitelistHandler = New WhitelistHandler(Me.Auswertung)
        If Not wl Is Nothing Then
            Me.listboxWhitelist.ItemsSource = wl.WhiteList
        End If
    End Sub

    Private Sub txtSQL_PreviewMouseDoubleClick(sender As Object, e As Input.MouseButtonEventArgs) Handles txtSQL.PreviewMouseDoubleClick
        Me.ShowSQLDialog()
    End Sub

    Private Sub comboZoom_Loaded(sender As Object, e As RoutedEventArgs) Handles comboZoom.Loaded


        ' "100 %" from NeuAnlegen must stay in this list for its reset to select an entry.
        Me.comboZoom.ItemsSource = New String() {"50 %", "60 %", "70 %", "80 %", "90 %", "100 %", "150 %", "200 %"}
    End Sub

    Private Sub comboZoom_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles comboZoom.SelectionChanged
        Me.HasChanged = True
    End Sub

    ''' <summary>
    ''' Copies the edited SQL into the record, then lets loadDataInformation check whether the
    ''' formatting rows still fit the new fields.
    ''' </summary>
    Private Sub txtSQL_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtSQL.TextChanged
        'Daten nachladen, wenn etwas verändert wurde
        If Not sqlTextReady Then
            sqlTextReady = True
            ' The first change with SQL already present is the initial load, so the stored rows
            ' stay untouched.
            If Not String.IsNullOrEmpty(Me.Auswertung.SQL) Then Return
        End If

        If Not Me.Auswertung Is Nothing Then
            Me.Auswertung.SQL = txtSQL.Text

        End If

        ' reset False keeps the current grid rows and compares them with the new SQL.
        loadDataInformation(False)

    End Sub

    ''' <summary>
    ''' Releasing any key other than a function or system key in the SQL box opens the SQL dialog,
    ''' so the text is edited in SQLBefehlFenster. Function and system keys pass through to the
    ''' shortcuts.
    ''' </summary>
    Private Sub txtSQL_PreviewKeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles txtSQL.PreviewKeyUp
        Select Case e.Key
            Case Key.F1 To Key.F12, Key.System
                e.Handled = False
            Case Else
                Me.ShowSQLDialog()
        End Select
    End Sub

    ''' <summary>
    ''' Set by a right-click on a colour cell and read by OnContextMenuColorReset_Click.
    ''' </summary>
    Private clickedCell As GridViewCell
    Private clickedColumn As String
    ''' <summary>
    ''' A generated column for a property named IsChampion is replaced by a checkbox column with the
    ''' same binding, header and name, editable with one click.
    ''' </summary>
    Private Sub tabelleFormatierung_AutoGeneratingColumn(sender As Object, e As GridViewAutoGeneratingColumnEventArgs) Handles tabelleFormatierung.AutoGeneratingColumn
        Dim column As Object = TryCast(e.Column, GridViewDataColumn)

        If Not column Is Nothing AndAlso column.UniqueName.ToString() = "IsChampion" Then

            Dim checkBoxColumn As New GridViewCheckBoxColumn()

            checkBoxColumn.DataMemberBinding = column.DataMemberBinding

            checkBoxColumn.Header = column.Header

            checkBoxColumn.UniqueName = column.UniqueName

            checkBoxColumn.EditTriggers = GridViewEditTriggers.CurrentCellClick

            checkBoxColumn.AutoSelectOnEdit = True

            e.Column = checkBoxColumn

        End If
    End Sub

    Private Sub tabelleFormatierung_MouseRightButtonDown(sender As Object, e As Input.MouseButtonEventArgs) Handles tabelleFormatierung.MouseRightButtonDown


    End Sub

    Private Sub tabelleFormatierung_MouseRightButtonUp(sender As Object, e As Input.MouseButtonEventArgs) Handles tabelleFormatierung.MouseRightButtonUp
        Dim element As FrameworkElement = DirectCast(e.OriginalSource, FrameworkElement)
        If Not element Is Nothing Then
            ' Walks up from the clicked element to the enclosing grid cell. Clicks outside a cell
            ' give Nothing and are ignored.
            Dim Zelle As GridViewCell = ParentOfTypeExtensions.ParentOfType(Of GridViewCell)(element)


            If Zelle IsNot Nothing Then
                Me.clickedCell = Zelle
                ' The column Name is matched here ("Schriftfarbe", "Hintergrund"), while the
                ' Delete-key handler uses UniqueName.
                Dim strName As String = TryCast(Zelle.Column, Telerik.Windows.Controls.GridViewColumn).Name
                Me.clickedColumn = strName
                Select Case strName
                    Case "Schriftfarbe", "Hintergrund"
                        Zelle.IsSelected = True
                        ' Selecting the row lets OnContextMenuColorReset_Click find the clicked
                        ' row through SelectedItem.
                        DirectCast(Zelle.ParentRow, RadRowItem).IsSelected = True 'Bugfix:  Sollte sonst nicht funktionieren

                        Dim kontextMenu As New System.Windows.Controls.ContextMenu
                        Dim menuEintrag As New System.Windows.Controls.MenuItem() With {.Header = "Farbe zurücksetzen"}
                        AddHandler menuEintrag.Click, AddressOf OnContextMenuColorReset_Click
                        kontextMenu.Items.Add(menuEintrag)
                        ' The menu is opened directly, without being attached to the grid, each
                        ' time a colour cell is right-clicked.
                        kontextMenu.IsOpen = True

                End Select
            End If
        End If


    End Sub

    Private Sub OnContextMenuColorReset_Click()
        clickedCell.Value = "" 'wird nicht getriggert (cell-value hat keine veränderung erfahren)
        ' Relies on the right-click handler having selected the clicked row.
        Dim itm As SpaltenFormatierung = Me.tabelleFormatierung.SelectedItem
        Select Case clickedColumn
            Case "Schriftfarbe"
                itm.Schriftfarbe = ""
            Case "Hintergrund"
                itm.Hintergrundfarbe = ""
        End Select
        ' Set here because clearing the cell value above raises no change of its own.
        Me.HasChanged = True
    End Sub

End Class
