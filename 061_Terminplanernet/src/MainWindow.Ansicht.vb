' Drives the scheduler window's view switching, display settings, appointment creation and the
' user and group selection. It shares state such as startZeit, STANDARD_STARTTIME, endZeit,
' gruppenMitglieder and _gruppe with the rest of the partial MainWindow class. Backstage settings
' flow through CommitSettingChanges into the day and week view definitions, and ShowStartTime and
' TerminAnlegenClick build on them for the default appointment time. The user list is built on a
' worker thread by InitNutzerCombobox from gibAnwenderListe and gibNutzerUndGruppen and handed to
' the UI through the Dispatcher, while initGruppen rebuilds the resource grouping and swaps the
' second view definition. Option Compare Text makes = and <> string comparisons here
' case-insensitive, while the .Equals calls stay case-sensitive.
Option Compare Text

Imports System.Xaml
Imports System.ComponentModel
Imports Telerik.Windows.Controls.ScheduleView
Imports System.Threading
Imports Telerik.Windows
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.GridView
Imports System.Collections.ObjectModel
Imports System.Windows.Threading
Imports System.Net.Sockets
Imports brinoFen
Imports brinoFen.GardeBex

Partial Public Class MainWindow
    Inherits Window
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Runs whenever the scheduler shows another range or view. The day view gets appointment
    ''' images up to 75 wide. Every other view reloads the data first and hides the images with
    ''' width 0, so each appointment object's BildMaxBreite follows the active view.
    ''' </summary>
    Private Sub scheduleView_VisibleRangeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles scheduleView.VisibleRangeChanged
        If scheduleView.AppointmentsSource IsNot Nothing Then
            ' Both the English and the German view names are accepted, with an exact,
            ' case-sensitive match on the view definition's ToString.
            If "Day".Equals(scheduleView.ActiveViewDefinition.ToString) Or "Tag".Equals(scheduleView.ActiveViewDefinition.ToString) Then
                For Each Termin As Termin In scheduleView.AppointmentsSource
                    Termin.BildMaxBreite = 75
                Next
                ShowStartTime() ' nach dem Wechsel sonst keine Markierung
            Else
                ' Reloads before the loop below, so the width reset applies to the appointments
                ' that update just loaded.
                update(False)
                For Each Termin As Termin In scheduleView.AppointmentsSource
                    Termin.BildMaxBreite = 0
                Next

                If "Week".Equals(scheduleView.ActiveViewDefinition.ToString) Or "Woche".Equals(scheduleView.ActiveViewDefinition.ToString) Then
                    ShowStartTime() ' nach dem Wechsel sonst keine Markierung
                End If
            End If

            ' Keeps the side calendar in step with the scheduler's current date, so a new
            ' appointment created afterwards starts on the day being shown.
            Karl.SelectedDate = scheduleView.CurrentDate
        End If
    End Sub

    ''' <summary>
    ''' Returns the minimum time-ruler extent. With "*" it looks up the table by the number of hours
    ''' between the configured start hour and endZeit, for example endZeit 18:00 and start 8 give
    ''' index 10 and 1225. Any other text is converted with CInt, so "40" gives 40.
    ''' </summary>
    Public Shared Function getCellHeight(Optional hourExtent As String = "*") As Integer
        Dim heightOf24Hours() As Integer = {
            0, 12500, 6100, 4050, 3050, 2450, 2040, 1750, 1530, 1365, 1225, 1110, 1020, 940, 880, 815, 765, 720, 680, 645, 612, 585, 557, 533, 400
        }
        ' The initial 24 is always replaced, because both branches below assign ret.
        Dim ret As Integer = 24  ' maximale Größe
        If hourExtent.Equals("*") Then
            ' change the hours to the shortest possible day
            Dim maxZeit As Integer = endZeit.Hours - STANDARD_STARTTIME
            ret = heightOf24Hours(maxZeit)
        Else
            ret = CInt(hourExtent)
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Applies the display settings to the day view (slot 0) and, if slot 1 currently holds a
    ''' WeekViewDefinition, to the week view. The week view is skipped when initGruppen has put
    ''' another kind of definition there. Any failure is only logged, and the views keep their
    ''' previous settings from the point of failure on.
    ''' </summary>
    Private Sub CommitSettingChanges()
        Dim configStr As String = ""
        Try
            Dim weekView As WeekViewDefinition = Nothing
            If scheduleView.ViewDefinitions(1).GetType() = GetType(WeekViewDefinition) Then
                weekView = CType(scheduleView.ViewDefinitions(1), WeekViewDefinition)
            End If
            Dim dayView As DayViewDefinition = CType(scheduleView.ViewDefinitions(0), DayViewDefinition)
            configStr = TerminPlanerEinstellungen.GetCheckedConfig()
            ' The checked config is four fields separated by Chr(7): start time, end time, tick
            ' distance in whole numbers, and the hour extent in the form getCellHeight accepts.
            Dim configVals() As String = configStr.Split(Chr(7))


            Dim von As String = configVals(0)
            Dim bis As String = configVals(1)
            Dim tickDistance As String = configVals(2)
            Dim sHourLabelsStack As String = configVals(3)

            Dim startZeitstrings As String() = von.Split(CChar(":"))
            ' The minutes become a fraction of an hour and CInt rounds to a whole hour: "07:45"
            ' gives 7.75 and then 8, and "07:15" gives 7. The later settings all use this hour.
            STANDARD_STARTTIME = CInt(startZeitstrings(0) + startZeitstrings(1) / 60)
            endZeit = TerminPlanerEinstellungen.getTime(bis)

            ' Reads the hour extent only after STANDARD_STARTTIME and endZeit are set, because the
            ' "*" case of getCellHeight reads both.
            Dim hourextent As Integer = getCellHeight(sHourLabelsStack)

            dayView.MinTimeRulerExtent = hourextent
            If weekView IsNot Nothing Then
                weekView.MinTimeRulerExtent = hourextent
            End If

            'set ticks 
            CType(dayView, MultidayViewDefinition).MinorTickLength = New FixedTickProvider(New DateTimeInterval(CInt(tickDistance)))
            ' Minor and major ticks get the same interval, so every tick line is a major one.
            CType(dayView, MultidayViewDefinition).MajorTickLength = New FixedTickProvider(New DateTimeInterval(CInt(tickDistance)))
            If weekView IsNot Nothing Then
                CType(weekView, MultidayViewDefinition).MinorTickLength = New FixedTickProvider(New DateTimeInterval(CInt(tickDistance)))
            End If
            If weekView IsNot Nothing Then
                CType(weekView, MultidayViewDefinition).MajorTickLength = New FixedTickProvider(New DateTimeInterval(CInt(tickDistance)))
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "CommitSettingChanges", "configStr: " & configStr)
        End Try

    End Sub

    ''' <summary>
    ''' Sets startZeit on the window's thread and waits for it, so a later TerminAnlegenClick sees
    ''' the configured start hour as the default time of day.
    ''' </summary>
    Private Sub ShowStartTime()
        Dim neueStartZeit As TimeSpan = TimeSpan.FromHours(STANDARD_STARTTIME)
        Dispatcher.Invoke(Sub() startZeit = neueStartZeit, DispatcherPriority.Normal)
    End Sub

    ''' <summary>
    ''' Restores the view last stored in the registry, with the day view as the default. The mapping
    ''' assumes the view definition order day, week, month, timeline as indices 0 to 3, and an
    ''' unknown stored value leaves the active index unchanged.
    ''' </summary>
    Private Sub ladeAnsicht()
        Try
            Dim zumMerken As New Termin
            Dim gespeicherteAnsicht As String = altatecClass.getREG("TP_ViewDefinition", MyViewDefinitions.Tag.ToString())
            If gespeicherteAnsicht = MyViewDefinitions.Tag.ToString() Then
                zumMerken.BildMaxBreite = 75
                scheduleView.ActiveViewDefinitionIndex = 0
            ElseIf gespeicherteAnsicht = MyViewDefinitions.Woche.ToString() Then
                zumMerken.BildMaxBreite = 0
                scheduleView.ActiveViewDefinitionIndex = 1
            ElseIf gespeicherteAnsicht = MyViewDefinitions.Monat.ToString() Then
                zumMerken.BildMaxBreite = 0
                scheduleView.ActiveViewDefinitionIndex = 2
            ElseIf gespeicherteAnsicht = MyViewDefinitions.Timeline.ToString() Then
                zumMerken.BildMaxBreite = 0
                scheduleView.ActiveViewDefinitionIndex = 3
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/ladeAnsicht")
        End Try
    End Sub


    ''' <summary>
    ''' The title buttons are styled immediately. Merging the resource dictionaries and the colour
    ''' scheme is queued on the Dispatcher and runs after the current work, and each call adds both
    ''' dictionaries again.
    ''' </summary>
    Private Sub SetTheme()
        SetzeTitelButtonStil()

        Dispatcher.BeginInvoke(Sub()
                                   Dim stylesToMerge As ResourceDictionary = New ResourceDictionary With {.Source = New Uri("/Terminplaner.net;component/xamlKlassen/TimeRulerStyles.xaml", UriKind.RelativeOrAbsolute)}
                                   Application.Current.Resources.MergedDictionaries.Add(stylesToMerge)
                                   Dim stylesToMerge2 As ResourceDictionary = New ResourceDictionary With {.Source = New Uri("/Terminplaner.net;component/Themes/altatecScheduleView.xaml", UriKind.RelativeOrAbsolute)}
                                   Application.Current.Resources.MergedDictionaries.Add(stylesToMerge2)
                                   TelerikThemeSelection.SetWindows8ColorScheme()
                               End Sub)
    End Sub

    ''' <summary>
    ''' Opens the new-appointment dialog. By default the appointment lasts one hour from the
    ''' selected day plus startZeit, for example a selected day at midnight and startZeit 8:00 give
    ''' 08:00 to 09:00. A selected slot in the scheduler overrides this with its own start and end.
    ''' </summary>
    Private Sub TerminAnlegenClick() Handles btnNeuerTermin.Click
        If quitUnconnected() Then Exit Sub
        Dim neuerStartZeitpunkt, neuerEndZeitpunkt As Date
        Dim newAltatecTermin As Termin
        If Karl.SelectedDate Is Nothing Then
            Karl.SelectedDate = Now()
        End If
        neuerStartZeitpunkt = Karl.SelectedDate.Value.AddTicks(startZeit.Ticks)
        neuerEndZeitpunkt = neuerStartZeitpunkt.AddHours(1)

        If scheduleView.SelectedSlot IsNot Nothing Then
            neuerStartZeitpunkt = CType(scheduleView.SelectedSlot, DateSpan).Start
            neuerEndZeitpunkt = CType(scheduleView.SelectedSlot, DateSpan).End
        End If

        ' isReturnSuppressed stays set while the modal dialog is open and is cleared only after it
        ' closes and the data has been reloaded.
        isReturnSuppressed = True

        If isDialogShowing Then Exit Sub

        newAltatecTermin = New Termin With {
            .Start = neuerStartZeitpunkt,
            .End = neuerEndZeitpunkt,
            .Subject = ""
        }
        Dim terminAnlegen As New TerminAnlegenFenster(Me, newAltatecTermin, userCBItems, _gruppe, "NEU")
        terminAnlegen.ShowDialog()
        hasSelectionChanged = False
        ' The reload runs after the modal dialog returns, so an appointment saved in the dialog
        ' shows up at once.
        update(False)
        isReturnSuppressed = False
    End Sub

    ''' <summary>
    ''' Gives the first resource of the selected slot, which is the user column in group views, and
    ''' an empty string when there is no slot or no resource.
    ''' </summary>
    Public Function GetSelectedSlotsUsername() As String
        Dim username As String
        If scheduleView.SelectedSlot IsNot Nothing Then
            If scheduleView.SelectedSlot.Resources.Count > 0 Then
                username = scheduleView.SelectedSlot.Resources(0).ToString()
            Else
                username = ""
            End If
        Else
            username = ""
        End If
        Return username
    End Function

    Private Sub Button_Beenden_Click()
        Beenden_Click()
    End Sub

    Private Sub AddAppointment_Click(sender As Object, e As RoutedEventArgs)
        TerminAnlegenClick()
    End Sub

    Private Sub btnNeustart_Click(sender As Object, e As RoutedEventArgs)
        ' A new instance is launched with a fresh start key, and this one shuts down.
        Process.Start(System.Windows.Application.ResourceAssembly.Location, altatecClass.GetStartKey(True))
        System.Windows.Application.Current.Shutdown()
    End Sub

    Private Sub OpenHilfe(sender As Object, e As RoutedEventArgs)
        altatecClass.HilfeOeffnenWIKI("Terminplaner", "", False)
    End Sub

    Private Sub btnAnzeigeOptionen_Click(sender As Object, e As RoutedEventArgs)
        ' The display options (times, ticks, hour extent) stand in the backstage's calendar settings, beside the holidays.
        btnFerienEinstellungen_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Keeps only the text before the first character that is not a digit, dot or hyphen, for
    ''' example "0171-23a45" becomes "0171-23". The caret is then moved to the end, because
    ''' replacing Text would otherwise reset it.
    ''' </summary>
    Private Sub TerminTelefonRTB_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs)
        Dim tb As RadWatermarkTextBox = CType(sender, RadWatermarkTextBox)
        Dim txt As String = tb.Text.ToString
        Dim re As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex("[^0-9.-]+")
        If re.IsMatch(txt) Then
            tb.Text = re.Split(txt)(0)
        End If
        tb.CaretIndex = tb.Text.Length
    End Sub

    ''' <summary>
    ''' Records the new appointment's day in model as a Normal entry, then redraws the special days
    ''' so the day is marked.
    ''' </summary>
    Private Sub appointmentCreated(ByVal sender As Object, ByVal e As AppointmentCreatedEventArgs) Handles scheduleView.AppointmentCreated
        Dim appointment As Termin = CType(e.CreatedAppointment, Termin)
        model.AddEvent(New PAppointment("neu", appointment.Start.Day, appointment.Start.Month, appointment.Start.Year, Kategorie.Normal))
        InitSpecialDays(0)
    End Sub

    ''' <summary>
    ''' Encodes a category as ten times its number plus one, for example category 3 gives 31.
    ''' </summary>
    Public Shared Function terminHervorheben(kategorieNr As Integer) As Integer
        Return kategorieNr * 10 + 1
    End Function

    ''' <summary>
    ''' Resolves the selected appointment's user or group selection into a list of user names. It
    ''' returns Nothing when no appointment is selected and falls back to selectedUsername when the
    ''' appointment has no selection stored.
    ''' </summary>
    Private Function gruppenSelektionAuslesen() As List(Of String)
        If scheduleView.SelectedAppointment Is Nothing Then Return Nothing

        Dim selektierteNutzer As String = CStr(CType(scheduleView.SelectedAppointment, Termin).AnwenderGruppenSelektion)
        If selektierteNutzer Is Nothing Then selektierteNutzer = selectedUsername
        Dim nutzerliste As New List(Of String)
        If selektierteNutzer.StartsWith("Gruppe:") Then
            'Gruppe ist ausgewählt. Die Gruppe in eine Nutzerliste auflösen
            Dim gruppe As String = selektierteNutzer.Substring(8)
            ' Backslashes and single quotes in the group name are doubled before it is placed into
            ' the quoted SQL literal.
            Dim dt As DataTable = altatecClass.getDataTable("SELECT user from s_usergruppen where gruppe='" & gruppe.Replace("\", "\\").Replace("'", "''") & "';", s)
            For Each dataRow As DataRow In dt.Rows
                nutzerliste.Add(CStr(dataRow(0)))
            Next
        Else
            nutzerliste.Add(selektierteNutzer)
        End If
        Return nutzerliste
    End Function

    ''' <summary>
    ''' Pads hours and minutes to two digits, for example "7:5" becomes "07:05". The input must
    ''' contain a colon, and anything after a second colon is dropped, so "7:05:30" gives "07:05".
    ''' </summary>
    Public Shared Function formatTime(time As String) As String
        Dim timestrings As String() = time.Split(CChar(":"))
        If timestrings(0).Length = 1 Then timestrings(0) = "0" + timestrings(0)
        If timestrings(1).Length = 1 Then timestrings(1) = "0" + timestrings(1)
        Return timestrings(0) & ":" & timestrings(1)
    End Function

    ''' <summary>
    ''' When the user drags out a new appointment, it is assigned to the user of the selected slot's
    ''' first resource, otherwise to selectedUsername.
    ''' </summary>
    Private Sub scheduleView_AppointmentCreating(sender As Object, e As Telerik.Windows.Controls.AppointmentCreatingEventArgs) Handles scheduleView.AppointmentCreating
        Dim StartUsername As String = Nothing
        If scheduleView.SelectedSlot IsNot Nothing Then
            If scheduleView.SelectedSlot.Resources.Count > 0 Then
                StartUsername = scheduleView.SelectedSlot.Resources(0).ToString()
            End If
        End If

        Dim termin As Termin = CType(e.Appointment, Termin)
        If StartUsername Is Nothing Then
            termin.User = selectedUsername 'ist evtl. aktuell ein Wert drin? 
        Else
            termin.User = StartUsername
        End If

        ' BeginEdit followed by Commit pushes the user assignment through the control's edit
        ' cycle, so the appointment is created with it.
        scheduleView.BeginEdit(termin)
        scheduleView.Commit()
    End Sub

    ''' <summary>
    ''' Rebuilds the user grouping from gruppenMitglieder and swaps view definition slot 1. One
    ''' member removes the grouping and several get one resource column each.
    ''' </summary>
    Private Sub initGruppen()
        ' Weekend marking for a single user happens even on the call that is skipped below.
        If gruppenMitglieder.Count = 1 Then MarkiereWochendTage()

        ' The counter grows on every call, including the skipped first one and each retry from the
        ' Catch below, so at most three calls run in total.
        initGruppenRetryCounter += 1I
        If initGruppenIgnoreFirst Then
            initGruppenIgnoreFirst = False
            Exit Sub
        End If
        Try
            ' The current slot-1 definition is kept unless a replacement is chosen below. A
            ' replacement is only taken from the window resources when the power status reports no
            ' system battery.
            Dim temp = scheduleView.ViewDefinitions.Item(1)

            If gruppenMitglieder.Count = 1 Then
                'Wenn nur ein Nutzer ausgewählt wurde, weeklangs ausblenden
                Dim s = System.Windows.Forms.SystemInformation.PowerStatus.BatteryChargeStatus.ToString
                If "NoSystemBattery".Equals(s) Then temp = CType(FindResource("SingleWoche"), Telerik.Windows.Controls.ViewDefinitionBase)
                scheduleView.ResourceTypesSource = Nothing
            Else
                'Starte mit einer Gruppenanzeige
                If Not Double.IsNaN(scheduleView.ViewDefinitions.Item(1).MinTimeRulerExtent) Then myMinTimeExtent = CInt(scheduleView.ViewDefinitions.Item(1).MinTimeRulerExtent)

                _gruppe = New ResourceType With {
                        .Name = "User",
                        .DisplayName = "User"}

                gruppenMitglieder.ForEach(Sub(nm)
                                              _gruppe.Resources.Add(New EmployeeResource() With {
                                                                    .User = nm,
                                                                    .DisplayName = nm,
                                                                    .ResourceName = nm,
                                                                    .Picture = tools.getUserPic(nm)})

                                          End Sub)
                Dim resourceTypes As New ResourceTypeCollection()
                resourceTypes.Add(_gruppe)
                scheduleView.ResourceTypesSource = resourceTypes

                Dim s = System.Windows.Forms.SystemInformation.PowerStatus.BatteryChargeStatus.ToString
                If "NoSystemBattery".Equals(s) Then temp = CType(FindResource("GruppenMonat"), Telerik.Windows.Controls.ViewDefinitionBase)
            End If
            ' The active view index is read before slot 1 is replaced and restored right after, so
            ' swapping the definition does not change which view is shown.
            If initGruppenRetryCounter > 0 Then viewIndex = scheduleView.ActiveViewDefinitionIndex

            scheduleView.ViewDefinitions(1) = temp
            scheduleView.ActiveViewDefinitionIndex = viewIndex
            scheduleView.ViewDefinitions(1).MinTimeRulerExtent = myMinTimeExtent

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/initGruppen")
            ' Retries the whole setup after an exception until the counter reaches 3.
            If initGruppenRetryCounter < 3 Then initGruppen()
        End Try
    End Sub

    ''' <summary>
    ''' Loads the user and group list off the window's thread. It first publishes entries with the
    ''' default picture at Normal priority, then replaces them with entries carrying each user's
    ''' picture at Background priority, so the combobox fills before the slow picture loading ends.
    ''' </summary>
    Private Sub InitNutzerCombobox()
        Dim anwenderdatenThread As New Thread(CType(Sub()
                                                        'Perform the datarequests in the background
                                                        Dim nutzerUndGruppenListe As List(Of String) = gibAnwenderListe()
                                                        For Each m As String In BlockierteMitglieder
                                                            ' Remove drops only the first matching entry for
                                                            ' each blocked member.
                                                            nutzerUndGruppenListe.Remove(m)
                                                        Next
                                                        ' Stored for anwenderGruppenRCB_Loaded, which hands
                                                        ' this array to combo boxes created later.
                                                        _nutzerUndGruppen = nutzerUndGruppenListe.ToArray

                                                        'Load the list without pictures first
                                                        Dim cbinhalt As ObservableCollection(Of UserSelectionItem) = gibNutzerUndGruppen(nutzerUndGruppenListe.ToArray, False)
                                                        Dispatcher.BeginInvoke(Sub()
                                                                                   cboAnwenderUgruppen.ItemsSource = cbinhalt
                                                                               End Sub, DispatcherPriority.Normal)

                                                        'Load the pictures in background
                                                        Dim cbinhalt2 = gibNutzerUndGruppen(nutzerUndGruppenListe.ToArray, True)
                                                        Dispatcher.BeginInvoke(Sub()
                                                                                   userCBItemsDescriptive = cbinhalt2
                                                                                   userCBItems = cbinhalt2
                                                                                   cboAnwenderUgruppen.ItemsSource = cbinhalt2
                                                                               End Sub, DispatcherPriority.Background)
                                                    End Sub, ThreadStart))

        anwenderdatenThread.Start()
    End Sub

    ''' <summary>
    ''' Builds the list in a fixed order: active users sorted by name, then groups prefixed with
    ''' "Gruppe: " except those starting with "Selektion", then the current user's own selection
    ''' entry and the all-users shortcut last.
    ''' </summary>
    Public Shared Function gibAnwenderListe() As List(Of String)
        Dim nutzerUndGruppenListe As New List(Of String)
        nutzerUndGruppenListe.AddRange(SQLHelper.felderLaden("SELECT Username from s_user where anwenderinaktiv=0 order by username;"))
        nutzerUndGruppenListe.AddRange(SQLHelper.felderLaden("SELECT Concat('Gruppe: ', Gruppe) from s_gruppen where Gruppe Not like 'Selektion%' order by Gruppe;"))

        nutzerUndGruppenListe.Add("Selektion " & anwenderName)
        nutzerUndGruppenListe.Add(ALL_USERS_SHORTCUT)
        Return nutzerUndGruppenListe
    End Function

    ''' <summary>
    ''' Returns an empty collection without a database connection. Without a name list it loads one
    ''' from gibAnwenderListe.
    ''' </summary>
    Public Shared Function gibNutzerUndGruppen(Optional nutzer As String() = Nothing, Optional ladeBilder As Boolean = True) As ObservableCollection(Of UserSelectionItem)
        If Not IstVerbindungOK Then Return New ObservableCollection(Of UserSelectionItem)
        If nutzer Is Nothing Then nutzer = gibAnwenderListe.ToArray
        Dim rückgabe As New ObservableCollection(Of UserSelectionItem)
        Dim imgHelp As New ImageHelper
        Dim imgConv As New ImageConverter
        Dim imageDefault As BitmapImage = DirectCast(imgConv.Convert("male_female.gif"), BitmapImage)
        For Each x As String In nutzer
            ' With pictures on, each user's picture replaces the default, so a user without a
            ' picture gets Nothing rather than the default image.
            If ladeBilder Then imageDefault = DirectCast(imgHelp.getUserPic(x), BitmapImage)
            Dim u = New UserSelectionItem() With {
                .Bild = imageDefault,
                .Name = x
            }
            ' Freezing lets the bitmap, created on the worker thread in InitNutzerCombobox, be
            ' used by the combobox on the window's thread.
            If u.Bild IsNot Nothing Then u.Bild.Freeze()
            rückgabe.Add(u)
        Next
        Return rückgabe
    End Function

    ''' <summary>
    ''' Narrows the view to the single user read from Text_Anwender. Follow-ups are listed only when
    ''' the logged-in user is the selected user, and any error here is swallowed.
    ''' </summary>
    Private Sub Text_Anwender_MouseLeave(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Text_Anwender.MouseLeave
        Try
            If anwenderName Is Nothing Then Exit Sub

            Dim Benutzername As String = Text_Anwender.Name
            gruppenMitglieder.Clear()
            gruppenMitglieder.Add(Benutzername)
            anwenderName = Benutzername
            ' Renames the currently selected combobox item itself rather than selecting another
            ' entry.
            CType(cboAnwenderUgruppen.SelectedValue, UserSelectionItem).Name = Benutzername
            If altatecClass.Username.Equals(selectedUsername) Then
                vorlagenModell.WiederVorlagenAuslesen(selectedUsername, Karl.SelectedDate.Value, Karl.SelectedDate.Value, wv_anderer_Nutzer_anzeigen)
                TblWiedervorlagen.ItemsSource = vorlagenModell.vorlagenListe
            Else
                TblWiedervorlagen.ItemsSource = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Tests the entered connection data with a throwaway "SELECT 1" on a connection without
    ''' pooling. Any returned table counts as success, and the wait cursor covers the blocking call.
    ''' </summary>
    Private Sub Button_BackStageTesten_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles btnBackStageTesten.Click

        Dim sErr As String = ""

        Me.Cursor = Cursors.Wait

        Dim verbindung As String = String.Format("server={0};user id={1}; password={2}; database={3}; port={4}; pooling=false; Connect Timeout=1000;", Text_Server.Text, Text_User.Text, Text_PWD.Password, Text_Datenbank.Text, Text_Port.Text)

        Dim check = altatecClass.getDataTable("SELECT 1;", sErr, verbindung)

        If check IsNot Nothing Then
            altatecClass.MsgBox2(My.Resources.MainWindowResources.MsgVerbindungOK, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgInformationTitel, MessageBoxImage.Information, MessageBoxOptions.None)
        Else
            altatecClass.MsgBox2(My.Resources.MainWindowResources.MsgKeinInternet, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgFehlerTitel, MessageBoxImage.Information, MessageBoxOptions.None)
        End If

        Me.Cursor = Cursors.Arrow

    End Sub

    ''' <summary>
    ''' Saves the connection settings first, whatever happens next, with the database password
    ''' encrypted. The login itself is stored and the connection reopened only when the entered user
    ''' password matches the stored one. On a mismatch the saved login is cleared.
    ''' </summary>
    Private Sub DBEinstellungenSpeichern()
        altatecClass.WriteReg("ComCenterUserSave", "")
        altatecClass.WriteReg("ComCenterTreeSave", "")

        altatecClass.WriteReg("ODBCSERVER", Text_Server.Text)
        altatecClass.WriteReg("ODBCDBName", Text_Datenbank.Text)
        altatecClass.WriteReg("ODBCUser", Text_User.Text)
        altatecClass.WriteReg("ODBCKennwort", altatecClass.Verschlüsseln(Text_PWD.Password, 1))
        altatecClass.WriteReg("ODBCPORT", Text_Port.Text)
        altatecClass.WriteReg("VPNConnect", Text_VPN.Text)

        Dim pwd As String = altatecClass.getUserPWD(altatecClass.Username)

        If Not Text_AnwenderPWD.Password = pwd Then
            altatecClass.WriteReg("USERNAME_momentan", "")
            altatecClass.WriteReg("USERPWD_momentan", "")
            Text_AnwenderPWD.Password = ""
            altatecClass.MsgBox2(My.Resources.MainWindowResources.MsgPasswortFalsch, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgAchtungTitel, MessageBoxImage.Error, MessageBoxOptions.None)
        Else
            altatecClass.WriteReg("USERNAME_momentan", Text_Anwender.Name)
            altatecClass.WriteReg("USERPWD_momentan", altatecClass.Verschlüsseln(Text_AnwenderPWD.Password, 1))
            altatecClass.Username = Text_Anwender.Name
            altatecClass.getDBConn()
            altatecClass.MsgBox2(My.Resources.MainWindowResources.MsgEinstellungenGespeichert, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgInformationTitel, MessageBoxImage.Information, MessageBoxOptions.None)
        End If

    End Sub

    Private Sub Button_BackStageSpeichern_Click_1(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles btnBackStageSpeichern.Click
        DBEinstellungenSpeichern()
    End Sub

    Private Sub FahrzeitRCB_Loaded(cb As Object, e As RoutedEventArgs)
        Dim combobox As RadComboBox = DirectCast(cb, RadComboBox)

        ' Assigned late-bound on the Object parameter, which fills the travel-time choices with
        ' fixed German labels from zero minutes to two and a half hours.
        cb.itemsSource = {
                "0 Minuten",
                "15 Minuten",
                "30 Minuten",
                "45 Minuten",
                "1 Stunde",
                "1,25 Stunden",
                "1,5 Stunden",
                "1,75 Stunden",
                "2 Stunden",
                "2,5 Stunden"
            }
    End Sub

    Private Sub anwenderGruppenRCB_Loaded(cb As Object, e As RoutedEventArgs)
        Dim combobox As RadComboBox = DirectCast(cb, RadComboBox)

        combobox.ItemsSource = _nutzerUndGruppen
    End Sub

    ''' <summary>
    ''' Only the first newly selected item is used, because the combobox picks one entry at a time.
    ''' </summary>
    Private Sub anwenderUgruppenCB_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cboAnwenderUgruppen.SelectionChanged
        If e.AddedItems.Count > 0 Then
            Selected_User_Changed(CType(e.AddedItems.Item(0), UserSelectionItem).Name)
        End If
    End Sub

    Private Sub Selected_User_Changed(_name As String)
        ' The same name is ignored, compared case-insensitively. oldUser is updated before the
        ' connection checks, so a change that stops at those checks is not retried until another
        ' name is chosen.
        If oldUser = _name Then Exit Sub
        oldUser = _name

        If quitUnconnected() Then Exit Sub
        If (cboAnwenderUgruppen.SelectedValue Is Nothing) Or (Not String.IsNullOrEmpty(altatecClass.CheckDBVerbindung())) Then
            Exit Sub
        End If

        If terminTabelle IsNot Nothing Then
            ' The user column of the appointment table is only needed when someone other than the
            ' logged-in user is selected.
            If altatecClass.Username.Equals(CType(cboAnwenderUgruppen.SelectedItem, brinoFen.UserSelectionItem).Name) Then
                terminTabelle.Columns("User").IsVisible = False
            Else
                terminTabelle.Columns("User").IsVisible = True
            End If
        End If

        ' As a background thread, it does not keep the process alive on exit.
        ' The chosen user, group or selection sets the members; groups and the reload run on the window's thread.
        Dim gruppenthread = New Thread(CType(Sub()
                                                 updateUserUndGruppenCB(_name)
                                             End Sub, ThreadStart)) With {
            .IsBackground = True
        }
        gruppenthread.Start()
    End Sub

    ''' <summary>
    ''' Zeigt das Popupfenster für die Mitarbeiterauswahl an
    ''' </summary>
    Private Sub mitarbeiterSelektionCB_Click(sender As Object, e As RoutedEventArgs) Handles cboMitarbeiterAuswaehlen.Click
        ' A click that arrives while the popup is closing is swallowed once, so the click that
        ' closed the popup does not reopen it.
        Try
            If popupClosing Then
                popupClosing = False
                Exit Sub
            End If
            ' The selected-users state is refreshed from the current selection only if the user
            ' has not changed it since the last appointment was created.
            If Not hasSelectionChanged Then checkSelectedUsers()
            ' Exact type checks are used, so subclasses of Button or LantelixCommandButtonWithIcon
            ' do not match. The sender's Name decides which of the two ways of opening the popup
            ' is taken.
            If sender.GetType() = GetType(Button) AndAlso "ButtonControl".Equals(DirectCast(sender, Button).Name) Then
                mitarbeiterP.IsOpen = True
            End If

            If sender.GetType() = GetType(LantelixCommandButtonWithIcon) AndAlso "btnMAPopup".Equals(DirectCast(sender, LantelixCommandButtonWithIcon).Name) Then
                mitarbeiterPopupPerformClick()
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "mitarbeiterSelektionCB_Click")
        End Try
    End Sub

End Class
