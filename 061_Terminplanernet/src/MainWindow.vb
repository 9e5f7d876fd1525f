' Main window of a scheduling application that sets up the appointment schedule view, its
' categories, non-working hours, follow-up list and themes, and loads data from the database.
' prepareWindow builds the groupings, category list and idle timer, and the Loaded handler then
' creates the appointment model from the categories prepareWindow filled. Appointments and special
' days load on background threads, and updateCalendar marshals calendar changes back to the UI
' thread. With Option Compare Text, every string comparison with = in this file ignores case,
' including the customer-number checks and the username matching when blocked members are removed.
Option Compare Text

Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Threading
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.ScheduleView
Imports brinoFen
Imports brinoFen.Database
Imports brinoFen.altatecClass

Partial Public Class MainWindow
    Inherits Window
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Set to the current time in prepareWindow.
    ''' </summary>
    Private d1 As DateTime
    Private dbName As String
    ''' <summary>
    ''' Empty until prepareWindow creates it.
    ''' </summary>
    Private selektierteMitglieder As List(Of String)
    ''' <summary>
    ''' Special-day model; updateCalendar binds it as the DataContext of Karl, and InitSpecialDays
    ''' clears its events before reloading.
    ''' </summary>
    Private model As SpecialDaysModel
    ''' <summary>
    ''' Built in the Loaded handler; its Appointments collection is the schedule view's appointment
    ''' source.
    ''' </summary>
    Private terminDB As TermineModel
    Private vorlagenModell As WiedervorlagenTabelleModel
    Private gruppenMitglieder As List(Of String)
    Private currentTheme As String
    ''' <summary>
    ''' Shared default block list, used by GetAlleGruppenMitglieder when the caller passes no list
    ''' of its own.
    ''' </summary>
    Private Shared _blockierteMitglieder As HashSet(Of String)
    ''' <summary>
    ''' Idle timer: every 60 seconds without mouse movement over the window, Idle_Tick reloads the
    ''' follow-up list and calls Update(False).
    ''' </summary>
    Private mIdle As DispatcherTimer

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private Sub MainWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' KategorieSammlung must already be filled (prepareWindow does this), because
            ' TermineModel receives it when created here.
            readCollapseStateFromRegistry()
            terminDB = New TermineModel(KategorieSammlung)
            scheduleView.AppointmentsSource = terminDB.Appointments
            CommitSettingChanges()
            ladeAnsicht()
            ' Any exception during setup is logged and the window stays open.
            scheduleView.ScrollStep = 0
        Catch ex As Exception
            WriteErrLog(ex, "MainWindow/Loaded", "")
        End Try
    End Sub

    ''' <summary>
    ''' Wird aufgerufen, wenn ein neues Theme ausgewählt wird - Dann wird eine Meldung ausgegeben, dass die Anwendung neu gestartet werden sollte
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub cbxThemes_SelectionChanged()
        Try
            ' The window control is re-initialised under the new theme, and every open window gets
            ' the new background brush.
            brinoFen.GardeBex.LantelixThemeManager.Theme = cbxThemes.SelectedItem

            brinoFen.GardeBex.LantelixWindow.LantelixWindowControl.Init(True, False, True)

            For Each fenster As Window In Application.Current.Windows
                fenster.Background = AltatecFarben.AltatecHintergrund
            Next

            ' The first call only sets userChangedTheme. The restart prompt appears only from the
            ' second call onwards.
            If userChangedTheme Then
                MsgBox2("Bitte starten Sie die Anwendung neu.", MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            Else
                userChangedTheme = True
            End If

            ' Forces a redraw and a layout pass so the new colours show at once.
            InvalidateVisual()
            UpdateLayout()
        Catch ex As Exception
            WriteErrLog(ex, "cbxThemes_SelectionChanged", "")
        End Try
    End Sub

    ''' <summary>
    ''' Hier werden alle Themes in ein Program gespeichert wie - Altatec, Telerik, usw, damit sie in der Ganzen Anwendung. um das bestimmte Design anzeigen zu lassen  
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub fillThemes()
        Try
            ' Adds every theme value except None, then preselects the theme that is currently
            ' active.
            For Each Thema As brinoFen.GardeBex.Enums.Theme In [Enum].GetValues(GetType(brinoFen.GardeBex.Enums.Theme))
                If Not Thema = brinoFen.GardeBex.Enums.Theme.None Then cbxThemes.Items.Add(Thema)
            Next
            cbxThemes.SelectedItem = brinoFen.GardeBex.LantelixThemeManager.Theme

        Catch ex As Exception
            WriteErrLog(ex, "fillThemes", "")
        End Try
    End Sub

    Private Sub kategorienAnpassen()
        ' Only for this customer number, and only once: if any group with gNummer above 9 exists,
        ' nothing is inserted. If the count query fails, nothing is inserted either.
        If gAnpassungsnummer = "PELVETOR" Then

            Dim strErrorMsg = String.Empty
            Dim dt = getDataTable("SELECT COUNT(*) FROM terminplanergruppen " & "WHERE gNummer > 9;", strErrorMsg, "")

            If Not String.IsNullOrEmpty(strErrorMsg) Then
                strErrorMsg = String.Empty
            ElseIf dt IsNot Nothing AndAlso 0 < dt.Rows.Count AndAlso 0 < dt.Rows(0)(0) Then
                'Insert schon gemacht
            Else
                ' z numbers the display names independently of i. i=12 gives "Sonstiges 10", 20
                ' gives "Sonstiges 18", 21 is skipped, and 22 gives "Sonstiges 19". That makes ten
                ' new groups, which with the nine base groups gives the 19 entries
                ' createCategories reads for this customer.
                Dim z As Integer = 10

                For i = 12 To 22
                    If i <> 21 Then
                        Dim query As String = "INSERT INTO terminplanergruppen (Nummer, GNummer, Kategorie) "
                        query += "VALUES (" & i & ", " & i & ", 'Sonstiges " & z & "');"

                        getDataTable(query, strErrorMsg, "")

                        ' Insert errors are discarded so the remaining rows are still attempted.
                        If Not String.IsNullOrEmpty(strErrorMsg) Then
                            strErrorMsg = String.Empty
                        End If

                        z += 1
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' CheckDBVerbindung returns an empty string when the connection works. Otherwise the user is
    ''' told and the backstage opens on its second page, index 1, and the function returns False.
    ''' </summary>
    Private Function testeVerbindung() As Boolean
        Dim ret As Boolean
        If String.IsNullOrEmpty(CheckDBVerbindung()) Then
            ret = True
        Else
            MsgBox2(My.Resources.MainWindowResources.MsgVerbindungseinstellungen, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgVerbindungseinstellungenTitel, MessageBoxImage.Asterisk, MessageBoxOptions.None)
            RibbonBackstage.SelectedIndex = 1
            TelerikMenu.IsBackstageOpen = True
        End If
        Return ret
    End Function

    Private Sub prepareWindow()
        ' German culture is set on the UI thread and handed to the Karl control, so date and
        ' number formats follow de-DE.
        System.Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Karl.Culture = Thread.CurrentThread.CurrentCulture
        Dim hs = BlockierteMitglieder
        Try
            currentTheme = getREG("altatec_style", "Altatec")
            d1 = Date.Now()
            initFirstAndLastDay(Date.Now())
            NonWorkingHours = New ObservableCollection(Of Slot)
            dbName = getREG("ODBCDBName", "")

            ' The application name is used as the selected user if it is set. Otherwise a copy of
            ' anwenderName is used.
            If String.IsNullOrEmpty(DirectCast(Application.Current, Application).Name) Then
                selectedUsername = New String(anwenderName)
            Else
                selectedUsername = DirectCast(Application.Current, Application).Name
            End If

            ' The icon reflects the window state at the time this runs.
            If Me.WindowState = WindowState.Maximized Then
                FensterIcon.Source = New ImageConverter().Convert("Windows_Fenter.png")
            Else
                FensterIcon.Source = New ImageConverter().Convert("Windows_Voll.png")
            End If
            TblWiedervorlagen.KeyboardCommandProvider = New MyGridViewKeyboardProvider(Me.TblWiedervorlagen)

            ' Appointments are grouped first by date and then by the "User" resource.
            ' ShowNullGroup False means no group is shown for the empty resource.
            KategorieSammlung = createCategories()
            gruppenMitglieder = New List(Of String)
            selektierteMitglieder = New List(Of String)
            Dim grpDesc = New GroupDescriptionCollection
            Dim dg = New DateGroupDescription()
            grpDesc.Add(New DateGroupDescription())

            Dim rgd2 = New ResourceGroupDescription()
            rgd2.ResourceType = "User"
            rgd2.ShowNullGroup = False
            grpDesc.Add(rgd2)

            scheduleView.GroupDescriptionsSource = grpDesc
            model = New SpecialDaysModel
            Einstellungsfelder_Laden()
            ' The image helper is only created when the connection test succeeds.
            If testeVerbindung() Then
                tools = New brinoFen.ImageHelper()
            End If
            InitNutzerCombobox()

            'Idle time
            AddHandler Me.MouseMove, AddressOf resetTimer

            mIdle = New DispatcherTimer()
            mIdle.Interval = TimeSpan.FromSeconds(60)
            mIdle.IsEnabled = True

            AddHandler mIdle.Tick, AddressOf Idle_Tick
        Catch ex As Exception
            WriteErrLog(ex, "MainWindow/prepareWindow", "")
        End Try
    End Sub

    Private Sub Idle_Tick()
        initVorlagen()
        Update(False)
    End Sub

    ''' <summary>
    ''' Turning IsEnabled off and on again stops the DispatcherTimer and starts it anew, so the full
    ''' 60-second interval starts over.
    ''' </summary>
    Private Sub resetTimer()
        mIdle.IsEnabled = False
        mIdle.IsEnabled = True
    End Sub

    Public Shared Function createCategories() As ObservableCollection(Of Category)
        ' Coalesce keeps the category name from being DBNull. Sorting by gNummer sets the order in
        ' which rows map to the fixed colour slots below.
        Dim sq = "SELECT Coalesce(Kategorie, '') As Kategorie, gNummer, Nummer FROM terminplanergruppen ORDER BY gNummer;"
        Dim errMsg = ""
        Dim dt = getDataTable(sq, errMsg, "")
        Dim kategorienListe = New List(Of String)
        Dim gruppenListe = New List(Of Integer)

        ' Rows are only read when there are at least nine of them. A row's group id is gNummer, or
        ' Nummer when gNummer is null.
        If (dt IsNot Nothing AndAlso dt.Rows.Count > 8) Then
            For Each row As DataRow In dt.Rows
                kategorienListe.Add(row(0))

                Try
                    If Not IsDBNull(row(1)) Then
                        gruppenListe.Add(CInt(row(1)))
                    Else
                        gruppenListe.Add(CInt(row("Nummer")))
                    End If
                Catch ex As Exception

                    ' firstFailure limits logging to the first conversion error. The failing row
                    ' adds its name but no group id.
                    If firstFailure Then
                        WriteErrLog(ex, "Fehler beim Laden der Terminplanergruppen.", "")
                    End If
                    firstFailure = False
                End Try
            Next
        End If

        Dim anzahlPrivaterTermine = 9

        If gAnpassungsnummer = "PELVETOR" Then
            anzahlPrivaterTermine = 18
        End If

        ' If no rows were read, placeholder names are generated from 0 to anzahlPrivaterTermine
        ' inclusive. For example, the default of 9 gives "Sonstiges 0" to "Sonstiges 9".
        If kategorienListe.Count = 0 Then
            For i As Integer = 0 To anzahlPrivaterTermine
                kategorienListe.Add("Sonstiges " & i)
            Next
        End If

        Dim ret = New ObservableCollection(Of Category)
        Dim convert = New BrushConverter()

        ' Without a result table, or with fewer than nine group ids read, the returned collection stays empty.
        If dt IsNot Nothing AndAlso gruppenListe.Count > 8 Then
            ret = New ObservableCollection(Of Category)

            ' The customer number chooses the colour palette. Slot n always pairs the nth group id
            ' with the nth name, in gNummer order.
            Select Case gAnpassungsnummer

                Case "RALVALOR", "PELBERA"
                    ret.Add(New Category(gruppenListe(0), convert.ConvertFrom("#FFE26904")) With {.DisplayName = kategorienListe(0)})
                    ret.Add(New Category(gruppenListe(1), convert.ConvertFrom("#FF80F3FF")) With {.DisplayName = kategorienListe(1)})
                    ret.Add(New Category(gruppenListe(2), convert.ConvertFrom("#1578FD")) With {.DisplayName = kategorienListe(2)})
                    ret.Add(New Category(gruppenListe(3), convert.ConvertFrom("#FFFBB4FE")) With {.DisplayName = kategorienListe(3)})
                    ret.Add(New Category(gruppenListe(4), convert.ConvertFrom("#966496")) With {.DisplayName = kategorienListe(4)})
                    ret.Add(New Category(gruppenListe(5), Brushes.Red) With {.DisplayName = kategorienListe(5)})
                    ret.Add(New Category(gruppenListe(6), convert.ConvertFrom("#FF8080")) With {.DisplayName = kategorienListe(6)})
                    ret.Add(New Category(gruppenListe(7), convert.ConvertFrom("#FFF800")) With {.DisplayName = kategorienListe(7)})
                    ret.Add(New Category(gruppenListe(8), convert.ConvertFrom("#B4FEB4")) With {.DisplayName = kategorienListe(8)})

                Case Else
                    ret.Add(New Category(gruppenListe(0), convert.ConvertFrom("#DAB8B9")) With {.DisplayName = kategorienListe(0)})
                    ret.Add(New Category(gruppenListe(1), convert.ConvertFrom("#FF8080")) With {.DisplayName = kategorienListe(1)})
                    ret.Add(New Category(gruppenListe(2), convert.ConvertFrom("#1578FD")) With {.DisplayName = kategorienListe(2)})
                    ret.Add(New Category(gruppenListe(3), convert.ConvertFrom("#B4FEB4")) With {.DisplayName = kategorienListe(3)})
                    ret.Add(New Category(gruppenListe(4), convert.ConvertFrom("#966496")) With {.DisplayName = kategorienListe(4)})
                    ret.Add(New Category(gruppenListe(5), convert.ConvertFrom("#FF96FF")) With {.DisplayName = kategorienListe(5)})
                    ret.Add(New Category(gruppenListe(6), convert.ConvertFrom("#FFC8FF")) With {.DisplayName = kategorienListe(6)})
                    ret.Add(New Category(gruppenListe(7), convert.ConvertFrom("#B0C4DE")) With {.DisplayName = kategorienListe(7)})
                    ret.Add(New Category(gruppenListe(8), Brushes.LightCyan) With {.DisplayName = kategorienListe(8)})
            End Select

            'Neue kategorien eintragen
            If gAnpassungsnummer = "PELVETOR" Then
                ' This customer needs 19 rows, indexes 0 to 18. If there are fewer, the first
                ' missing index throws, the error is logged, and the categories already added are
                ' kept.
                Try
                    ret.Add(New Category(gruppenListe(9), Brushes.Red) With {.DisplayName = kategorienListe(9)})
                    ret.Add(New Category(gruppenListe(10), Brushes.Aqua) With {.DisplayName = kategorienListe(10)})
                    ret.Add(New Category(gruppenListe(11), Brushes.BlanchedAlmond) With {.DisplayName = kategorienListe(11)})
                    ret.Add(New Category(gruppenListe(12), Brushes.BlueViolet) With {.DisplayName = kategorienListe(12)})
                    ret.Add(New Category(gruppenListe(13), Brushes.Chartreuse) With {.DisplayName = kategorienListe(13)})
                    ret.Add(New Category(gruppenListe(14), Brushes.Coral) With {.DisplayName = kategorienListe(14)})
                    ret.Add(New Category(gruppenListe(15), Brushes.Crimson) With {.DisplayName = kategorienListe(15)})
                    ret.Add(New Category(gruppenListe(16), Brushes.Gold) With {.DisplayName = kategorienListe(16)})
                    ret.Add(New Category(gruppenListe(17), Brushes.Honeydew) With {.DisplayName = kategorienListe(17)})
                    ret.Add(New Category(gruppenListe(18), Brushes.Aquamarine) With {.DisplayName = kategorienListe(18)})
                Catch ex As Exception
                    WriteErrLog(ex, "MainWindow/createPelnenia", "")
                End Try
            End If
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Builds three weekly recurring slots from the reference day 2010-01-01. The first covers
    ''' whole weekend days. The second covers weekdays from midnight to STANDARD_STARTTIME hours;
    ''' for example, 8 gives 00:00 to 08:00. The third covers weekdays from endZeit to midnight.
    ''' </summary>
    Public Sub MarkiereWochendTage()

        Dim terminStart As New DateTime(2010, 1, 1)
        Dim terminEnde = terminStart.AddDays(1)
        Dim pattern1 As New RecurrencePattern(Nothing, RecurrenceDays.WeekendDays, RecurrenceFrequency.Weekly, 1, Nothing, Nothing)
        Dim pat1 As New Slot(terminStart, terminEnde) With {.RecurrencePattern = pattern1}

        Dim pattern2 As New RecurrencePattern(Nothing, RecurrenceDays.WeekDays, RecurrenceFrequency.Weekly, 1, Nothing, Nothing)
        Dim pat2 As New Slot(terminStart, terminStart.AddHours(STANDARD_STARTTIME)) With {.RecurrencePattern = pattern2}
        Dim pattern3 As New RecurrencePattern(Nothing, RecurrenceDays.WeekDays, RecurrenceFrequency.Weekly, 1, Nothing, Nothing)

        Dim pat3 As New Slot(terminStart.Add(endZeit), terminEnde) With {.RecurrencePattern = pattern2}

        ' The collection is replaced in place, and PropertyChanged is raised so bindings read
        ' NonWorkingHours again.
        NonWorkingHours.Clear()
        NonWorkingHours.Add(pat1)
        NonWorkingHours.Add(pat2)
        NonWorkingHours.Add(pat3)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("NonWorkingHours"))
    End Sub

    Private Sub initVorlagen()
        Try
            ' A missing selected date defaults to today.
            If Not Karl.SelectedDate.HasValue Then
                Karl.SelectedDate = Date.Now()
            End If

            If vorlagenModell Is Nothing Then vorlagenModell = New WiedervorlagenTabelleModel
            If Not String.IsNullOrEmpty(selectedUsername) Then
                ' Follow-ups are requested for a single day, with the start and end of the range
                ' both set to the selected date. Nothing loads while no user is selected.
                TblWiedervorlagen.ItemsSource = vorlagenModell.WiederVorlagenAuslesen(selectedUsername, Karl.SelectedDate.Value, Karl.SelectedDate.Value, wv_anderer_Nutzer_anzeigen)
            End If

        Catch ex As Exception
            WriteErrLog(ex, "MainWindow/initVorlagen", "")
        End Try
    End Sub

    Public Sub InitAppointments(Optional ByVal deferred As Boolean = False)
        If IstVerbindungOK Then
            ' Each call takes a new value of the shared counter and passes it to the worker, so
            ' later requests carry higher ids than earlier ones.
            updateThreadID = updateThreadID + 1
            Dim threadID = updateThreadID
            Dim updateTerminThread As Thread = New Thread(Sub() InitAppTermineModel(deferred, threadID))
            ' Background threads do not keep the process alive when the application shuts down.
            updateTerminThread.IsBackground = True
            updateTerminThread.Start()
        End If
    End Sub

    Private Sub InitSpecialDays(Optional ByVal delay As Integer = 0)
        If IstVerbindungOK Then
            specialDaysWerdenGeladen = True

            If Not model Is Nothing Then
                ' Existing events are cleared on the calling thread before the worker starts
                ' reloading them.
                model.EventsCollection.Clear()
                Dim updateTerminThread As Thread = New Thread(Sub() InitAppSondertermineModel(delay))
                updateTerminThread.IsBackground = True
                updateTerminThread.Start()
            End If
        End If
    End Sub

    Public Shared Function GetAlleGruppenMitglieder(ByVal userName As String, Optional blockierteMitglieder As HashSet(Of String) = Nothing) As ObservableCollection(Of TerminPlanUser)
        Dim ret As ObservableCollection(Of TerminPlanUser)
        Try
            If blockierteMitglieder Is Nothing Then
                blockierteMitglieder = _blockierteMitglieder
            End If

            ' Only active users, ordered by username.
            Dim memb = New EntitySelection(Of TerminPlanUser)("WHERE anwenderinaktiv=0 order by username", True, "")

            ' If the selection is Nothing, the result is a single entry holding the current user's
            ' name.
            If memb Is Nothing Then
                ret = New ObservableCollection(Of TerminPlanUser) From {New TerminPlanUser With {.Username = altatecClass.Username}}
            Else
                Dim temp As List(Of String) = New List(Of String)

                For Each item In memb
                    If Not String.IsNullOrEmpty(item.Username) Then
                        temp.Add(item.Username)
                    End If
                Next

                If blockierteMitglieder IsNot Nothing Then

                    ' For each blocked name, only the first matching user is removed, and the
                    ' names are compared without regard to case.
                    For Each g In blockierteMitglieder
                        Dim eintragZumLoeschen = memb _
                                .Where(Function(i) i.Username = g) _
                                .FirstOrDefault()

                        memb.Remove(eintragZumLoeschen)
                    Next
                End If

                ret = memb
            End If

        Catch ex As Exception
            WriteErrLog(ex, "GetAlleGruppenMitglieder", "")
            ' On any exception the caller receives Nothing, not an empty collection.
            ret = Nothing
        End Try
        Return ret
    End Function

    Private Sub WindowMinimizeButtonClick(sender As Object, e As RoutedEventArgs)
        Application.Current.MainWindow.WindowState = WindowState.Minimized
    End Sub

    Private Sub WindowModeButtonClick(sender As Object, e As RoutedEventArgs)
        ' A minimized window also goes back to Normal, not to Maximized.
        If Application.Current.MainWindow.WindowState <> WindowState.Normal Then
            Application.Current.MainWindow.WindowState = WindowState.Normal
        Else
            Application.Current.MainWindow.WindowState = WindowState.Maximized
        End If
    End Sub

    Private Sub WindowCloseButtonClick(sender As Object, e As RoutedEventArgs)

        Application.Current.Shutdown()
    End Sub

    Private Sub canvas_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles myCanvas.MouseLeftButtonDown

        ' A maximized window is restored and placed 5 pixels from the top first, so DragMove then
        ' moves a normal-sized window.
        If Application.Current.MainWindow.WindowState = WindowState.Maximized Then
            Application.Current.MainWindow.WindowState = WindowState.Normal
            Application.Current.MainWindow.Top = "5"
        End If

        If e.ChangedButton = Input.MouseButton.Left Then
            Me.DragMove()
        End If

        ' A double click maximizes the window again after the drag.
        If (e.ChangedButton = Input.MouseButton.Left) And (e.ClickCount > 1) Then
            Me.WindowState = WindowState.Maximized
        End If
    End Sub

    Private Sub updateCalendar()
        ' Invoke blocks the calling thread until the UI thread has run the change at Render
        ' priority, so background workers can call this method.
        Me.Dispatcher.Invoke(
            Sub()
                Karl.DataContext = model

                ' Clearing the selector first makes the calendar re-evaluate the day templates,
                ' even though the same selector instance is assigned again.
                Karl.DayTemplateSelector = Nothing
                Karl.DayTemplateSelector = CType(FindResource("EventDayTemplateSelector"), System.Windows.Controls.DataTemplateSelector)
            End Sub,
                System.Windows.Threading.DispatcherPriority.Render)
    End Sub

    ''' <summary>
    ''' The list is modified in place and also returned, and it keeps at most one entry per day.
    ''' Only the last entry is compared, so new appointments must arrive in date order. A new day is
    ''' always added. On the same day, a holiday replaces the last entry, and a private appointment
    ''' replaces it unless that entry is a holiday. Any other appointment is dropped. For example,
    ''' if the list ends with a private entry on 3 May, a holiday on 3 May replaces it.
    ''' </summary>
    Private Function addSpecialDay(ByVal termin As PAppointment, ByVal liste As List(Of PAppointment)) As List(Of PAppointment)
        Dim ret As List(Of PAppointment)

        If liste.Count = 0 Then
            liste.Add(termin)
            ret = liste
        Else
            Dim term = termin
            Dim last = liste(liste.Count - 1)

            If Not (last.Day = term.Day And last.Month = term.Month And last.Year = term.Year) Then
                liste.Add(term)
                ret = liste
            ElseIf term.MyCategory = Kategorie.Feiertag Then
                liste.RemoveAt(liste.Count - 1)
                liste.Add(term)
                ret = liste
            ElseIf term.MyCategory = Kategorie.Privat And Not liste(liste.Count - 1).MyCategory = Kategorie.Feiertag Then
                liste.RemoveAt(liste.Count - 1)
                liste.Add(term)
                ret = liste
            Else
                ret = liste
            End If
        End If

        Return ret
    End Function

End Class
