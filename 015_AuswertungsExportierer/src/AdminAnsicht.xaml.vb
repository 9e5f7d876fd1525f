' Maintains the stored evaluations: one grid lists them, the form fields edit the selected one,
' and a second grid holds its per-column formatting rows. Loading binds a fresh collection and
' restores the previous selection, or the one given to the constructor. Selecting an entry loads
' its stored formatting, or default rows derived from the column list of its SQL. Saving creates a
' new evaluation when the Neu flag is set, otherwise it writes back every listed evaluation and
' reconciles its formatting, then reloads. HasChanged is set by edits, cleared on each reload and
' checked before leaving the view.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports brinoFen
Imports Telerik.Windows.Controls

Public Class AdminAnsicht
    Implements INotifyPropertyChanged

    Dim _parentWindow As MainWindow
    ''' <summary>
    ''' Number of the evaluation passed to the constructor. TabelleLaden uses it once and then sets
    ''' it to -1. It stays 0 when the constructor gets no evaluation, so the first load looks for
    ''' number 0 and falls back to the first row.
    ''' </summary>
    Dim selectedNumber As Integer
    Dim parentWindow As MainWindow

#Region " Öffentliche Eigenschaften "
    ''' <summary>
    ''' Backing store of Neu. The private _neu property only wraps it, so setting _neu directly
    ''' raises no PropertyChanged.
    ''' </summary>
    Dim __neu As Boolean = False
    Private Property _neu As Boolean
        Get
            Return __neu
        End Get
        Set(value As Boolean)
            __neu = value
        End Set
    End Property
    ''' <summary>
    ''' True while the form holds a new, unsaved evaluation. Speichern branches on it, and clicking
    ''' into the list clears it.
    ''' </summary>
    Public Property Neu As Boolean
        Get
            Return _neu
        End Get
        Set(value As Boolean)
            _neu = value
            OnPropertyChanged("Neu")
        End Set
    End Property

    Dim _hasChanged As Boolean = False
    ''' <summary>
    ''' Set by edits in the module combo, the formatting grid and the SQL window, cleared by every
    ''' TabelleLaden, and read by quitSaved.
    ''' </summary>
    Public Property HasChanged As Boolean
        Get
            Return _hasChanged
        End Get
        Set(value As Boolean)
            _hasChanged = value
            OnPropertyChanged("HasChanged")
        End Set
    End Property
#End Region

#Region " Konstruktor "
    Public Sub New(ByVal win As MainWindow, ByVal auswertung As Auswertungen.Auswertung)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Bindings in the XAML resolve against this control, so they see Neu and HasChanged.
        DataContext = Me

        ' Fügen Sie neue Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Dim parent As DockPanel = Me.Parent
        parentWindow = win

        If auswertung IsNot Nothing Then
            selectedNumber = CInt(auswertung.Nummer)
        End If
        ' The admin button on the main window stays hidden while this view is shown.
        win.btnAdmin.Visibility = Visibility.Collapsed

        tabelle.Focus()
    End Sub
    ''' <summary>
    ''' The list is filled only once the grid exists, because TabelleLaden reads and sets its
    ''' selection.
    ''' </summary>
    Private Sub tabelle_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles tabelle.Loaded
        TabelleLaden()
        tabelle.Focus()
    End Sub

    Private Sub comboModul_Loaded(sender As Object, e As RoutedEventArgs) Handles comboModul.Loaded
        comboModul.ItemsSource = AuswertungenSQL.ModulListe
    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click
        weiter()
    End Sub
    Sub weiter()
        If quitSaved() Then
            parentWindow.OpenUserView()
        End If
    End Sub
    ''' <summary>
    ''' Returns True without asking when nothing changed. Otherwise only a Yes answer returns True,
    ''' and No keeps the user in this view.
    ''' </summary>
    Public Function quitSaved() As Boolean
        If HasChanged Then
            If altatecClass.MsgBox2("Einige Änderungen wurden nicht gespeichert. " & vbCrLf & "Möchten Sie das Programm beenden?", MessageBoxButton.YesNo, "Information!", MessageBoxImage.Information, MessageBoxOptions.DefaultDesktopOnly) <> MessageBoxResult.Yes Then
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub btnNeu_Click(sender As Object, e As RoutedEventArgs) Handles btnNeu.Click
        Me.NeuAnlegen()
    End Sub
    ''' <summary>
    ''' Only clears the form and both grids and switches to new mode. Nothing is written until
    ''' Speichern calls AuswertungAnlegen. Clearing the selection makes tabelle_SelectionChanged
    ''' skip loading formatting.
    ''' </summary>
    Private Sub NeuAnlegen()
        Me.Neu = True
        Me.txtBezeichnung.Text = String.Empty
        Me.txtSQL.Text = String.Empty
        Me.txtBeschreibung.Text = String.Empty
        Me.comboModul.SelectedValue = String.Empty
        Me.tabelle.SelectedItem = Nothing
        Me.tabelleFormatierung.ItemsSource = Nothing
    End Sub

