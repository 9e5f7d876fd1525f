' Collects the settings for a recurring appointment series and turns them into a set of marked
' days in a calendar, then hands the dates on in a Page1Model. UtilizeState fills the controls
' from an earlier model, and the change handlers write each input back into Model as it is edited.
' PopulateCalendar walks from the start date to the end date and marks days in _specialDays
' according to the chosen interval mode. Weiter copies the marked days into Model.Daten and
' switches to the next view. Option Compare Text makes the `=` and Select Case string matches
' below case-insensitive, but not String.Equals.
Option Compare Text

Imports Telerik.Windows.Controls
Imports System.Windows
Imports System.Linq
Imports System.Windows.Controls
Imports Telerik.Windows.Controls.ScheduleView
Imports Application = System.Windows.Application
Imports System
Imports System.Windows.Input
Imports System.Windows.Markup
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Windows.Media.Animation
Imports System.Diagnostics
Imports brinoFen

Public Class KomiSerienControl
    Implements ISwitchable
    Public Property Model As Page1Model
    ''' <summary>
    ''' Days marked in the calendar. New makes this Kalender's DataContext, the buttons and keys add
    ''' and remove entries, and Weiter reads them back through EventsCollection.
    ''' </summary>
    Dim _specialDays As New SpecialDaysModel
    ''' <summary>
    ''' Restores a saved model into the controls. The cast throws if state is not a Page1Model.
    ''' Dates are added to _specialDays without clearing what is already marked.
    ''' </summary>
    Public Sub UtilizeState(ByVal state As Object) Implements ISwitchable.UtilizeState
        Model = CType(state, Page1Model)
        If Not Model.Daten Is Nothing Then
            For Each ADate In Model.Daten
                _specialDays.AddEvent(ADate)
            Next
            ' Each stored weekday ticks the checkbox whose caption equals that day's resource
            ' text. First throws if no checkbox has a matching caption. This block sits inside the
            ' Daten check, so the boxes stay unticked when Daten is Nothing.
            For Each Wochentag In Model.Tage
                Select Case Wochentag
                    Case Terminplaner.net.Wochentag.Montag
                        WochentagsCBPanel.Children.OfType(Of CheckBox).First(Function(cb) cb.Content = My.Resources.Serientermine.chkMo).IsChecked = True
                    Case Terminplaner.net.Wochentag.Dienstag
                        WochentagsCBPanel.Children.OfType(Of CheckBox).First(Function(cb) cb.Content = My.Resources.Serientermine.chkDi).IsChecked = True
                    Case Terminplaner.net.Wochentag.Mittwoch
                        WochentagsCBPanel.Children.OfType(Of CheckBox).First(Function(cb) cb.Content = My.Resources.Serientermine.chkMi).IsChecked = True
                    Case Terminplaner.net.Wochentag.Donnerstag
                        WochentagsCBPanel.Children.OfType(Of CheckBox).First(Function(cb) cb.Content = My.Resources.Serientermine.chkDo).IsChecked = True
                    Case Terminplaner.net.Wochentag.Freitag
                        WochentagsCBPanel.Children.OfType(Of CheckBox).First(Function(cb) cb.Content = My.Resources.Serientermine.chkFr).IsChecked = True
                    Case Terminplaner.net.Wochentag.Samstag
                        WochentagsCBPanel.Children.OfType(Of CheckBox).First(Function(cb) cb.Content = My.Resources.Serientermine.chkSa).IsChecked = True
                    Case Terminplaner.net.Wochentag.Sonntag
                        WochentagsCBPanel.Children.OfType(Of CheckBox).First(Function(cb) cb.Content = My.Resources.Serientermine.chkSo).IsChecked = True
                End Select
            Next
        End If
        ' These fields are restored even when Daten is Nothing.
        chkWerktags.IsChecked = Model.Werktags
        startRDTP.SelectedValue = Model.StartDatum
        endeRDTP.SelectedValue = Model.EndDatum
        txtIntervall.Value = Model.Intervall
        chkLetzterTag2.IsChecked = Model.LetzterMonatsTag
        VMonatsIndexRCB.SelectedValue = Model.TermineImMonat
        ' The monthly day box and the yearly day box both take TermineAmMonatsTag, because the two
        ' modes share one model field.
        cboTag2.SelectedValue = Model.TermineAmMonatsTag
        TagIndexRCB.SelectedValue = Model.TermineAmMonatsTag
    End Sub

    ''' <summary>
    ''' Model is Nothing at construction, so a fresh Page1Model always exists before the Loaded
    ''' handlers read from it; UtilizeState replaces it later.
    ''' </summary>
    Public Sub New()
        If Model Is Nothing Then
            Model = New Page1Model
        End If

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        DataContext = Model
        Kalender.DataContext = Me._specialDays

        ' Sets the day template selector once so the calendar starts with the current marks.
        updateCalendar()
    End Sub

    Private Sub cboIntervall_Loaded(sender As Object, e As RoutedEventArgs) Handles cboIntervall.Loaded
        ' The list order is Tage, Woche, Monat, Jahr. SelectedIndex is taken straight from
        ' Model.Modus, so this relies on the enum's numeric values following the same order.
        cboIntervall.ItemsSource = New String() {My.Resources.Serientermine.TextTage, My.Resources.Serientermine.TextWoche, My.Resources.Serientermine.TextMonat, My.Resources.Serientermine.TextJahr}
        cboIntervall.SelectedIndex = Model.Modus
    End Sub

    Private Sub cboIntervall_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cboIntervall.SelectionChanged
        ' AddedItems is empty when the selection is cleared; in that case the label and Modus keep
        ' their previous values.
        If e.AddedItems.Count > 0 Then
            Select Case e.AddedItems.Item(0)
                Case My.Resources.Serientermine.TextTage
                    LabelIntervallBezeichner.Text = My.Resources.Serientermine.LabelIntervallBezeichnerTage
                    Model.Modus = ENUM_Modus.Alle_X_Tage
                Case My.Resources.Serientermine.TextWoche
                    LabelIntervallBezeichner.Text = My.Resources.Serientermine.LabelIntervallBezeichnerWochen
                    Model.Modus = ENUM_Modus.Alle_X_Wochen
                Case My.Resources.Serientermine.TextMonat
                    LabelIntervallBezeichner.Text = My.Resources.Serientermine.LabelIntervallBezeichnerMonate
                    Model.Modus = ENUM_Modus.Alle_X_Monate
                Case My.Resources.Serientermine.TextJahr
                    LabelIntervallBezeichner.Text = My.Resources.Serientermine.LabelIntervallBezeichnerJahre
                    Model.Modus = ENUM_Modus.Alle_X_Jahre
            End Select
        End If
    End Sub

    Private Sub btnAbbruch_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbruch.Click
        ' Assumes the control is hosted directly in a RadWindow; the cast throws under any other
        ' parent.
        CType(Me.Parent, RadWindow).Close()
    End Sub
    Private Sub VonRTP_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles VonRTP.SelectionChanged
        ' Stores the time as "HH:mm" before checking whether a value was actually chosen.
        Model.Startzeit = Format(VonRTP.SelectedValue, "HH:mm")
        If e.AddedItems.Count = 0 Then
            ' If the selection was cleared, the removed value is put back, which raises this
            ' handler again with an added item.
            CType(sender, RadTimePicker).SelectedValue = e.RemovedItems(0)
        Else
            ' Overwrites the formatted value with unpadded hour and minute, so 09:05 is stored as
            ' "9:5".
            Model.Startzeit = VonRTP.SelectedValue.Value.Hour & ":" & VonRTP.SelectedValue.Value.Minute
            ' The end picker's list starts at the new start time. If the end is not after the
            ' start, it is moved to one hour later, for example 14:00 gives 15:00.
            BisRTP.StartTime = VonRTP.SelectedTime
            If VonRTP.SelectedTime >= BisRTP.SelectedTime Then
                BisRTP.SelectedValue = VonRTP.SelectedValue.Value.AddHours(1)
            End If
        End If
    End Sub

    Private Sub BisRTP_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles BisRTP.SelectionChanged
        Model.Endzeit = Format(BisRTP.SelectedValue, "HH:mm")
    End Sub

    Private Sub VonRTP_Loaded(sender As Object, e As RoutedEventArgs) Handles VonRTP.Loaded
        VonRTP.SelectedValue = Model.Startzeit
    End Sub

    Private Sub BisRTP_Loaded(sender As Object, e As RoutedEventArgs) Handles BisRTP.Loaded
        BisRTP.SelectedValue = Model.Endzeit
    End Sub
    Private Sub startRDTP_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles startRDTP.SelectionChanged
        ' Only non-empty values are copied, so clearing a picker leaves the earlier model date in
        ' place.
        If startRDTP.SelectedValue.HasValue Then
            Model.StartDatum = startRDTP.SelectedValue.Value
        End If
    End Sub

    Private Sub endeRDTP_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles endeRDTP.SelectionChanged
        If endeRDTP.SelectedValue.HasValue Then
            Model.EndDatum = endeRDTP.SelectedValue.Value
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds Model.Tage from the ticked weekday boxes by comparing captions with the resource
    ''' texts. String.Equals here is case-sensitive. Nothing happens when Tage is Nothing, and a
    ''' Nothing IsChecked counts as unticked.
    ''' </summary>
    Private Sub getWeekDays()
        If Not Model.Tage Is Nothing Then
            Model.Tage.Clear()
            For Each tb As System.Windows.Controls.CheckBox In WochentagsCBPanel.Children.OfType(Of CheckBox)
                If tb.IsChecked Then
                    Select Case True
                        Case tb.Content.ToString.Equals(My.Resources.Serientermine.chkMo)
                            Model.Tage.Add(Terminplaner.net.Wochentag.Montag)
                        Case tb.Content.ToString.Equals(My.Resources.Serientermine.chkDi)
                            Model.Tage.Add(Terminplaner.net.Wochentag.Dienstag)
                        Case tb.Content.ToString.Equals(My.Resources.Serientermine.chkMi)
                            Model.Tage.Add(Terminplaner.net.Wochentag.Mittwoch)
                        Case tb.Content.ToString.Equals(My.Resources.Serientermine.chkDo)
                            Model.Tage.Add(Terminplaner.net.Wochentag.Donnerstag)
                        Case tb.Content.ToString.Equals(My.Resources.Serientermine.chkFr)
                            Model.Tage.Add(Terminplaner.net.Wochentag.Freitag)
                        Case tb.Content.ToString.Equals(My.Resources.Serientermine.chkSa)
                            Model.Tage.Add(Terminplaner.net.Wochentag.Samstag)
                        Case tb.Content.ToString.Equals(My.Resources.Serientermine.chkSo)
                            Model.Tage.Add(Terminplaner.net.Wochentag.Sonntag)
                    End Select
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Setting the selector to Nothing and then back forces the calendar to pick day templates
    ''' again. Reassigning the same instance alone would not register as a change, and the new marks
    ''' would not show.
    ''' </summary>
    Private Sub updateCalendar()


        Kalender.DayTemplateSelector = Nothing
        Kalender.DayTemplateSelector = Me.FindResource("EventDayTemplateSelector")
    End Sub

    Private Sub KombiWindow_KeyUp(sender As Object, e As KeyEventArgs) Handles KombiWindow.KeyUp
        ' F1 marks the selected day, F2 unmarks it, F3 closes the window, F4 runs Weiter and F5
        ' fills the calendar from the series settings.
        Select Case e.Key
            Case Key.F1
                If Kalender.SelectedDate.HasValue Then
                    _specialDays.AddEvent(Kalender.SelectedDate.Value)
                End If
            Case Key.F2
                If Kalender.SelectedDate.HasValue Then
                    _specialDays.RemoveEvent(Kalender.SelectedDate.Value, "Tag")
                End If
            Case Key.F3
                Window.GetWindow(Me).Close()
            Case Key.F4
                Weiter()
            Case Key.F5
                PopulateCalendar()
        End Select
        ' Runs after every key-up, including keys not handled above.
        updateCalendar()
    End Sub
    ''' <summary>
    ''' Steps currentDay from StartDatum to EndDatum inclusive and adds marks on top of the existing
    ''' ones, without clearing them. The branch is chosen on each pass by the interval combobox's
    ''' text.
    ''' </summary>
    Sub PopulateCalendar()
        Dim currentDay As Date = Model.StartDatum
        While currentDay <= Model.EndDatum
            Select Case cboIntervall.SelectedValue
                Case My.Resources.Serientermine.TextTage
                    If Model.Werktags = True Then
                        If currentDay.DayOfWeek <> DayOfWeek.Saturday And currentDay.DayOfWeek <> DayOfWeek.Sunday Then
                            _specialDays.AddEvent(currentDay)
                        End If
                    Else
                        _specialDays.AddEvent(currentDay)
                    End If
                    ' Daily mode example: starting on Monday the 1st with interval 2 marks the
                    ' 1st, 3rd, 5th and so on. With Werktags set, Saturdays and Sundays are
                    ' skipped but still count toward the step.
                    currentDay = currentDay.AddDays(txtIntervall.Value)
                Case My.Resources.Serientermine.TextWoche
                    ' Weekday checkboxes are read again on every day of the loop.
                    getWeekDays()
                    For Each tag As Wochentag In Model.Tage
                        ' Maps .NET DayOfWeek (Sunday = 0) onto a Monday-first numbering: Sunday
                        ' becomes 6, Monday 0 and Saturday 5. That number is what Model.Tage is
                        ' checked against.
                        Dim wochentagsArray = New Integer(6) {6, 0, 1, 2, 3, 4, 5}
                        If Model.Tage.Contains(wochentagsArray(currentDay.DayOfWeek)) Then
                            _specialDays.AddEvent(currentDay) 'Wochentag setzen
                        End If
                    Next
                    ' The loop goes through a week day by day. After a Sunday it jumps ahead
                    ' (interval − 1) extra weeks. With interval 2, Sunday plus 1 + 7 = 8 days
                    ' lands on the Monday of the week after next.
                    If currentDay.DayOfWeek = DayOfWeek.Sunday Then 'Wenn es Sonntag ist, erhöhen wir auch die Woche
                        currentDay = currentDay.AddDays(1 + ((txtIntervall.Value - 1) * 7))
                    Else
                        currentDay = currentDay.AddDays(1)
                    End If
                Case My.Resources.Serientermine.TextMonat
                    If chkLetzterTag2.IsChecked = False Then
                        Dim Datum As Date
                        ' Builds "day.month.year" from cboTag2 and the current month and parses it
                        ' with the current culture. Impossible dates such as 31.4 fail to parse
                        ' and that month gets no mark.
                        If Date.TryParse(cboTag2.SelectedValue & "." & currentDay.Month & "." & currentDay.Year, Datum) Then
                            _specialDays.AddEvent(Datum)
                        End If
                    Else
                        ' The last day is the first of the month plus one month minus one day. For
                        ' February 2024, 1 March minus 1 gives 29 February.
                        Dim lastDayInMonth As New Date(currentDay.Year, currentDay.Month, 1)
                        lastDayInMonth = lastDayInMonth.AddMonths(1)
                        lastDayInMonth = lastDayInMonth.AddDays(-1) 'letzten Tag des Monats setzen
                        _specialDays.AddEvent(lastDayInMonth)
                    End If
                    ' Only the month and year of currentDay are used above. The marked day can
                    ' therefore fall before StartDatum in the first month, for example day 5 when
                    ' the series starts on the 20th.
                    currentDay = currentDay.AddMonths(txtIntervall.Value)
                Case My.Resources.Serientermine.TextJahr
                    Dim ADate As Date
                    ' Yearly mode joins the chosen day and month with the current year. 29.2
                    ' parses only in leap years, so other years get no mark.
                    If Date.TryParse(TagIndexRCB.SelectedValue & "." & VMonatsIndexRCB.SelectedValue & "." & currentDay.Year, ADate) Then
                        _specialDays.AddEvent(ADate)
                    End If
                    currentDay = currentDay.AddYears(txtIntervall.Value)
            End Select

        End While
        updateCalendar()
    End Sub

    Private Sub btnBearbeiten_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnBearbeiten.Click
        PopulateCalendar()
    End Sub


    Private Sub cboTag2_Loaded(sender As Object, e As RoutedEventArgs) Handles cboTag2.Loaded
        ' Offers the days 1 to 31 for the monthly mode.
        cboTag2.ItemsSource = New Integer() {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31}
    End Sub

    Private Sub VMonatsIndexRCB_Loaded(sender As Object, e As RoutedEventArgs) Handles VMonatsIndexRCB.Loaded
        VMonatsIndexRCB.ItemsSource = New Integer() {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12}
        VMonatsIndexRCB.SelectedValue = Model.TermineImMonat
    End Sub

    ''' <summary>
    ''' Refills the yearly day box with the days that exist in the chosen month, defaulting to
    ''' January when nothing is chosen.
    ''' </summary>
    Private Sub VMonatsIndexRCB_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles VMonatsIndexRCB.SelectionChanged
        'Hier muss die ComboBox mit den Tagen neu befüllt werden.
        Dim selectedMonthIndex As Int16 = 1
        If VMonatsIndexRCB.SelectedValue IsNot Nothing Then
            If VMonatsIndexRCB.SelectedValue > 0 Then
                selectedMonthIndex = VMonatsIndexRCB.SelectedValue
            End If
        Else
            selectedMonthIndex = 1
        End If
        Dim theDaysIndexList As New List(Of Integer)
        ' Uses the current year, so February lists a 29th only in a leap year.
        Dim lastDayInMonth As New Date(Date.Now.Year, selectedMonthIndex, 1)
        lastDayInMonth = lastDayInMonth.AddMonths(1)
        lastDayInMonth = lastDayInMonth.AddDays(-1) 'letzten Tag des Monats setzen
        For month As Integer = 1 To lastDayInMonth.Day
            theDaysIndexList.Add(month)
        Next

        ' Clearing ItemsSource first makes the box read the new list. TagIndexRCB_SelectionChanged
        ' ignores the change raised while the source is Nothing.
        TagIndexRCB.ItemsSource = Nothing
        TagIndexRCB.ItemsSource = theDaysIndexList
        TagIndexRCB.SelectedValue = Model.TermineAmMonatsTag
        Model.TermineImMonat = CInt(VMonatsIndexRCB.SelectedValue)
    End Sub

    Private Sub btnWeiter_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnWeiter.Click
        Weiter()
    End Sub
    ''' <summary>
    ''' Requires the start time to be before the end time. If no day is marked yet, the calendar is
    ''' filled first. The marked days, with their time part dropped, become Model.Daten. An empty
    ''' result shows a message; otherwise MenuIndex is set to 5 and the view switches to
    ''' SerienTerminUserControl with this model. Model is returned in every case.
    ''' </summary>
    Function Weiter() As Page1Model
        If VonRTP.SelectedValue < BisRTP.SelectedValue Then
            If _specialDays.EventsCollection.Count = 0 Then PopulateCalendar()
            Model.Daten = New List(Of DateTime)
            For Each ADate In _specialDays.EventsCollection
                Model.Daten.Add(ADate.Date)
            Next
            If Model.Daten.Count = 0 Then
                altatecClass.MsgBox2(My.Resources.Serientermine.MsgKalenderLeer, MessageBoxButton.OK, "Information!", System.Windows.MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
            Else
                Model.MenuIndex = 5
                Switcher.Switch(New SerienTerminUserControl, Model)
            End If
        Else
            altatecClass.MsgBox2(My.Resources.Serientermine.MsgAnfangvsEnde, MessageBoxButton.OK, "Information!", System.Windows.MessageBoxImage.Information, System.Windows.MessageBoxOptions.None)
        End If
        Return Model
    End Function
    Private Sub chkWerktags_Checked(sender As Object, e As RoutedEventArgs) Handles chkWerktags.Checked
        ' Werktags only affects the daily mode in PopulateCalendar.
        Model.Werktags = True
    End Sub

    Private Sub chkWerktags_Unchecked(sender As Object, e As RoutedEventArgs) Handles chkWerktags.Unchecked
        Model.Werktags = False
    End Sub


    ''' <summary>
    ''' Marks the selected calendar day and redraws; does nothing when no day is selected.
    ''' </summary>
    Sub btnPlus_Click()
        If Kalender.SelectedDate.HasValue Then
            _specialDays.AddEvent(Kalender.SelectedDate.Value)
            updateCalendar()
        End If
    End Sub

    ''' <summary>
    ''' Unmarks the selected calendar day, passing the same "Tag" argument as F2.
    ''' </summary>
    Sub btnMinus_Click()
        If Kalender.SelectedDate.HasValue Then
            _specialDays.RemoveEvent(Kalender.SelectedDate.Value, "Tag")
            updateCalendar()
        End If
    End Sub

    Private Sub txtIntervall_ValueChanged(sender As Object, e As RadRangeBaseValueChangedEventArgs) Handles txtIntervall.ValueChanged
        ' The interval is the step size for every mode: days, weeks, months or years.
        Model.Intervall = txtIntervall.Value
    End Sub

    Private Sub chkLetzterTag2_Checked(sender As Object, e As RoutedEventArgs) Handles chkLetzterTag2.Checked
        ' When set, the monthly mode marks the last day of each month instead of the day chosen in
        ' cboTag2.
        Model.LetzterMonatsTag = True
    End Sub

    Private Sub chkLetzterTag2_Unchecked(sender As Object, e As RoutedEventArgs) Handles chkLetzterTag2.Unchecked
        Model.LetzterMonatsTag = False
    End Sub

    Private Sub TagIndexRCB_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles TagIndexRCB.SelectionChanged
        ' The ItemsSource check skips the selection change raised while the list is being
        ' refilled.
        If TagIndexRCB.ItemsSource IsNot Nothing AndAlso TagIndexRCB.SelectedValue > 0 Then
            Model.TermineAmMonatsTag = TagIndexRCB.SelectedValue
        End If
    End Sub
    Private Sub cboTag2_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cboTag2.SelectionChanged
        ' Writes the same field as TagIndexRCB, so choosing a monthly day also changes the yearly
        ' day stored in the model.
        Model.TermineAmMonatsTag = cboTag2.SelectedValue
    End Sub

End Class
