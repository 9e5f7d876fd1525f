' Collects a recurring appointment's settings from a shared Page1Model and writes one calendar
' entry per generated date and per target user. okButton_Click checks the subject, then
' serientermineSpeichern picks a date rule from Model.MenuIndex and sets Termin.Start and End for
' each date. TerminSpeichern expands the user selection and pushes every copy through the shared
' altatecSET_TP instance. Each rule sits between two setzeSeriennummer calls: the first reads the
' series number that the entries carry, the second clears it. The control is its own DataContext
' and swaps pages through Switcher, handing the same model back and forth.
Option Compare Text
Imports System.ComponentModel
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.Input
Imports System.Windows
Imports System.Windows.Media
Imports Telerik.Windows.Controls.ScheduleView
Imports System.Windows.Input
Imports brinoFen
Imports brinoFen.GardeBex

''' <summary>
''' Implements ISwitchable so the switcher can hand over the model through UtilizeState, and
''' INotifyPropertyChanged so bindings on Model refresh when a new model arrives.
''' </summary>
Public Class SerienTerminUserControl
    Implements ISwitchable, INotifyPropertyChanged
    ''' <summary>
    ''' Series number for the entries being written; -1 means none is active, and setzeSeriennummer
    ''' toggles it between -1 and a freshly read value.
    ''' </summary>
    Private nummer As Long = -1
    ''' <summary>
    ''' Counts every successful RunSaveTP, one per user per date, for the final message; it is never
    ''' reset, so a later run in the same control adds to the earlier total.
    ''' </summary>
    Private terminZaehler As Integer = 0
    ''' <summary>
    ''' Passed as the error-message argument of the counter query in setzeSeriennummer.
    ''' </summary>
    Private s As String
    Private Property _model As Page1Model
    ''' <summary>
    ''' Setting Model raises PropertyChanged, so XAML bindings against Me read the new Termin and
    ''' schedule values.
    ''' </summary>
    Public Property Model As Page1Model
        Get
            Return _model
        End Get
        Set(ByVal value As Page1Model)
            _model = value
            onPropertyChanged("Model")
        End Set
    End Property
    Private settingCategory As Object
    Private _farben As AltatecFarben
    ''' <summary>
    ''' Created on first read and kept for the control's lifetime.
    ''' </summary>
    Public ReadOnly Property Farben As AltatecFarben
        Get
            If _farben Is Nothing Then
                _farben = New AltatecFarben
            End If
            Return _farben
        End Get
    End Property

    Public Sub New()


        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        'Setzen des DataCotext, damit die Binder funktionieren
        Me.DataContext = Me

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub

    ''' <summary>
    ''' Runs on every Loaded, so a remark typed before a page switch is replaced again by the
    ''' timestamp, the registry user name and the series marker.
    ''' </summary>
    Private Sub serWin_Loaded(sender As Object, e As RoutedEventArgs) Handles serWin.Loaded
        AnwenderCB.Focus()
        Model.Termin.Bemerkung = Format(Date.Now, "dd.MM.yyyy HH:mm") & " | Erstellt von: " & altatecClass.getREG("USERNAME_momentan", "") & vbCrLf & vbCrLf & "Serientermin!"
    End Sub
    Private Sub setComboBoxBackground()
        Dim aColor As SolidColorBrush = Brushes.White
        AnwenderCB.Background = aColor
        Kategorie.Background = aColor
        VorwarnZeitRCB.Background = aColor
    End Sub
    ''' <summary>
    ''' Opens the address search modally and copies its five values into the Termin once it closes;
    ''' whatever the dialog holds then, empty values included, replaces the current fields.
    ''' </summary>
    Private Sub SearchButton_Click()
        Dim adsUI As New AdressSuchMaske
        adsUI.ShowDialog()
        Model.Termin.Subject = adsUI.Firmenbezeichnung
        Model.Termin.Ansprechpartner = adsUI.AnsprechpartnerName
        Model.Termin.Ort = adsUI.Ort
        Model.Termin.Telefon = adsUI.Telefon
        Model.Termin.AltatecNummer = adsUI.ALTATECNummer
    End Sub

    Public Sub okButton_Click()
        ' Subject is the only required field; without it nothing is saved and the window stays
        ' open.
        If String.IsNullOrEmpty(Model.Termin.Subject) Then
            altatecClass.MsgBox2(My.Resources.Serientermine.MsgBetreff, System.Windows.MessageBoxButton.OK, "Information!", System.Windows.MessageBoxImage.Asterisk, System.Windows.MessageBoxOptions.None)
        Else
            serientermineSpeichern()
            ' Closes the window that hosts the control (a StackPanel in SerienterminSwitcher).
            Window.GetWindow(Me).Close()
        End If
    End Sub
    ''' <summary>
    ''' Jeder Termin in der Serie erhält als Randinformation eine Seriennummer über die man alle Termine einer Serie finden kann.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub serientermineSpeichern()
        ' MenuIndex selects the rule: 0 weekly on chosen weekdays, 1 monthly on a day or the month
        ' end, 2 yearly, 3 every AlleXTage days, 4 and 5 an explicit date list. Every branch
        ' fetches the series number first and clears it last, so all entries of this run share one
        ' number.
        Select Case Model.MenuIndex
            Case 0
                setzeSeriennummer()
                ' Each selected weekday is walked on its own, so entries are written grouped by
                ' weekday rather than in date order.
                For i As Integer = 0 To Model.Tage.Count - 1
                    WochentermineEintragen(Model.Tage(i))
                Next
                setzeSeriennummer()
            Case 1
                setzeSeriennummer()

                Dim nextDate As Date
                If Not Model.LetzterMonatsTag Then
                    ' The first date lies in the start month, or in the next month if that day comes
                    ' before StartDatum's day. TermineAmMonatsTag must exist in the start month, or the
                    ' Date constructor throws, e.g. day 31 with a start in April.
                    nextDate = New Date(Model.StartDatum.Year, Model.StartDatum.Month, Model.TermineAmMonatsTag)
                    If nextDate < Model.StartDatum.Date Then nextDate = nextDate.AddMonths(1)
                Else
                    ' Month-end mode starts on the last day of the start month, e.g. a start on
                    ' 10.02.2024 gives 29.02.2024.
                    nextDate = getLastDayWithIncreasingMonth(New Date(Model.StartDatum.Year, Model.StartDatum.Month, 1))
                End If

                ' Every date, the first included, is checked against EndDatum, so a first date
                ' after the end saves nothing.
                While nextDate <= Model.EndDatum
                    prepareAndSave(nextDate)
                    If Not Model.LetzterMonatsTag Then
                        ' AddMonths clamps the day in shorter months and the clamped day carries
                        ' on, e.g. 31.01.2024 gives 29.02 and then 29.03.
                        nextDate = nextDate.AddMonths(1)
                    Else
                        ' One day past a month end is the 1st of the next month, which
                        ' getLastDayWithIncreasingMonth moves to that month's last day, e.g. 29.02
                        ' → 01.03 → 31.03.
                        nextDate = nextDate.AddDays(1)
                        nextDate = getLastDayWithIncreasingMonth(nextDate)
                    End If

                End While

                setzeSeriennummer()
            Case 2
                setzeSeriennummer()
                ' Starts in StartDatum's year, or the next year if that date has already passed. A 29 February
                ' start throws in a non-leap year.
                Dim nextDate As New Date(Model.StartDatum.Year, Model.TermineImMonat, Model.TermineAmMonatsTag)
                If nextDate < Model.StartDatum.Date Then nextDate = nextDate.AddYears(1)
                While nextDate <= Model.EndDatum
                    prepareAndSave(nextDate)
                    ' AddYears turns 29 February into 28 February in a non-leap year, and later
                    ' years keep the 28th.
                    nextDate = nextDate.AddYears(1)
                End While
                setzeSeriennummer()
            Case 3
                setzeSeriennummer()
                ' Starts on StartDatum without its time; the loop ends only when AlleXTage is
                ' positive, e.g. 01.03 with 10 gives 01.03, 11.03, 21.03 and so on up to EndDatum.
                Dim nextDate As New Date(Model.StartDatum.Year, Model.StartDatum.Month, Model.StartDatum.Day)
                While nextDate <= Model.EndDatum
                    prepareAndSave(nextDate)
                    nextDate = nextDate.AddDays(Model.AlleXTage)
                End While
                setzeSeriennummer()

            Case 4, 5
                setzeSeriennummer()
                ' The list is used as given, with no check against StartDatum or EndDatum; without
                ' a list the run still reads a series number but saves nothing.
                If Model.Daten IsNot Nothing Then
                    For Each Dat As Date In Model.Daten
                        prepareAndSave(Dat)
                    Next
                End If
                setzeSeriennummer()
        End Select

        ' The count covers every user and every date, plus those of earlier runs in this control.
        altatecClass.MsgBox2(String.Format(My.Resources.Serientermine.MsgTermineGespeichert, terminZaehler), System.Windows.MessageBoxButton.OK, "Information!", System.Windows.MessageBoxImage.Asterisk, System.Windows.MessageBoxOptions.None)

    End Sub

    ''' <summary>
    ''' Wenn man einen Monat inkrementiert an einem Tag, der innerhalb des nächsten kürzeren Monats nicht existiert, z.B: 31.01. + 1 Monat, bekommt man den 28.02./29.02.
    ''' In diesem Fall soll aber der letzte Tag im nächsten kürzeren Monat zurückgegeben werden.
    ''' Diese Funktion kombiniert nun folgende Methoden: Inkrementieren von Tagen und von Monaten, um dieses Verhalten zu umgehen:
    ''' 31.01. + 1 Monat führt somit zu 29./28.02, da man einen Tage inkrementiert und zurückdekrementiert.
    ''' </summary>
    ''' <param name="dat"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getLastDayWithIncreasingMonth(ByVal dat As Date) As Date
        ' Returns the last day of dat's month: taking the 1st, adding a month and stepping back
        ' one day avoids AddMonths clamping, e.g. 15.04 → 01.04 → 01.05 → 30.04.
        Dim nextDate As New Date(dat.Year, dat.Month, 1)
        nextDate = nextDate.AddMonths(1)
        nextDate = nextDate.AddDays(-1)
        Return nextDate.Date
    End Function

    ''' <summary>
    ''' Bereitet Datum und Uhrzeit auf und ruft danach die Speichermethode zum Schreiben in die Datenbank auf
    ''' </summary>
    ''' <param name="iDate">Datum, an welchem ein Termin gespeichert werden soll</param>
    ''' <remarks></remarks>
    Private Sub prepareAndSave(iDate As Date)
        ' Startzeit and Endzeit must contain a colon; the parts before and after it are converted
        ' implicitly to hour and minute, e.g. "08:30" gives 08:30:00, and a value without a colon
        ' throws.
        Dim startdatum As New Date(iDate.Year, iDate.Month, iDate.Day, Model.Startzeit.Split(":")(0), Model.Startzeit.Split(":")(1), 0)
        Model.Termin.Start = startdatum
        Dim endDatum As New Date(iDate.Year, iDate.Month, iDate.Day, Model.Endzeit.Split(":")(0), Model.Endzeit.Split(":")(1), 0)
        Model.Termin.End = endDatum

        ' The same Termin object is reused for every date, with only Start and End changing
        ' between calls.
        TerminSpeichern(Model.Termin)
    End Sub


    ''' <summary>
    ''' Für jeden gewünschten Wochentag wird das erste Vorkommen (relativ zum Startdatum) gesucht und der entsprechende Termin gespeichert.
    ''' Dann wird so lange eine Woche später ein Termin gesucht, bis man das Enddatum erreicht hat.
    ''' </summary>
    ''' <param name="nextDay"></param>
    ''' <remarks></remarks>
    Private Sub WochentermineEintragen(ByVal nextDay As Integer)
        ' Model.Tage counts from Monday as 0, DayOfWeek from Sunday as 0, so each index moves up
        ' by one and Sunday wraps to 0; any other value stays 0 and is treated as Sunday.
        Dim intnextDay As Integer = 0
        Select Case nextDay
            Case 0 ' Montag
                intnextDay = 1
            Case 1
                intnextDay = 2
            Case 2
                intnextDay = 3
            Case 3
                intnextDay = 4
            Case 4
                intnextDay = 5
            Case 5
                intnextDay = 6
            Case 6
                intnextDay = 0
        End Select
        Dim nextDate As New Date(Model.StartDatum.Year, Model.StartDatum.Month, Model.StartDatum.Day)
        ' Finds the first matching weekday on or after StartDatum, e.g. a start on Wednesday
        ' 03.04.2024 with Friday gives 05.04.2024; if none falls on or before EndDatum, the second
        ' loop does not run.
        While nextDate <= Model.EndDatum
            If nextDate.DayOfWeek = intnextDay Then Exit While
            nextDate = nextDate.AddDays(1)
        End While
        ' Steps in whole weeks up to EndDatum, building Start and End the same way prepareAndSave
        ' does.
        While nextDate <= Model.EndDatum
            Dim startdatum As New Date(nextDate.Year, nextDate.Month, nextDate.Day, Model.Startzeit.Split(":")(0), Model.Startzeit.Split(":")(1), 0)
            Model.Termin.Start = startdatum
            Dim endDatum As New Date(nextDate.Year, nextDate.Month, nextDate.Day, Model.Endzeit.Split(":")(0), Model.Endzeit.Split(":")(1), 0)
            Model.Termin.End = endDatum

            TerminSpeichern(Model.Termin)

            nextDate = nextDate.AddDays(7)
        End While

    End Sub

    ''' <summary>
    ''' Schreiben von Terminen in die Datenbankt
    ''' </summary>
    ''' <param name="term"></param>
    ''' <remarks></remarks>
    Private Sub TerminSpeichern(term As Termin)
        Dim d_errmsg As String = "" ' Da geht's Drin
        Dim listOfUsers As New List(Of String)

        ' The User text decides the recipients: "Gruppe:" reads that group's members, "Selektion"
        ' uses the whole text as the group name, "Alle:" takes every active user, and anything
        ' else is a single user.
        If term.User.StartsWith("Gruppe:") Then ' Für Gruppentermine alle User bzw. Anwender holen
            ' Substring(8) drops the seven-character prefix plus one more character, so "Gruppe:
            ' Vertrieb" looks up "Vertrieb"; single quotes are doubled for the SQL literal.
            Dim cntTable = altatecClass.getDataTable("SELECT user from s_usergruppen where gruppe='" & term.User.Substring(8).Replace("'", "''") & "';", d_errmsg, "")
            If cntTable IsNot Nothing Then
                For Each daterow As DataRow In cntTable.Rows
                    ' Null cells are skipped; if the query yields Nothing the list stays empty and
                    ' nothing is saved for this date.
                    If Not IsDBNull(daterow("user")) Then
                        listOfUsers.Add(daterow("user"))
                    End If
                Next
            End If
        Else
            If term.User.StartsWith("Selektion") Then
                Dim table = altatecClass.getDataTable("SELECT user from s_usergruppen where gruppe='" & term.User.Replace("'", "''") & "';", d_errmsg, "")
                If table IsNot Nothing Then
                    For Each daterow As DataRow In table.Rows
                        If Not IsDBNull(daterow("user")) Then
                            listOfUsers.Add(daterow("user"))
                        End If
                    Next
                End If
            Else
                If term.User.StartsWith("Alle:") Then
                    Dim table = altatecClass.getDataTable("SELECT Username FROM s_user WHERE anwenderInaktiv = 0 ORDER BY Username;", d_errmsg, "")
                    If table IsNot Nothing Then
                        For Each daterow As DataRow In table.Rows
                            If Not IsDBNull(daterow("Username")) Then
                                listOfUsers.Add(daterow("Username"))
                            End If
                        Next
                    End If
                Else
                    listOfUsers.Add(term.User)
                End If
            End If
        End If

        ' One entry is written per recipient, all with the same times, subject and series number.
        For Each item In listOfUsers
            ' The category is read from the combo box at save time rather than from
            ' Model.Termin.Category, and its CategoryName is used below.
            term.Category = Kategorie.SelectedItem
            ' altatecSET_TP.Instance is shared, so every field is set again before each RunSaveTP
            ' rather than carried over from the previous user.
            altatecSET_TP.Instance.dDatum = term.Start.Date
            altatecSET_TP.Instance.sVon = MainWindow.formatTime(term.Start.TimeOfDay.ToString)
            altatecSET_TP.Instance.sBis = MainWindow.formatTime(term.End.TimeOfDay.ToString)
            altatecSET_TP.Instance.sAnwender = item
            altatecSET_TP.Instance.sBetreff = term.Subject
            altatecSET_TP.Instance.bErinnern = CType(term.Erinnern, Boolean)
            altatecSET_TP.Instance.bPrivat = CType(term.Privat, Boolean)
            'Konvertierung der Vorwarnzeit, welche als String, passend zu einem Textblock, jetzt als entsprechende Minutenzahl gespeichert werden muss
            altatecSET_TP.Instance.lVorwarnzeit = CType(New FahrzeitConverter().Convert(term.Vorwarnzeit, Nothing, Nothing, Nothing), Long)
            altatecSET_TP.Instance.sAngelegtVon = altatecClass.Username
            altatecSET_TP.Instance.sALTATECNummer = SMS.SMSVersender.getALTATECNr()
            ' A highlighted entry is stored under the category name with "1" appended.
            If term.Hervorheben = True Then
                altatecSET_TP.Instance.sKategorie = term.Category.CategoryName + "1"
            Else
                altatecSET_TP.Instance.sKategorie = term.Category.CategoryName
            End If
            altatecSET_TP.Instance.sFahrzeit = "0 Min." ' Wenn ich null übergebe und später altatecClass.getDataTable durchfüge, kommt in Python-string-to-date-converter eine Fehlermeldung
            altatecSET_TP.Instance.sOrt = term.Ort
            altatecSET_TP.Instance.sTelefonnummer = term.Telefon
            altatecSET_TP.Instance.sBemerkung = term.Bemerkung
            altatecSET_TP.Instance.sAnsprechpartner = term.Ansprechpartner
            altatecSET_TP.Instance.dDatumVon = term.Start
            altatecSET_TP.Instance.dDatumBis = term.End
            ''Seriennummer einsetzen,nummer historisch bedingt!!!!!
            If nummer > -1 Then
                altatecSET_TP.Instance.lSerienNummer = nummer
            End If
            ' A failing save is logged and skipped, so the loop moves on to the next user and the
            ' counter counts only successes.
            Try
                altatecSET_TP.Instance.RunSaveTP()
                terminZaehler += 1
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "TerminSpeichern", "")
            End Try
        Next
    End Sub


    ''' <summary>
    ''' The opening call reads the TerminPlaner counter and uses the next value, e.g. 41 becomes 42;
    ''' the closing call sets -1 again. With no row, or a value that cannot be incremented, nummer
    ''' stays -1 and that run's entries carry no series number.
    ''' </summary>
    Private Sub setzeSeriennummer()
        If nummer = -1 Then
            Dim dt = altatecClass.getDataTable("SELECT TerminPlaner FROM zaehlerid;", s, "")
            If dt IsNot Nothing Then
                If dt.Rows.Count > 0 Then
                    Try
                        nummer = dt.Rows(0)(0) + 1
                    Catch ex As Exception
                        nummer = -1
                    End Try
                End If
            End If
        Else
            nummer = -1
        End If
    End Sub

    ''' <summary>
    ''' Returns to the page that set up this rule and passes the same model back, so earlier input
    ''' is kept; index 4 gets an empty date list.
    ''' </summary>
    Private Sub backRB_Click(sender As Object, e As RoutedEventArgs) Handles backRB.Click
        Select Case Model.MenuIndex
            Case 0
                Switcher.Switch(New Page1, Model)
            Case 1
                Switcher.Switch(New Page11(1), Model)
            Case 2
                Switcher.Switch(New Page11(2), Model)
            Case 3
                Switcher.Switch(New Page11(3), Model)
            Case 4
                Switcher.Switch(New KalenderFenster(New List(Of Date)), Model)
            Case 5
                Switcher.Switch(New KomiSerienControl, Model)
        End Select

    End Sub

    ''' <summary>
    ''' The switcher hands over the shared state, which must be a Page1Model; a stored category is
    ''' put back into the combo box.
    ''' </summary>
    Public Sub UtilizeState(state As Object) Implements ISwitchable.UtilizeState
        Model = CType(state, Page1Model)
        If Model.Termin.Category IsNot Nothing Then
            settingCategory = True
            Kategorie.SelectedItem = Model.Termin.Category
        End If
    End Sub
    Private Sub AnwenderCB_Loaded(sender As Object, e As RoutedEventArgs) Handles AnwenderCB.Loaded
        Dim selItems As New List(Of UserSelectionItem)
        ' Requires the control to sit in a StackPanel inside a Grid inside a SerienterminSwitcher;
        ' the user items are copied into a new list before binding.
        For Each selItem As UserSelectionItem In CType(CType(CType(Me.Parent, StackPanel).Parent, Grid).Parent, SerienterminSwitcher).UserSelItems
            selItems.Add(selItem)
        Next
        AnwenderCB.ItemsSource = selItems
        If Not String.IsNullOrEmpty(Model.Termin.User) Then
            ' Option Compare Text makes this name comparison case-insensitive; with no match
            ' SelectedItem becomes Nothing.
            AnwenderCB.SelectedItem = selItems.FirstOrDefault(Function(u) u.Name = Model.Termin.User)
        Else
            AnwenderCB.SelectedItem = selItems.FirstOrDefault(Function(u) u.Name = altatecClass.getREG("USERNAME_momentan", ""))
        End If
    End Sub
    Private Sub Kategorie_Loaded(sender As Object, e As RoutedEventArgs) Handles Kategorie.Loaded
        Kategorie.ItemsSource = MainWindow.KategorieSammlung
        ' Selecting index 0 on load replaces whatever category was selected before.
        Kategorie.SelectedIndex = 0
    End Sub
    Private Function getSelectedCat() As String
        ' Falls back to a fixed category name when nothing is selected.
        If Kategorie.SelectedItem IsNot Nothing Then
            Return CType(CType(Kategorie.SelectedItem, StackPanel).Tag, String)
        Else
            Return "Termin im Haus"
        End If
    End Function

    Private Sub Kategorie_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles Kategorie.SelectionChanged
    End Sub

    Private Sub AnwenderCB_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles AnwenderCB.SelectionChanged
        If e.AddedItems.Count > 0 Then
            ' Keeps Termin.User in step with the box, whose prefix TerminSpeichern later
            ' interprets.
            Model.Termin.User = CType(e.AddedItems(0), UserSelectionItem).Name
        End If
    End Sub
    Private Sub VorwarnZeitRCB_Loaded(sender As Object, e As RoutedEventArgs) Handles VorwarnZeitRCB.Loaded
        ' These labels are turned into minutes by FahrzeitConverter when saving.
        VorwarnZeitRCB.ItemsSource = {"0 Min.", "10 Min.", "15 Min.", "30 Min.", "45 Min.", "1 Std.", "2 Std.", "4 Std.", "8 Std.", "1 Tag", "2 Tage"}
    End Sub

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Private Sub onPropertyChanged(ByVal name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
    End Sub

    Private Sub AbortRB_Click(sender As Object, e As RoutedEventArgs) Handles AbortRB.Click
        ' Requires the direct parent to be a RadWindow.
        CType(Me.Parent, RadWindow).Close()
    End Sub

    Private Sub serWin_KeyUp(sender As Object, e As KeyEventArgs) Handles serWin.KeyUp
        Select Case e.Key
            Case Key.F3
                ' F3 closes without saving; F4 runs the same check and save as the OK button.
                Window.GetWindow(Me).Close()
            Case Key.F4
                okButton_Click()
        End Select
    End Sub

    Private Sub ErinnernCB_Checked(sender As Object, e As RoutedEventArgs) Handles ErinnernCB.Checked
        ' Checked and Unchecked together mirror the box into Termin.Erinnern, which is saved as
        ' bErinnern.
        Model.Termin.Erinnern = True
    End Sub

    Private Sub ErinnernCB_Unchecked(sender As Object, e As RoutedEventArgs) Handles ErinnernCB.Unchecked
        Model.Termin.Erinnern = False
    End Sub
End Class
