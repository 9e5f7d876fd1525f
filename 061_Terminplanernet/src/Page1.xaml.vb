' Page1 is a WPF user control for the weekly settings of a recurring appointment: UtilizeState
' hands it a Page1Model, the pickers and weekday check boxes are filled from that model, and their
' selection handlers write user changes back into it. Times live in the model as "hour:minute"
' strings, and convToTSpan turns them back into TimeSpan values when the time pickers load. OK or
' F4 rebuilds the weekday list and passes the same model on to SerienTerminUserControl through
' Switcher, but only after Page11.checkTimes succeeds. Page1Model raises PropertyChanged for its
' times, dates, monthly count and Termin.
Imports Telerik.Windows.Controls
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports brinoFen

Public Class Page1
    Implements ISwitchable
    ''' <summary>
    ''' Nothing until UtilizeState runs; the Loaded and selection handlers all dereference it, so
    ''' the state must be supplied before the pickers load.
    ''' </summary>
    Private Property model As Page1Model
    Private _farben As brinoFen.AltatecFarben

    ''' <summary>
    ''' Created on first read and then reused, so the getter never returns Nothing.
    ''' </summary>
    Public ReadOnly Property Farben As brinoFen.AltatecFarben
        Get
            If _farben Is Nothing Then _farben = New AltatecFarben
            Return _farben
        End Get
    End Property

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call. 
        First.Focus()
        ' The control itself, not the model, is the data context, so bindings resolve against
        ' members of this class such as Farben.
        DataContext = Me
    End Sub

    ''' <summary>
    ''' The cast throws if the state is not a Page1Model. A Nothing weekday list is replaced before
    ''' tageAnzeigen reads it, and the monthly and yearly fields are zeroed every time the page is
    ''' shown.
    ''' </summary>
    Public Sub UtilizeState(ByVal state As Object) Implements ISwitchable.UtilizeState
        model = DirectCast(state, Page1Model)
        If model.Tage Is Nothing Then model.Tage = New List(Of Wochentag)
        tageAnzeigen()
        ' setzen der Werte, Page 2
        model.AlleXTage = 0
        model.TermineImMonat = 0
        model.TermineAmMonatsTag = 0
        model.LetzterMonatsTag = False
    End Sub

    Private Sub ganztagRB_Click(sender As Object, e As RoutedEventArgs) Handles ganztagRB.Click
        ' Setting the pickers raises their SelectionChanged handlers, which copy the new times
        ' into the model.
        VonRTP.SelectedTime = MainWindow.startZeit
        BisRTP.SelectedTime = MainWindow.endZeit
    End Sub

    ''' <summary>
    ''' Order matters: times are checked first, then the weekday list is rebuilt from the boxes;
    ''' with no weekday ticked a message is shown and the page does not switch.
    ''' </summary>
    Private Sub okButton_Click()
        If (Page11.checkTimes(Me.model)) Then
            getChangedModel()
            If model.Tage.Count = 0 Then
                Global.brinoFen.altatecClass.MsgBox2(My.Resources.Serientermine.MsgWochentag, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgHinweisTitel, MessageBoxImage.Asterisk, MessageBoxOptions.None)
                Exit Sub
            End If
            Switcher.Switch(New SerienTerminUserControl, model)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds Tage from scratch by matching each checked box's label against the localized
    ''' resource texts; days are added in panel order, and a checked box whose label matches no text
    ''' adds nothing.
    ''' </summary>
    Public Function getChangedModel() As Page1Model
        model.Tage.Clear()
        'hier gab es folgenden Fehler wenn geöffnet, geschlossen, und wieder geöffnet wurde.
        '"Index was outside the bounds of the array"  im Form "... WochentagsCBPanel.Children(0)" also der Kontainer war leer
        For Each box In WochentagsCBPanel.Children.OfType(Of CheckBox)()
            If box.IsChecked Then
                ' Select Case True runs only the first case whose comparison is true.
                Select Case True
                    Case box.Content.ToString().Equals(My.Resources.Serientermine.chkMo)
                        model.Tage.Add(Wochentag.Montag)
                    Case box.Content.ToString().Equals(My.Resources.Serientermine.chkDi)
                        model.Tage.Add(Wochentag.Dienstag)
                    Case My.Resources.Serientermine.chkMi.Equals(box.Content.ToString())
                        model.Tage.Add(Wochentag.Mittwoch)
                    Case box.Content.ToString().Equals(My.Resources.Serientermine.chkDo)
                        model.Tage.Add(Wochentag.Donnerstag)
                    Case box.Content.ToString().Equals(My.Resources.Serientermine.chkFr)
                        model.Tage.Add(Wochentag.Freitag)
                    Case box.Content.ToString().Equals(My.Resources.Serientermine.chkSa)
                        model.Tage.Add(Wochentag.Samstag)
                    Case box.Content.ToString().Equals(My.Resources.Serientermine.chkSo)
                        model.Tage.Add(Wochentag.Sonntag)
                End Select
            End If
        Next
        Return (model)
    End Function

    ''' <summary>
    ''' Ticks a box when its content equals the name of a Wochentag value in the model, e.g. Montag.
    ''' </summary>
    Private Sub tageAnzeigen()
        Dim wtg As List(Of String)
        wtg = New List(Of String)
        For Each wt In model.Tage
            wtg.Add(wt.ToString)
        Next
        For Each box In WochentagsCBPanel.Children.OfType(Of CheckBox)()
            If wtg.Contains(box.Content) Then
                ' Queued at Background priority, so the tick is applied later, after dispatcher
                ' work of higher priority has run.
                Dispatcher.BeginInvoke(Sub() box.IsChecked = True, Windows.Threading.DispatcherPriority.Background)
            End If
        Next
    End Sub

    Private Sub VonRTP_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles VonRTP.SelectionChanged
        ' A cleared selection is undone by putting back the removed value, so the picker never
        ' stays empty.
        If e.AddedItems.Count = 0 Then
            CType(sender, RadTimePicker).SelectedValue = e.RemovedItems(0)
        Else
            ' Stored without zero padding, e.g. 9:05 becomes "9:5"; convToTSpan still reads it
            ' because it only splits on the colon.
            model.Startzeit = CStr(VonRTP.SelectedValue.Value.Hour) + ":" + CStr(VonRTP.SelectedValue.Value.Minute)
            BisRTP.StartTime = VonRTP.SelectedTime.Value
            ' Keeps the end after the start: start 17:00 with end 16:30 moves the end to 18:00,
            ' which in turn updates Endzeit through BisRTP_SelectionChanged.
            If VonRTP.SelectedTime >= BisRTP.SelectedTime Then
                BisRTP.SelectedValue = VonRTP.SelectedValue.Value.AddHours(1)
            End If
        End If
    End Sub

    Private Sub BisRTP_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles BisRTP.SelectionChanged
        If e.AddedItems.Count = 0 Then
            CType(sender, RadTimePicker).SelectedValue = e.RemovedItems(0)
        Else
            ' The added item is used late-bound for its Hour and Minute, giving the same unpadded
            ' format as Startzeit.
            model.Endzeit = e.AddedItems(0).Hour & ":" & e.AddedItems(0).Minute
        End If
    End Sub

    Private Sub VonRTP_Loaded(sender As Object, e As RoutedEventArgs) Handles VonRTP.Loaded
        VonRTP.SelectedTime = convToTSpan(model.Startzeit)
    End Sub

    Private Sub BisRTP_Loaded(sender As Object, e As RoutedEventArgs) Handles BisRTP.Loaded
        BisRTP.SelectedTime = convToTSpan(model.Endzeit)
    End Sub

    ''' <summary>
    ''' Same restore-on-clear rule as the time pickers; otherwise the chosen date is copied into the
    ''' model.
    ''' </summary>
    Private Sub startRDTP_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles startRDTP.SelectionChanged
        If e.AddedItems.Count = 0 Then
            CType(sender, RadDateTimePicker).SelectedValue = e.RemovedItems(0)
        Else
            model.StartDatum = startRDTP.SelectedDate.Value
        End If
    End Sub

    Private Sub endeRDTP_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles endeRDTP.SelectionChanged
        If e.AddedItems.Count = 0 Then
            CType(sender, RadDateTimePicker).SelectedValue = e.RemovedItems(0)
        Else
            model.EndDatum = endeRDTP.SelectedDate.Value
        End If
    End Sub

    Private Sub startRDTP_Loaded(sender As Object, e As RoutedEventArgs) Handles startRDTP.Loaded
        startRDTP.SelectedDate = model.StartDatum
    End Sub

    Private Sub endeRDTP_Loaded(sender As Object, e As RoutedEventArgs) Handles endeRDTP.Loaded
        endeRDTP.SelectedDate = model.EndDatum
    End Sub

    ''' <summary>
    ''' Splits on the colon and converts both parts to Integer, e.g. "08:30" gives 8 hours 30
    ''' minutes; a string without a colon throws on the second index.
    ''' </summary>
    Public Shared Function convToTSpan(ByVal zt As String) As TimeSpan
        Dim span As TimeSpan
        Dim h As Integer
        Dim m As Integer
        h = zt.Split(":")(0)
        m = zt.Split(":")(1)
        span = New TimeSpan(h, m, 0)
        Return (span)
    End Function

    ''' <summary>
    ''' F3 closes the hosting window, and F4 acts like the OK button.
    ''' </summary>
    Private Sub UserControl_KeyUp(sender As Object, e As KeyEventArgs)
        Select Case e.Key
            Case Key.F3
                Window.GetWindow(Me).Close()
            Case Key.F4
                okButton_Click()
        End Select
    End Sub

End Class

''' <summary>
''' Holds the recurrence settings shared between the pages; the constants are the values used for
''' Modus, which defaults to WEEKLY.
''' </summary>
Public Class Page1Model
    Implements INotifyPropertyChanged
    'Terminintervall
    Public Const DAILY As Short = 0
    Public Const WEEKLY As Short = 1
    Public Const MONTHLY As Short = 2
    Public Const YEARLY As Short = 3

    Public Property Modus As Short = WEEKLY
    Public Property Intervall As Short = 1
    Public Property Werktags As Boolean = False
    Public Property MenuIndex As Integer = 0


    ''' <summary>
    ''' Defaults use the same "hour:minute" form that convToTSpan reads; the dates default to today
    ''' with the time part removed.
    ''' </summary>
    Private _startZeit As String = "00:00"
    Private _endZeit As String = "00:00"
    Private _startDatum As Date = Date.Now.Date
    Private _endDatum As Date = Date.Now.Date

    Public Property Startzeit As String
        Get
            Return Me._startZeit
        End Get
        Set(value As String)
            Me._startZeit = value
            OnPropertyChanged("Startzeit")
        End Set
    End Property

    Public Property Endzeit As String
        Get
            Return Me._endZeit
        End Get
        Set(value As String)
            Me._endZeit = value
            OnPropertyChanged("Endzeit")
        End Set
    End Property
    Public Property StartDatum As Date
        Get
            Return Me._startDatum
        End Get
        Set(value As Date)
            Me._startDatum = value
            OnPropertyChanged("StartDatum")
        End Set
    End Property
    Public Property EndDatum As Date
        Get
            Return Me._endDatum
        End Get
        Set(value As Date)
            Me._endDatum = value
            OnPropertyChanged("EndDatum")
        End Set
    End Property
    ''' <summary>
    ''' Has no initializer and stays Nothing until assigned.
    ''' </summary>
    Public Property Daten As List(Of Date)

    'Tage der Woche
    Public Property Tage As List(Of Wochentag) = New List(Of Wochentag)
    ' pro Monat
    Public Property TermineAmMonatsTag As Integer
        Get
            Return _termineMntsTg
        End Get
        Set(value As Integer)
            _termineMntsTg = value
            OnPropertyChanged("TermineAmMonatsTag")
        End Set
    End Property
    ''' <summary>
    ''' Defaults to 1, but UtilizeState sets it to 0 when the page is shown.
    ''' </summary>
    Private _termineMntsTg As Integer = 1
    Public Property LetzterMonatsTag As Boolean = False
    ''' <summary>
    ''' Defaults to the current month number, 1 to 12.
    ''' </summary>
    Public Property TermineImMonat As Integer = Date.Now.Month
    ' pro Jahr
    Public Property AlleXTage As Integer

    Private _termin As Termin
    Public Property Termin As Termin
        Get
            ' Created on first read, so callers never get Nothing back, even after Nothing was
            ' assigned.
            If _termin Is Nothing Then _termin = New Termin
            Return _termin
        End Get
        Set(value As Termin)
            _termin = value
            OnPropertyChanged("Termin")
        End Set
    End Property

    Public Event PropertyChanged(obj As Object, args As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' The passed name has to match the property name exactly for bound controls to refresh.
    ''' </summary>
    Private Sub OnPropertyChanged(ByVal name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
    End Sub

End Class
