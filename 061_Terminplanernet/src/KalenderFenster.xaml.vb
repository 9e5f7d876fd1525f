' Lets the user mark single calendar days and pick a start and end time for a series of
' appointments, then hands the result to the next screen through a shared Page1Model. Marked days
' are kept as PAppointment entries in a SpecialDaysModel that serves as the calendar's data
' context. Adding or removing a day re-assigns the day template selector so the calendar redraws.
' The time pickers store their choice in the model as "HH:mm" text and read it back when they
' load. Two value converters in this file turn "HH:mm" text into a TimeSpan and match enum values
' against a binding parameter.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Input
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.ScheduleView
Imports Telerik.Windows.Data
Imports brinoFen.altatecClass

Public Class KalenderFenster
    Inherits UserControl
    Implements ISwitchable
    Public Property model As New Page1Model
    Private _specialDaysModel As New SpecialDaysModel()
    ''' <summary>
    ''' Each passed date is marked as a "Tag" appointment with normal category before the template
    ''' selector is attached, so the first render already shows them.
    ''' </summary>
    Public Sub New(dates As List(Of Date))

        ' This call is required by the designer.
        InitializeComponent()

        Kalender.DataContext = _specialDaysModel

        For Each d In dates
            _specialDaysModel.AddEvent(New PAppointment("Tag", d.Day, d.Month, d.Year, Kategorie.Normal))
        Next
        Me.Kalender.DayTemplateSelector = DirectCast(Me.FindResource("EventDayTemplateSelector"), DataTemplateSelector)
        Me.Kalender.DisplayDate = Date.Now

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub btnAbbrechen_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbrechen.Click
        DirectCast(Me.Parent, Window).Close()
    End Sub


    Private Sub btnSpeichern_Click(sender As Object, e As RoutedEventArgs) Handles btnSpeichern.Click
        ' Saving requires the start time to be strictly earlier than the end time; otherwise only
        ' a message box is shown and the model is left unchanged.
        If VonRTP.SelectedValue < BisRTP.SelectedValue Then
            model.Daten = New List(Of Date)
            model.MenuIndex = 4
            ' Dates are rebuilt from the stored day, month and year, so each entry reaches the
            ' model without a time part.
            For Each val As PAppointment In _specialDaysModel.EventsCollection
                model.Daten.Add(New Date(val.Year, val.Month, val.Day))
            Next
            Switcher.Switch(New SerienTerminUserControl(), model)
        Else
            MsgBox2(My.Resources.Serientermine.MsgAnfangvsEnde, MessageBoxButton.OK, _
            "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If
    End Sub

    ''' <summary>
    ''' F1 marks and F2 unmarks the calendar's currently selected day; nothing happens when no day
    ''' is selected.
    ''' </summary>
    Private Sub Window_KeyUp(sender As Object, e As KeyEventArgs)
        Select Case e.Key
            Case Key.F1
                AddDay()
            Case Key.F2
                RemoveDay()
        End Select
    End Sub

    ''' <summary>
    ''' Setting the selector to Nothing and then back makes the calendar re-evaluate every day
    ''' template, because assigning the same instance again would not count as a change.
    ''' </summary>
    Private Sub updateCalendar()
        Kalender.DayTemplateSelector = Nothing
        Kalender.DayTemplateSelector = DirectCast(Me.FindResource("EventDayTemplateSelector"), DataTemplateSelector)
    End Sub

    Private Sub AddDay()
        If Kalender.SelectedDate.HasValue Then
            Dim d = Kalender.SelectedDate.Value
            _specialDaysModel.AddEvent(New PAppointment("Tag", d.Day, d.Month, d.Year, Kategorie.Normal))
            updateCalendar()
        End If

    End Sub

    Private Sub RemoveDay()
        If Kalender.SelectedDate.HasValue Then
            Dim d = Kalender.SelectedDate.Value
            ' Removal is matched by date together with the "Tag" title used when the day was
            ' added.
            _specialDaysModel.RemoveEvent(d, "Tag")
            updateCalendar()
        End If
    End Sub


    Private Sub VonRTP_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles VonRTP.SelectionChanged
        ' Only the first newly selected item is used, stored as 24-hour text such as 14:30.
        model.Startzeit = Format(e.AddedItems(0), "HH:mm")
    End Sub

    Private Sub BisRTP_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles BisRTP.SelectionChanged
        model.Endzeit = Format(e.AddedItems(0), "HH:mm")
    End Sub

    ''' <summary>
    ''' Takes over the model passed in by the switcher and clears the numeric and last-day
    ''' recurrence settings before this screen uses it.
    ''' </summary>
    Public Sub UtilizeState(state As Object) Implements ISwitchable.UtilizeState
        model = DirectCast(state, Page1Model)
        model.AlleXTage = 0
        model.TermineImMonat = 0
        model.TermineAmMonatsTag = 0
        model.LetzterMonatsTag = False
    End Sub

    Private Sub VonRTP_Loaded(sender As Object, e As RoutedEventArgs) Handles VonRTP.Loaded
        Dim sD As Date
        ' If the stored text cannot be parsed, TryParse leaves sD at Date's default value, and the
        ' picker receives that value.
        Date.TryParse(model.Startzeit, sD)
        VonRTP.SelectedValue = sD
    End Sub

    Private Sub BisRTP_Loaded(sender As Object, e As RoutedEventArgs) Handles BisRTP.Loaded
        Dim sD As Date
        Date.TryParse(model.Endzeit, sD)
        BisRTP.SelectedValue = sD
    End Sub

    Private Sub backB_Click(sender As Object, e As RoutedEventArgs) Handles backB.Click
        Switcher.Switch(New MainMenu, model)
    End Sub

    Private Sub btnErstellen_Click(sender As Object, e As RoutedEventArgs) Handles btnErstellen.Click
        AddDay()
    End Sub

    Private Sub btnEntfernen_Click(sender As Object, e As RoutedEventArgs) Handles btnEntfernen.Click
        RemoveDay()
    End Sub
End Class
Public Class ZeitConverter
    Implements IValueConverter

    ''' <summary>
    ''' Splits "HH:mm" text at the colon, so "08:15" becomes a TimeSpan of 8 hours, 15 minutes and 0
    ''' seconds; late binding converts both parts to integers.
    ''' </summary>
    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Dim val = value.split(":")
        Return New TimeSpan(val(0), val(1), 0)
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException()
    End Function
End Class

Public Class EnumMatchToBooleanConverter
    Implements IValueConverter

    ''' <summary>
    ''' Compares the value's text with the parameter ignoring case, so a control bound with a given
    ''' enum name reports True only when the current value prints as that name.
    ''' </summary>
    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        If value Is Nothing OrElse parameter Is Nothing Then
            Return False
        End If

        Dim checkValue As String = value.ToString()
        Dim targetValue As String = parameter.ToString()
        Return checkValue.Equals(targetValue, StringComparison.InvariantCultureIgnoreCase)

    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack

        If value Is Nothing OrElse parameter Is Nothing Then
            Return Nothing
        End If

        ' The enum named by the parameter is returned only for True; False gives Nothing.
        Dim useValue As Boolean = CType(value, Boolean)
        Dim targetValue As String = parameter.ToString()
        If useValue Then
            Return [Enum].Parse(targetType, targetValue)
        End If
        Return Nothing

    End Function
End Class
