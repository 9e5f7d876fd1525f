' Wires the calendar (Karl), the Telerik schedule view and the appointment table together. A date
' picked in the calendar becomes the schedule view's current date and the table's seven-day
' header. A click in the schedule view writes its date back to the calendar. Double-clicking an
' appointment opens TerminAnlegenFenster, guarded by isDialogShowing; afterwards dialog changes
' are copied back, appointments the dialog did not create are removed, and update(True) refreshes
' when the dialog's shared sUpdatenJN flag is set. Deleting from the table goes through a context
' menu and a confirmation prompt, and is followed by a refresh.
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports brinoFen
Imports brinoFen.GlobaleEnums
Imports System.ComponentModel
Imports System.Windows.Media.Animation
Imports Microsoft.Win32
Imports Telerik.Windows.Controls
Imports Telerik.Windows
Imports Telerik.Windows.Controls.ScheduleView
Imports Telerik.Windows.Controls.GridView
Imports System.Globalization.CultureInfo
Imports System.Text

Partial Public Class MainWindow
    Inherits System.Windows.Window
    Implements INotifyPropertyChanged


    ''' <summary>
    ''' Shows the seven-day range starting at the selected calendar date, so the 3rd gives an end of
    ''' the 10th via AddDays(7). It does nothing while the table panel is hidden or no date is
    ''' selected, and errors are only logged.
    ''' </summary>
    Private Sub zeigeTerminzeitRaumFuerTabelle()
        Try
            If panelTerminTabelle IsNot Nothing Then
                If panelTerminTabelle.Visibility = Visibility.Visible And Karl.SelectedDate.HasValue Then
                    labelTerminTabelle.Text = String.Format((My.Resources.MainWindowResources.TextTermineVonBis), Karl.SelectedDate, Karl.SelectedDate.Value.AddDays(7))
                End If
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/zeigeTerminzeitRaumFuerTabelle", "")
        End Try
    End Sub


    ' Für die Terminabfrage in Form einer Tabelle

    Private Sub terminTabelle_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles terminTabelle.MouseDoubleClick
        Try
            ' Jumps the calendar to the appointment's start and then switches from the table to
            ' the planner.
            Dim selectedTermin As Termin = terminTabelle.SelectedItem
            Karl.SelectedDate = selectedTermin.Start
            toggleTabelleUndPlaner()

        Catch ex As Exception
            ' Refreshes the range header before logging, so the label matches the current date
            ' even when the switch fails.
            zeigeTerminzeitRaumFuerTabelle()
            altatecClass.WriteErrLog(ex, "MainWindow/terminTabelle_MouseDoubleClick", "")
        End Try
    End Sub

    Private Sub scheduleView_PreviewDrop(sender As Object, e As DragEventArgs) Handles scheduleView.PreviewDrop
        ' Only records that a drop began; the flag is not reset in this file.
        isDropping = True
    End Sub

    Private Sub scheduleView_AppointmentEdited(sender As Object, e As AppointmentEditedEventArgs) Handles scheduleView.AppointmentEdited
        ' Wenn automatisch aktualisiert wurde, soll kein zweites update passieren
        If allowUpdate Then
            update(True)
        Else
            allowUpdate = True
        End If
    End Sub


    Private Sub CheckBox_Checked(sender As Object, e As RoutedEventArgs)
        ' Any checkbox change marks the selection as changed; the double-click handler clears this
        ' flag after the edit dialog closes.
        hasSelectionChanged = True
    End Sub

    Private Sub CheckBox_Unchecked(sender As Object, e As RoutedEventArgs)
        hasSelectionChanged = True
    End Sub

    Private Sub terminTabelle_MouseRightButtonDown(sender As Object, e As MouseButtonEventArgs) Handles terminTabelle.MouseRightButtonDown
        Dim selectedTermin As Termin
        Dim quelle As FrameworkElement = CType(e.OriginalSource, FrameworkElement)
        ' The type is compared exactly, so a hit on a TextBlock selects its row first and the menu
        ' acts on the row under the cursor. Hits on other elements keep the previous selection.
        If quelle.GetType = GetType(TextBlock) Then
            Dim row = quelle.ParentOfType(Of GridViewRow)()
            If row IsNot Nothing Then
                row.IsSelected = True
            End If
        End If
        selectedTermin = terminTabelle.SelectedItem
        ' The menu opens only when some row is selected; it is created fresh on every right-click
        ' and opened directly rather than attached to the grid.
        If selectedTermin IsNot Nothing Then
            Dim kontextMenue = New ContextMenu()
            Dim menueEintrag As New MenuItem() With {
                .Header = My.Resources.MainWindowResources.itmTerminloeschen,
                .Icon = New Image() With {.Source = CType(New brinoFen.ImageConverter().Convert(Nothing, Nothing, "abort.ico", Nothing), ImageSource)}
            }
            AddHandler menueEintrag.Click, AddressOf TerminloeschenClick
            kontextMenue.Items.Add(menueEintrag)
            kontextMenue.IsOpen = True
        End If
    End Sub

    Private Sub TerminloeschenClick(sender As Object, e As RoutedEventArgs)
        Try
            ' Deletes the appointment selected in the table, as the planner's menu does for its selection.
            Dim Appointment As Termin = CType(terminTabelle.SelectedItem, Termin)
            If Appointment Is Nothing Then Exit Sub
            ' This runs before the confirmation prompt, so it happens even when the user then
            ' answers No.
            TermineModel.gibTerminnummernDerKollegen(Appointment)

            Dim m = String.Format(My.Resources.MainWindowResources.MsgTermineLoeschen, Appointment.Subject, Format(Appointment.Start, "dd.MM.yyyy"))
            ' Only an explicit No aborts; any other result goes on to delete.
            If (altatecClass.MsgBox2(m, MessageBoxButton.YesNo, My.Resources.MainWindowResources.MsgAchtungTitel, MessageBoxImage.Information, MessageBoxOptions.None) = MessageBoxResult.No) Then Exit Sub

            InitSpecialDays(0)
            ' An appointment without a number (0) first gets one from the model, so loescheTermin
            ' does not receive 0.
            If Appointment.Nummer = 0 Then
                Appointment.Nummer = TermineModel.getNummer(Appointment)
            End If
            TermineModel.loescheTermin(Appointment)

            ' Reloads the planner so the deleted appointment disappears from both views.
            Me.update(True)
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/TerminloeschenClick", "")
        End Try
    End Sub

    Private Sub scheduleView_Loaded(sender As Object, e As RoutedEventArgs) Handles scheduleView.Loaded
        Try
            ' Builds a new list that starts with the Hervorheben marker and then appends the
            ' existing markers. Assigning it replaces the source, putting the custom marker first.
            ' Errors are swallowed and leave the markers unchanged.
            Dim markerListe As New List(Of TimeMarker)
            markerListe.Add(TimeMarkers.AltatecTimeMarker.Hervorheben)
            CType(markerListe, IList).AddRange(scheduleView.TimeMarkersSource)
            scheduleView.TimeMarkersSource = markerListe
        Catch ex As Exception
        End Try
    End Sub

#Region "Telerik RadCalendar  Eigenschaften"

#Region "Eventhandler zum Kalender"
    Private Sub Karl_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles Karl.MouseUp

        ' The schedule view date is synced even without a connection. SelectedDate.Value throws if
        ' the calendar has no selection.
        scheduleView.CurrentDate = Karl.SelectedDate.Value
        If Not IstVerbindungOK Then Exit Sub

        zeigeTerminzeitRaumFuerTabelle()
        If model IsNot Nothing Then
            InitAppointments(False)
        End If
        initVorlagen()
        If scheduleView.ActiveViewDefinitionIndex > 0 Then
            ' In views with index above 0, the whole selected day is selected, from 00:00 to 23:59
            ' of the same date.
            scheduleView.SelectedSlot = New Slot With {.Start = Karl.SelectedDate.Value, .End = Karl.SelectedDate.Value.AddHours(23).AddMinutes(59)}
        End If
    End Sub

    Private Sub scheduleView_PreviewMouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs) Handles scheduleView.PreviewMouseLeftButtonUp
        ' Reverse sync: views above index 0 take the date part of the selected slot's start, and
        ' view 0 takes the schedule view's current date.
        If scheduleView.ActiveViewDefinitionIndex > 0 Then
            Dim ausgewaehlterSlot = scheduleView.SelectedSlot
            If ausgewaehlterSlot IsNot Nothing Then
                Karl.SelectedDate = ausgewaehlterSlot.Start.Date
            End If
        Else
            Karl.SelectedDate = scheduleView.CurrentDate
        End If
    End Sub

#End Region

#End Region

#Region "Click Events"
    Private Sub homeButton_Click(sender As Object, e As RoutedEventArgs) Handles btnHome.Click
        goHome()
    End Sub

    Private Sub MainWindow_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Closing the main window shuts down the whole application, including any other open
        ' windows.
        Application.Current.Shutdown()
    End Sub

    Private Sub scheduleView_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles scheduleView.MouseDoubleClick
        Dim terminId As Int64
        Dim selectedAppointment As Termin
        Try
            ' Any failure here, such as no selection or a non-Termin appointment, leaves terminId
            ' at 0. The check below (> Nothing, i.e. > 0) then lets only positive numbers through.
            terminId = CType(CType(e.Source, ScheduleViewBase).SelectedAppointment, Termin).Nummer
        Catch ex As Exception
            terminId = Nothing
        End Try
        If terminId > Nothing Then

            If Not IstVerbindungOK Then Exit Sub

            selectedAppointment = CType(CType(e.Source, ScheduleViewBase).SelectedAppointment, Termin)

            ' Vorsorglich die statische Variable sUpdatenJN initial setzen
            TerminAnlegenFenster.sUpdatenJN = False

            ' Categorized appointments with subject Anfahrt or Abfahrt are not editable. The
            ' holiday check applies only to appointments without a category.
            If selectedAppointment.Category IsNot Nothing Then
                If "Anfahrt".Equals(selectedAppointment.Subject) Or "Abfahrt".Equals(selectedAppointment.Subject) Then
                    Exit Sub
                End If
            Else
                If selectedAppointment.IstFeiertag Then
                    Exit Sub
                End If
            End If

            ' An appointment marked "resized" uses up this double-click: the marker becomes
            ' "edited" and no dialog opens.
            If "resized".Equals(selectedAppointment.Url) Then
                selectedAppointment.Url = "edited"
                Exit Sub
            End If

            isReturnSuppressed = True

            ' Prevents a second dialog while one is open; the flag is cleared after ShowDialog
            ' returns.
            If Not CBool(isDialogShowing) Then
                isDialogShowing = True

                selectedAppointment.Subject = selectedAppointment.Subject

                Dim anlegenFenster As TerminAnlegenFenster
                ' Number 0 opens the dialog in NEU mode; any other number opens it in EDIT mode.
                If selectedAppointment.Nummer = 0 Then
                    anlegenFenster = New TerminAnlegenFenster(Me, selectedAppointment, userCBItems, _gruppe, "NEU")
                Else
                    anlegenFenster = New TerminAnlegenFenster(Me, selectedAppointment, userCBItems, _gruppe, "EDIT")
                End If
                Try
                    anlegenFenster.ShowDialog()

                    ' Cleared only when ShowDialog returns without an exception.
                    hasSelectionChanged = False

                Catch ex As Exception
                    altatecClass.WriteErrLog(ex, "MainWindow/AppointmentEditing", "")
                End Try

                ' Reset outside the inner Try, so it is restored even when the dialog throws.
                isReturnSuppressed = False

                If selectedAppointment IsNot Nothing Then
                    isDialogShowing = False

                    ' Copies the pending values onto the shown appointment, then clears them so
                    ' they are not applied twice.
                    If statAppointment IsNot Nothing Then
                        Termin.setAppointmentMembers(selectedAppointment, statAppointment)
                        statAppointment = Nothing
                    End If

                    ' Removes the appointment from the shown collection whenever the dialog
                    ' reports no success, in EDIT mode as well as NEU.
                    If Not anlegenFenster.IsCreateSuccess Then
                        terminDB.Appointments.Remove(selectedAppointment)
                    End If

                    If TerminAnlegenFenster.sUpdatenJN = True Then
                        TerminAnlegenFenster.sUpdatenJN = False
                        update(True)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub btnTerminauswertung_Click(sender As Object, e As RoutedEventArgs) Handles btnTerminauswertung.Click
        ' Starts the external word module with the argument "terminauswertung".
        altatecClass.Shell3("WordModul.exe", "terminauswertung", "", "", False, ProcessWindowStyle.Normal, True)
    End Sub

    Private Sub btnKalendersuche_Click(sender As Object, e As RoutedEventArgs) Handles btnKalendersuche.Click
        altatecClass.Shell3("altatec.Kalendersuche.exe", "", "", "", False, ProcessWindowStyle.Normal, True)
    End Sub

#End Region

#Region "Darstellung eines Termin im ScheduleView"

    Private Sub Karl_IsStylusCaptureWithinChanged(sender As Object, e As DependencyPropertyChangedEventArgs) Handles Karl.IsStylusCaptureWithinChanged

    End Sub

#End Region


End Class