#End Region

#Region " Funktionen: Speichern "
    ' Implement INotifyPropertyChanged interface
    Public Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
    Protected Sub OnPropertyChanged(ByVal name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
    End Sub

    ''' <summary>
    ''' Neue Auswertung anlegen und die generierten Formatierungen speichern.
    ''' </summary>
    Private Sub AuswertungAnlegen()
        'Schritt 1 erstelle die Auswertungsklasse und befülle die Felder.
        Dim auswertung As New Auswertungen.Auswertung
        ' The combo's Text is used rather than its SelectedValue, so a module name typed in by the
        ' user is stored as well.
        auswertung.Modul = Me.comboModul.Text
        auswertung.Bezeichnung = Me.txtBezeichnung.Text
        auswertung.SQL = Me.txtSQL.Text
        auswertung.Beschreibung = Me.txtBeschreibung.Text
        'Schritt 2 Speicher die Auswertung
        Dim nummer As Long = AuswertungenSQL.AuswertungAnlegen(auswertung)
        ' A result of -1 or below counts as failure. The number is stored on the object so the
        ' formatting rows built next carry it.
        auswertung.Nummer = nummer
        'Schritt 3 erstelle die Formatierungsinfos
        If nummer > -1 Then
            'Ausgabe in Form einer Messagebox mit Nummer
            altatecClass.MsgBox2("Die Selektion wurde gespeichert." & vbCrLf & nummer, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.DefaultDesktopOnly)
        Else
            'Ausgabe in Form einer Meldung
            altatecClass.MsgBox2("Die Selektion konnte nicht gespeichert werden.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.DefaultDesktopOnly)
        End If
        ' Defaults are built even after a failed insert. erstelleFormatierungsInfos returns
        ' Nothing while the list grid is empty, so creating the very first evaluation stores no
        ' formatting rows.
        Me.tabelleFormatierung.ItemsSource = erstelleFormatierungsInfos(auswertung)
        'Schritt 4 alle Formatierungseinstellungen speichern.
        If nummer > -1 AndAlso Me.tabelleFormatierung.ItemsSource IsNot Nothing Then
            For Each formatInfo As SpaltenFormatierung In Me.tabelleFormatierung.ItemsSource
                formatInfo.saveFormat(CommitType.Insert)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes back every evaluation in the list, not only the edited one. Per evaluation, the
    ''' formatting is inserted when none is stored, updated when the column count is unchanged, and
    ''' otherwise deleted and inserted anew.
    ''' </summary>
    Private Sub AuswertungSpeichern()
        For Each auswertung As Auswertungen.Auswertung In Me.tabelle.Items
            'Schritt 2 Speicher die Änderungen an der Auswertung
            AuswertungenSQL.AuswertungSpeichern(auswertung)
            'Schritt 3 erstelle die Formatierungsinfos
            Dim formatierungsinfos = erstelleFormatierungsInfos(auswertung)
            'Schritt 4 alle Formatierungseinstellungen speichern.
            Dim fromatInfosDB = SpaltenFormatierung.getFormat(auswertung)
            ' No stored formatting yet, so the derived defaults are inserted.
            If fromatInfosDB Is Nothing Then
                For Each formatInfo As SpaltenFormatierung In formatierungsinfos
                    formatInfo.saveFormat(CommitType.Insert)
                Next
            Else
                ' Example: the SQL now yields 3 columns. If 3 rows are stored, they are updated.
                ' If 4 are stored, all are deleted and the 3 derived default rows are inserted, so
                ' edits in the formatting grid are not carried over in that case.
                If (formatierungsinfos.Count = fromatInfosDB.Count) Then
                    'alle Felder in der Tabelle haben ursprünglich eine Formatierung, es reicht daher lediglich ein Update 
                    For Each formatInfo As SpaltenFormatierung In If(auswertung Is Me.tabelle.SelectedItem, Me.tabelleFormatierung.ItemsSource, CType(fromatInfosDB, System.Collections.IEnumerable))
                        formatInfo.saveFormat(CommitType.Update)
                    Next
                Else
                    'lösche die Formatierungen komplett
                    SpaltenFormatierung.DeleteFormatSettings(auswertung)
                    'alle Formatierungseinstellungen speichern.
                    For Each formatInfo In formatierungsinfos
                        formatInfo.saveFormat(CommitType.Insert)
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clicking into the list ends new mode, so the next save updates instead of inserting.
    ''' </summary>
    Private Sub tabelle_PreviewMouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles tabelle.PreviewMouseDown
        Me.Neu = False
    End Sub

    Private Sub btnAbbruch_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbruch.Click
        ' Ends the whole application without consulting HasChanged.
        Application.Current.Shutdown()
    End Sub


    Private Sub btnSpeichern_Click(sender As Object, e As RoutedEventArgs) Handles btnSpeichern.Click
        Me.Speichern()
    End Sub
    Private Sub Speichern()
        ' Moving focus first lets a field that is still being edited give up focus before the
        ' values are read.
        Me.tabelle.Focus()
        If Me.Neu Then
            AuswertungAnlegen()
            Me.Neu = False
        Else
            AuswertungSpeichern()
        End If
        ' Reloading after either branch refreshes the list and clears HasChanged.
        TabelleLaden()
    End Sub

#End Region

    ''' <summary>
    ''' Example: with row 7 selected, the fresh collection is bound and row 7 is selected again. A
    ''' pending selectedNumber such as 12 overrides it once. If no row matches, the first row is
    ''' chosen, and an empty list leaves no selection.
    ''' </summary>
    Private Sub TabelleLaden()
        Dim nummer As Integer
        Dim sammlung As New Auswertungen.AuswertungsElementSammlung
        If Me.tabelle.SelectedItem IsNot Nothing Then
            nummer = CInt(DirectCast(Me.tabelle.SelectedItem, Auswertungen.Auswertung).Nummer)
        End If
        ' Each call builds a new collection and binds its Liste, which replaces any previous
        ' objects.
        Me.tabelle.ItemsSource = sammlung.Liste
        HasChanged = False
        If selectedNumber > -1 Then
            nummer = selectedNumber
            selectedNumber = -1
        End If
        ' DirectCast requires Liste to be an ObservableCollection(Of Auswertung), otherwise
        ' InvalidCastException is thrown.
        Me.tabelle.SelectedItem = DirectCast(Me.tabelle.ItemsSource, System.Collections.ObjectModel.ObservableCollection(Of Auswertungen.Auswertung)).Where(Function(a) a.Nummer = nummer).FirstOrDefault
        If Me.tabelle.SelectedItem Is Nothing AndAlso Me.tabelle.Items.Count > 0 Then
            Me.tabelle.SelectedItem = Me.tabelle.Items(0)
        End If
        'Modul-Liste neu laden
        Me.comboModul.ItemsSource = AuswertungenSQL.ModulListeReloaded
    End Sub


    Private Sub btnLoeschen_Click(sender As Object, e As RoutedEventArgs) Handles btnLoeschen.Click
        Me.Delete()
    End Sub

#Region " Funktionen: Löschen "
    Private Sub Delete()
        Dim auswertung = DirectCast(Me.tabelle.SelectedItem, Auswertungen.Auswertung)
        If auswertung IsNot Nothing Then
            ' selektierte Auswertung löschen
            altatecClass.SQLExecute("DELETE FROM Auswertungen WHERE Nummer = " & auswertung.Nummer & ";", "")
            TabelleLaden()
        End If
    End Sub
#End Region

    Private Sub HasChangedHandler()
        HasChanged = True
    End Sub

    Private Sub btnTest_Click(sender As Object, e As RoutedEventArgs) Handles btnTest.Click
        Me.Test()
    End Sub
    Private Sub Test()
        Me.TestFormat()
    End Sub
    ''' <summary>
    ''' The SQL is built the same way as in SQLAnzeigen. The worker thread only marshals back: both
    ''' the busy flag and the export run inside Dispatcher.Invoke, because they touch controls and
    ''' the formatting grid's ItemsSource.
    ''' </summary>
    Private Sub TestFormat()
        Dim auswertung As Auswertungen.Auswertung = Me.tabelle.SelectedItem
        Dim sql As String = NutzerAnsicht.Call_WhereTagFenster(auswertung)
        Dim excelThread As New System.Threading.Thread(Sub()
                                                           Me.Dispatcher.Invoke(
                                                           Sub()
                                                               Me.TelerikBusyIndicator.IsBusy = True
                                                           End Sub)
                                                           If auswertung IsNot Nothing Then
                                                               Dim excel As New ExcelFunktionen
                                                               Me.Dispatcher.Invoke(
                                                               Sub()
                                                                   excel.exportTableToExcel(sql, True, False, Me.tabelleFormatierung.ItemsSource)
                                                                   Me.TelerikBusyIndicator.IsBusy = False
                                                               End Sub)
                                                           End If
                                                       End Sub)
        ' The export starts only with a selected evaluation and non-empty SQL. Otherwise the busy
        ' indicator is never switched on.
        If auswertung IsNot Nothing And Not String.IsNullOrEmpty(sql) Then
            Me.TelerikBusyIndicator.IsBusy = True
            excelThread.Start()
        End If
    End Sub

    Private Sub comboModul_DropDownOpened(sender As Object, e As EventArgs) Handles comboModul.DropDownOpened
        ' Opening the drop-down counts as a change even if no entry is picked.
        HasChanged = True
    End Sub

    Private Sub AdminAnsicht_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.PreviewKeyDown

    End Sub

#Region " Tabellenauswahl "
    Private Sub tabelle_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles tabelle.MouseDoubleClick
        ' A double-click on an evaluation runs the same test export as the button and F8.
        Me.Test()
    End Sub

    Private Sub comboModul_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles comboModul.KeyDown
        HasChanged = True
    End Sub

    Private Sub comboTabelle_Loaded(sender As Object, e As RoutedEventArgs) Handles comboTabelle.Loaded
        comboTabelle.ItemsSource = AuswertungenSQL.TabellenListe
    End Sub

    Private Sub btnSQLAnzeigen_Click(sender As Object, e As RoutedEventArgs) Handles btnSQLAnzeigen.Click
        Me.SQLAnzeigen()
    End Sub
    Private Sub SQLAnzeigen()
        ' Zeige die errechnete SQL - Anweisung in einer Messagebox an und in der Zwischenablage.
        If Me.tabelle.SelectedItem IsNot Nothing Then
            ' The statement is shown and also copied to the clipboard, so it can be pasted
            ' elsewhere.
            Dim sql As String = NutzerAnsicht.Call_WhereTagFenster(Me.tabelle.SelectedItem)
            altatecClass.MsgBox2(sql, MessageBoxButton.OK, "SQL:", MessageBoxImage.Information, MessageBoxOptions.DefaultDesktopOnly)
            My.Computer.Clipboard.SetText(sql)
        End If
    End Sub

#Region " Import "
    Private Sub btnSQLScript_Click(sender As Object, e As RoutedEventArgs) Handles btnSQLScript.Click
        ' The window is shown non-modally and gets this view, so HasChanged is set in advance,
        ' before any change is made there.
        Dim f As New SQLBefehlFenster(Me)
        f.Show()
        HasChanged = True
    End Sub

    Private Sub comboTabelle_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles comboTabelle.SelectionChanged
        ' Prefills only an empty SQL box. Picking table Artikel gives "SELECT * FROM Artikel", and
        ' an existing statement is never overwritten.
        If String.IsNullOrEmpty(txtSQL.Text) Then
            txtSQL.Text = "SELECT * FROM " & comboTabelle.SelectedValue
        End If
    End Sub
#End Region

#End Region

#Region " Laden der Daten-Informationen "
    Private Sub tabelle_SelectionChanged(sender As Object, e As SelectionChangeEventArgs) Handles tabelle.SelectionChanged
        ' Line breaks are turned into spaces so the table name can be taken from a statement
        ' written over several lines. A name not in the table list shows "-" instead.
        Dim statm As String = AuswertungenSQL.FilterFromStatement(txtSQL.Text.Replace(vbCrLf, " "))
        statm = statm.Trim
        If Me.comboTabelle.Items.Contains(statm) Then
            Me.comboTabelle.SelectedValue = statm
        Else
            Me.comboTabelle.Text = "-"
        End If
        If Me.tabelle.SelectedItem IsNot Nothing Then
            loadDataInformation()
        End If
    End Sub
    ''' <summary>
    ''' Stored formatting rows take precedence. Derived defaults are used only when getFormat
    ''' returns Nothing.
    ''' </summary>
    Private Sub loadDataInformation()
        Dim selectedAuswertung As Auswertungen.Auswertung = Me.tabelle.SelectedItem
        ' läd die gespeicherten formatierungseinstellungen in die FormatierungsTabelle        

        Me.tabelleFormatierung.ItemsSource = SpaltenFormatierung.getFormat(selectedAuswertung)
        If Me.tabelleFormatierung.ItemsSource Is Nothing Then
            Me.tabelleFormatierung.ItemsSource = erstelleFormatierungsInfos(selectedAuswertung)
        End If
    End Sub

    ''' <summary>
    ''' Builds one row per selected column, with positional SpaltenName "0", "1", … and left
    ''' alignment. Example: for fields "Name, Ort" it gives (Name, "0") and (Ort, "1"). Returns
    ''' Nothing while the list grid is empty.
    ''' </summary>
    Private Function erstelleFormatierungsInfos(ByVal auswertung As Auswertungen.Auswertung) As List(Of SpaltenFormatierung)
        If Me.tabelle.Items.Count > 0 Then
            ' Formatierung aus aktuell geladener Datenstruktur erstellen
            Dim fields As String() = TagHelper.GetFields(auswertung.SQL).Split(","c)        ' Spalten aus DB-Spalten-Info abrufen
            ' An element that is exactly "*" replaces the whole field list with the table's real
            ' column names.
            If fields.Contains("*") Then
                fields = extendFromAsterisk(auswertung)
            End If

            Dim listFormatInfo As New List(Of SpaltenFormatierung)
            Dim nummer As Integer = 0
            For Each field As String In fields
                field = field.Trim
                listFormatInfo.Add(New SpaltenFormatierung() With {.AuswertungsNummer = auswertung.Nummer,
                                                                       .Ueberschrift = field,
                                                                       .SpaltenName = CStr(nummer),
                                                                       .Ausrichtung = HorizontalAusrichtung.Links})
                nummer += 1
            Next
            Return listFormatInfo
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs SELECT * on the evaluation's table and takes the column names from the result's schema.
    ''' A Nothing result gives an empty array and therefore no formatting rows.
    ''' </summary>
    Private Function extendFromAsterisk(ByVal auswertung As Auswertungen.Auswertung) As String()
        Dim fields As New List(Of String)
        Dim statmReplaceAster = "SELECT * FROM " & AuswertungenSQL.GetTable(auswertung) & ";"
        Dim filling As String = ""
        Dim dat As DataTable = altatecClass.getDataTable(statmReplaceAster, filling, "")
        If dat IsNot Nothing Then
            For Each column As DataColumn In dat.Columns
                fields.Add(column.ColumnName)
            Next
        End If
        Return fields.ToArray
    End Function

    Private Sub tabelleFormatierung_Loaded(sender As Object, e As RoutedEventArgs) Handles tabelleFormatierung.Loaded
        ' Both combo columns get their choices from the enums. DirectCast throws if a column is
        ' missing or is not a combo column.
        DirectCast(tabelleFormatierung.Columns("Ausrichtung"), GridViewComboBoxColumn).ItemsSource = [Enum].GetValues(GetType(HorizontalAusrichtung))
        DirectCast(tabelleFormatierung.Columns("DatenTyp"), GridViewComboBoxColumn).ItemsSource = [Enum].GetValues(GetType(ExcelTypen))
    End Sub

    Private Sub tabelleFormatierung_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles tabelleFormatierung.KeyUp
        ' Function keys are shortcuts and are not counted as edits. Every other key in the grid,
        ' including arrow keys, sets HasChanged.
        Select Case e.Key
            Case Key.F1, Key.F2, Key.F3, Key.F4, Key.F5, Key.F6, Key.F7, Key.F8, Key.F9, Key.F10, Key.F11, Key.F12
                e.Handled = False
            Case Else
                HasChanged = True
        End Select
    End Sub

#End Region

    Private Sub AdminControl_PreviewKeyDown(ByVal sender As Object, e As System.Windows.Input.KeyEventArgs) Handles AdminControl.PreviewKeyDown
        ' Ctrl+S is checked before the function keys. The preview event catches it even when a
        ' child control has focus.
        If _
            (Keyboard.IsKeyDown(Key.LeftCtrl) Or Keyboard.IsKeyDown(Key.RightCtrl)) _
            AndAlso (e.Key = Key.S) Then
            Me.Speichern()
            e.Handled = True
            Exit Sub
        End If
        Select Case e.Key
            Case Key.F2
                Me.NeuAnlegen()
                e.Handled = True
            Case Key.F5
                Me.Delete()
                e.Handled = True
            Case Key.F3
                Me.Speichern()
                e.Handled = True
            Case Key.F4
                weiter()
                e.Handled = True
            Case Key.F8
                Me.Test()
                e.Handled = True
            Case Key.F9
                Me.SQLAnzeigen()
                e.Handled = True
            ' F12 is swallowed without any action.
            Case Key.F12
                e.Handled = True
            Case Else
                e.Handled = False
        End Select
    End Sub

End Class
