' Menu, ribbon and context-menu handlers of the main window that act on the appointment selected
' in the schedule view, plus the loaders that refill it. Reloads collect the numbers of the
' appointments already in the visible range into a list like "(5,12)" and pass it to
' terminDB.TermineAuslesen, with isUpdating set for the duration. The background loader
' (TerminUpdateClosure) waits on specialDaysWerdenGeladen and on a delay, then marshals the reload
' onto the dispatcher only if its ThreadID still matches updateThreadID. Option Compare Text makes
' the "=" comparisons on user names below case-insensitive; the .NET methods StartsWith, Contains
' and Equals are not affected.
Option Compare Text

Imports System.Runtime.CompilerServices
Imports System.Windows.Media.Animation
Imports System.Windows.Threading
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.ScheduleView
Imports Telerik.Windows.Data
Imports telerikCalender
Imports brinoFen

Partial Public Class MainWindow
    Inherits System.Windows.Window

    Private Sub mouse_Event(sender As Object, e As System.Windows.Input.MouseEventArgs)
        ' Any mouse activity restarts the idle countdown that IdleTimer_Tick reacts to.
        resetTimer()
    End Sub

    Private Sub IdleTimer_Tick(sender As Object, e As EventArgs)
        Idle_Tick()
    End Sub

    Private Sub TermineNachladen()
        Dim startTime As DateTime = DateTime.Now
        ' The flag is reset in Finally, so a failing read cannot leave the window marked as
        ' updating; the background loader skips its run while it is True.
        isUpdating = True
        Try
        Dim ids As String = "("

        ' Only appointments whose Date lies inside the visible range count, and number 0 is
        ' skipped, so unsaved entries are never listed.
        For Each app As PAppointment In model.EventsCollection.Where(Function(t As PAppointment) t.Date >= scheduleView.VisibleRange.Start And t.Date <= scheduleView.VisibleRange.End)
            If app.Nummer <> 0 Then
                ids = ids & CStr(app.Nummer) & ","
            End If
        Next

        ' Drops the trailing comma; e.g. numbers 5 and 12 give "(5,12," then "(5,12)". With no
        ' numbers the string stays "(" and becomes "()".
        If ids.Length > 1 Then
            ids = ids.Substring(0, ids.Length - 1)
        End If
        ids &= ")"

        ' With the table panel collapsed the visible calendar range is read; with the table shown
        ' the existing appointments are cleared first and the seven days from the date picked in
        ' Karl are read instead.
        If panelTerminTabelle.Visibility = System.Windows.Visibility.Collapsed Then
            terminDB.TermineAuslesen(cs, selectedUsername, _gruppe, gruppenMitglieder, scheduleView.VisibleRange.Start, scheduleView.VisibleRange.End, ids)
        Else
            terminDB.ClearAppointments()
            terminDB.TermineAuslesen(cs, selectedUsername, _gruppe, gruppenMitglieder, Karl.SelectedDate.Value, Karl.SelectedDate.Value.AddDays(7), ids)
        End If

        Finally
            isUpdating = False
        End Try
    End Sub

    ''' <summary>
    ''' Under Option Compare Text this matches the selected user name regardless of case.
    ''' </summary>
    Private Function istAusgewaehlterUser(itm As brinoFen.UserSelectionItem) As Boolean
        Return itm.Name = selectedUsername
    End Function

    Private Function istAusgewaehlterUserFilter(itm As brinoFen.UserSelectionItem) As Boolean
        Return itm.Name = selectedUsername
    End Function

    Private Sub VorlagenLaden()
        initVorlagen()
    End Sub

    Private Sub GruppenNeuLaden()
        ' Groups are rebuilt first so the forced update reads with the new membership, and only
        ' then are the settings committed.
        initGruppen()
        update(True)
        CommitSettingChanges()
    End Sub

    Private Sub TerminAnlegenClickOhnePruefung()
        Dim newAppointment As New Termin

        ' The new appointment takes the start and end of the slot currently selected in the
        ' schedule view.
        newAppointment.Start = scheduleView.SelectedSlot.Start
        newAppointment.End = scheduleView.SelectedSlot.End
        newAppointment.Subject = ""

        Dim terminAnlegen As New TerminAnlegenFenster(Me, newAppointment, userCBItems, _gruppe, "NEU")
        'Neues Fenster anzeigen
        terminAnlegen.ShowDialog()

        ' Runs after the modal dialog has closed, so the reload sees whatever the dialog saved.
        hasSelectionChanged = False
        update(False)
    End Sub

    Private Sub TerminContextMenuItem_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        TerminContextMenu_Click()
    End Sub

    Private Sub SerienTerminLoeschenMenuItem_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        SerienTerminLoeschen()
    End Sub

    Private Sub SerienTerminLoeschen()
        SerienTerminLoeschenMenuClick()
    End Sub

    Private Sub TerminBearbeitenMenuItem_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        TerminBearbeiten()
    End Sub

    Private Sub TerminBearbeiten()
        Try
            If scheduleView.SelectedAppointment IsNot Nothing Then
                ' The flag marks the edit as coming from the context menu before BeginEdit opens
                ' the editor.
                mBearbeitenRechtsKlick_JN = True
                Dim nummer As Long = CLng(CType(scheduleView.SelectedAppointment, Termin).AltatecNummer)
                Dim selectedTermin As Termin = CType(scheduleView.SelectedAppointment, Termin)
                scheduleView.BeginEdit(selectedTermin)
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    Private Sub TerminVerschiebenMenuItem_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        TerminVerschieben()
    End Sub

    Private Sub TerminVerschieben()
        Dim verschiebenPopup As New TerminVerschiebenPopup(Me)
        verschiebenPopup.Owner = Me
        verschiebenPopup.ShowDialog()

        ' A Tage value of 0 leaves the appointment untouched and nothing is saved.
        If verschiebenPopup.Tage <> 0 Then
            Dim selectedTermin As Termin = CType(scheduleView.SelectedAppointment, Termin)
            If selectedTermin IsNot Nothing Then
                ' statAppointment keeps a copy of the state before the shift.
                statAppointment = Termin.copyAppointment(selectedTermin)
                tageVerschieben = verschiebenPopup.Tage
                ' Start and End move by the same number of days, so the duration is kept; e.g.
                ' Tage 3 moves Monday 9:00 to 10:00 to Thursday 9:00 to 10:00.
                selectedTermin.Start = selectedTermin.Start.AddDays(tageVerschieben)
                selectedTermin.End = selectedTermin.End.AddDays(tageVerschieben)
                ' Saves first, then updates the travel times of the moved appointment, then forces
                ' a reload of the view.
                TermineModel.speichereTermin(selectedTermin, False)
                TermineModel.FahrzeitenAktualisieren(selectedTermin)
                update(True)
            End If
        End If
    End Sub

    Private Sub TerminKopierenMenuItem_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        TerminKopieren()
    End Sub

    Private Sub TerminKopieren()
        Dim kopie As Termin = Termin.copyAppointment(CType(scheduleView.SelectedAppointment, Termin))
        ' The copy is marked as not coming from the server, and goes into the appointment
        ' collection, then through BeginEdit and Commit in the schedule view.
        kopie.FromServer = False
        mBearbeitenRechtsKlick_JN = True
        terminDB.Appointments.Add(kopie)
        scheduleView.BeginEdit(kopie)
        scheduleView.Commit()
        updateCalendar()
    End Sub

    Private Sub AdresseOeffnenMenuItem_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        AdresseOeffnen()
    End Sub

    Private Sub AdresseOeffnen()
        If scheduleView.SelectedAppointment IsNot Nothing Then
            Dim nummer As Long = CLng(CType(scheduleView.SelectedAppointment, Termin).AltatecNummer)
            ' Only positive numbers are passed on; the argument is "AdrOeffnen" followed by the
            ' number.
            If nummer > 0 Then
                altatecClass.Shell3("DDE.exe", "AdrOeffnen" & CStr(nummer), "", "", False, ProcessWindowStyle.Maximized, True)
            End If
        End If
    End Sub

    Private Sub ServiceoeffnenMenuItem_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        ServiceoeffnenMenu_Click()
    End Sub

    ' The ribbon's view buttons, refresh and the shortcuts to the settings (MainWindow.2.xaml).
    Private Sub TagButtonClick(sender As Object, e As RoutedEventArgs)
        ' The index selects the schedule view's view definitions in their declared order.
        scheduleView.ActiveViewDefinitionIndex = 0
    End Sub

    Private Sub WocheButtonClick(sender As Object, e As RoutedEventArgs)
        scheduleView.ActiveViewDefinitionIndex = 1
    End Sub

    Private Sub MonatButtonClick(sender As Object, e As RoutedEventArgs)
        scheduleView.ActiveViewDefinitionIndex = 2
    End Sub

    Private Sub btnTermineRefresh_Click(sender As Object, e As RoutedEventArgs)
        update(True)
    End Sub

    Private Sub btnFeierteage_Click(sender As Object, e As RoutedEventArgs)
        ' The holidays are stored first so the forced update shows them.
        TermineModel.SpeichereFeiertage()
        update(True)
    End Sub

    Private Sub btnFerienEinstellungen_Click(sender As Object, e As RoutedEventArgs)
        ' Bundesland and school holidays are set in the backstage's calendar settings.
        RibbonBackstage.SelectedItem = BackstageKalendereinstellungen
        TelerikMenu.IsBackstageOpen = True
    End Sub

    Private Sub btnEinstellungen_Click(sender As Object, e As RoutedEventArgs)
        RibbonBackstage.SelectedItem = BackstageEinstellungen
        ' Selecting the backstage page before opening it makes the backstage open directly on the
        ' settings.
        TelerikMenu.IsBackstageOpen = True
    End Sub

    Private Sub TicketnummerOeffnenContextMenu_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            ' Opens the ticket in the WordModul, as the appointment window's ticket button does.
            Dim selectedTermin As Termin = CType(scheduleView.SelectedAppointment, Termin)
            ' Appointments without a ticket number (0 or less) open nothing.
            If selectedTermin IsNot Nothing AndAlso selectedTermin.Ticketnummer > 0 Then
                altatecClass.Shell3("WordModul.exe", "TicketOpen" & selectedTermin.Ticketnummer, "", "", False, ProcessWindowStyle.Hidden, True)
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/TicketnummerOeffnenContextMenu_Click", "")
        End Try
    End Sub

    Private Sub mitarbeiterP_Opened()

        Try
            ' An opening flagged as coming from the popup closing is swallowed once and the flag
            ' cleared, so the selection is not re-read.
            If popupClosing = True Then
                popupClosing = False
            Else

                Dim listOfSL As New List(Of String)

                'aus der S_usergruppen holen, welche anwender in meiner selektionsgruppe sind
                Dim SQ As String = "select user from s_usergruppen where gruppe like 'selektion " & brinoFen.altatecClass.getSQLConvert(anwenderName) & "'"

                ' On a failed query the method returns without touching the map or the list's
                ' selection.
                Dim DT1 As DataTable = altatecClass.getDataTable(SQ, s, "")
                If DT1 Is Nothing Then Exit Sub


                For Each dr As DataRow In DT1.Rows
                    listOfSL.Add(CStr(dr(0)))
                Next

                ' The map gets one character per user in list order, "y" if the user is in the
                ' stored selection and "n" otherwise; e.g. three users with only the second
                ' selected give "nyn".
                checkBoxPopupInitMap = ""

                For Each user As brinoFen.UserSelectionItem In UsersListView.ItemsSource

                    ' List.Contains compares case-sensitively, unlike the "=" comparisons under
                    ' Option Compare Text. isSelected is only ever set to True here, never
                    ' cleared.
                    If listOfSL.Contains(user.Name) Then
                        checkBoxPopupInitMap += "y"
                        user.isSelected = True
                    Else
                        checkBoxPopupInitMap += "n"
                    End If

                Next

            End If


        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "mitarbeiterP_Opened", "")
        End Try
    End Sub

    Private Shared Function istNormalerUser(item As brinoFen.UserSelectionItem) As Boolean
        ' Names containing ":" (such as "Gruppe: ..." or "Alle:") and names starting with
        ' "Selektion" are excluded; both conditions are always evaluated because And does not
        ' short-circuit.
        Return Not item.Name.Contains(":") And Not item.Name.StartsWith("Selektion")
    End Function

    Private Shared Function istNormalerUserFilter(item As brinoFen.UserSelectionItem) As Boolean
        Return Not item.Name.Contains(":") And Not item.Name.StartsWith("Selektion")
    End Function

    Private Shared Function istSelektion(item As brinoFen.UserSelectionItem) As Boolean
        Return item.Name.StartsWith("Selektion")
    End Function

    Private Shared Function istAngemeldeterUser(item As brinoFen.UserSelectionItem) As Boolean
        Return item.Name.Equals(altatecClass.Username)
    End Function

    ''' <summary>
    ''' Loader thread of InitAppointments: reads the appointments of the visible range unless a newer
    ''' request (threadID) replaced this one meanwhile.
    ''' </summary>
    Private Sub InitAppTermineModel(ByVal deferred As Boolean, ByVal threadID As Long)
        ' The closure carries the delay flag, the request ID and the window into the loader, since
        ' the copy constructor is given Nothing.
        Dim closure As New TerminUpdateClosure(Nothing) With {.Warten = deferred, .ThreadID = threadID, .Fenster = Me}
        closure.initAppointmentAsync()
    End Sub

    ''' <summary>
    ''' Loader thread of InitSpecialDays: after the delay (ms) it reads the days with appointments,
    ''' vacation and school holidays of the visible range.
    ''' </summary>
    Private Sub InitAppSondertermineModel(ByVal delay As Integer)
        ' The sleep blocks only this loader thread, not the UI.
        If delay > 0 Then Threading.Thread.Sleep(delay)
        ladeDaten(False)
    End Sub

    ''' <summary>
    ''' Runs when the colleagues popup opens: the popup lists the users of the combo (no groups or
    ''' selections) and marks those of the stored selection.
    ''' </summary>
    Private Sub initAltatecUsers()
        Dispatcher.BeginInvoke(Sub()
                                   ' ItemsSource is assigned once, as a deferred Where query over
                                   ' userCBItems, so later enumerations reflect the current
                                   ' contents of userCBItems.
                                   If UsersListView.ItemsSource Is Nothing Then UsersListView.ItemsSource = userCBItems.Where(AddressOf istNormalerUser)
                                   mitarbeiterP_Opened()
                               End Sub)
    End Sub

    ''' <summary>
    ''' Users and groups of the combo as loaded ("Alle anzeigen" checked).
    ''' </summary>
    Private userCBItemsDescriptive As New System.Collections.ObjectModel.ObservableCollection(Of brinoFen.UserSelectionItem)

    ''' <summary>
    ''' The same list without the groups ("Gruppe: ..."); the own selection and "Alle:" stay.
    ''' </summary>
    Private ReadOnly Property UserCBItemsShort As System.Collections.ObjectModel.ObservableCollection(Of brinoFen.UserSelectionItem)
        Get
            ' Each read builds a new collection, so changes to the returned list do not reach
            ' userCBItemsDescriptive.
            Return New System.Collections.ObjectModel.ObservableCollection(Of brinoFen.UserSelectionItem)(userCBItemsDescriptive.Where(Function(u) Not u.Name.StartsWith("Gruppe: ")))
        End Get
    End Property

    ''' <summary>
    ''' Holds the state one background reload needs, so the work can run off the window's own
    ''' methods.
    ''' </summary>
    Friend NotInheritable Class TerminUpdateClosure
        Public Warten As Boolean
        Public ThreadID As Long
        Public Fenster As MainWindow

        ''' <summary>
        ''' Copies only Warten and ThreadID from the given instance; Fenster stays Nothing until it
        ''' is set.
        ''' </summary>
        Public Sub New(ByVal arg0 As TerminUpdateClosure)
            If arg0 IsNot Nothing Then
                Me.Warten = arg0.Warten
                Me.ThreadID = arg0.ThreadID
            End If
        End Sub

        ''' <summary>
        ''' Diese Subroutine wird fst. kontinuierlich durch die Sub initAppointments ausgeführt.
        ''' Durch einen Threat sollte sie nicht mehrfach gleichzeitig ausgeführt werden können.
        ''' Da meine Synchronisationsversuche misslangen, machte ich eine ID-Prüfung des Threats,
        ''' aus welchem die Subroutine aufgerufen wurde.
        ''' </summary>
        Public Sub initAppointmentAsync()
            Try

                ' Polls every 100 ms until the special-days load has finished, so both loads do
                ' not run together.
                While Fenster.specialDaysWerdenGeladen = True
                    Threading.Thread.Sleep(100)
                End While

                If Warten Then
                    Threading.Thread.Sleep(500)
                End If

                ' The check runs after all waits, so a request whose ID no longer matches
                ' updateThreadID during the wait posts nothing.
                If Fenster.updateThreadID = ThreadID And Fenster.isUpdating = False Then

                    ' The read touches schedule view and panel state, so it is posted to the
                    ' window's dispatcher instead of running on this thread.
                    Fenster.Dispatcher.BeginInvoke(Sub()
                                                       Dim startTime As DateTime = DateTime.Now
                                                       Fenster.isUpdating = True
                                                       Try
                                                       Dim ids As String = "("

                                                       ' The same list-building and range choice as
                                                       ' TermineNachladen, run on the UI thread.
                                                       For Each app As PAppointment In Fenster.model.EventsCollection.Where(Function(t As PAppointment) t.Date >= Fenster.scheduleView.VisibleRange.Start And t.Date <= Fenster.scheduleView.VisibleRange.End)
                                                           If app.Nummer <> 0 Then
                                                               ids = ids & CStr(app.Nummer) & ","
                                                           End If
                                                       Next

                                                       If ids.Length > 1 Then
                                                           ids = ids.Substring(0, ids.Length - 1)
                                                       End If
                                                       ids &= ")"

                                                       If Fenster.panelTerminTabelle.Visibility = System.Windows.Visibility.Collapsed Then
                                                           Fenster.terminDB.TermineAuslesen(Fenster.cs, Fenster.selectedUsername, Fenster._gruppe, Fenster.gruppenMitglieder, Fenster.scheduleView.VisibleRange.Start, Fenster.scheduleView.VisibleRange.End, ids)
                                                       Else
                                                           Fenster.terminDB.ClearAppointments()
                                                           Fenster.terminDB.TermineAuslesen(Fenster.cs, Fenster.selectedUsername, Fenster._gruppe, Fenster.gruppenMitglieder, Fenster.Karl.SelectedDate.Value, Fenster.Karl.SelectedDate.Value.AddDays(7), ids)
                                                       End If

                                                       Finally
                                                           Fenster.isUpdating = False
                                                       End Try
                                                   End Sub, New Object() {})

                End If
            Catch ex As Exception

                ' Any error on this thread is written to the error log instead of surfacing.
                altatecClass.WriteErrLog(ex, "MainWindiw/initAppointments", "")

            End Try
        End Sub
    End Class

    Partial Friend NotInheritable Class IndexClosure
        Public Index As Integer
        Public Fenster As MainWindow

        ''' <summary>
        ''' Copies only Index; Fenster is not taken from the given instance.
        ''' </summary>
        Public Sub New(ByVal arg0 As IndexClosure)
            If arg0 IsNot Nothing Then
                Me.Index = arg0.Index
            End If
        End Sub
    End Class

End Class
