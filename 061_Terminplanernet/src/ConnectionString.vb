' Looks up a contact's postal address on a worker thread and then opens a map dialog on the UI
' thread. It also chooses RadCalendar day templates from appointment categories, and provides an
' attached property that installs that selector. Kundenakte fills its address properties and
' passes itself to GoogleMapsForm. EventDayTemplateSelector reads the appointments from the
' calendar's SpecialDaysModel DataContext. RadCalendarBehavior creates the selector when
' SpecialDays gets a value.
Imports System.Windows
Imports System.Windows.Controls
Imports brinoFen

Public Class Kundenakte
    Public Property Strasse As String
    Public Property Hausnummer As String
    Public Property PLZ As Int32
    Public Property Ort As String
    Public Property Land As String

    ''' <summary>
    ''' Runs the database lookup on a new thread, then marshals to the window's dispatcher, because
    ''' WPF windows must be created on a UI thread. The final constructor argument is the thread's
    ''' maximum stack size.
    ''' </summary>
    Public Sub ladeKundenakte(_termin As Termin, window As Window)
        Dim WorkingThread As New System.Threading.Thread(Sub()
                                                      'Parse the selected Termin into a string
                                                      Dim altatecString As String = ""
                                                      Dim rawString As String = ""
                                                      Dim forename As String
                                                      ' Drops the first five characters after a title, so
                                                      ' "Herr Max Müller" becomes "Max Müller". Or
                                                      ' evaluates both StartsWith calls.
                                                      If _termin.Ansprechpartner.StartsWith("Herr") Or _termin.Ansprechpartner.StartsWith("Frau") Then
                                                          rawString = _termin.Ansprechpartner.Substring(5, _termin.Ansprechpartner.Length - 5)
                                                      Else
                                                          rawString = _termin.Ansprechpartner
                                                      End If


                                                      ' The last space-separated token is the surname and
                                                      ' the trimmed rest is the forename: "Max Müller"
                                                      ' gives "Müller" and "Max".
                                                      Dim temp() = rawString.Split(" ")
                                                      Dim surname As String = temp(temp.Length - 1)
                                                      forename = rawString.Substring(0, rawString.Length - surname.Length).Trim
                                                      ' The column order street, city, postcode, country
                                                      ' matches the indexes 0 to 3 read below. Emisnummer
                                                      ' is compared with the appointment's AltatecNummer.
                                                      Dim adressenTable As DataTable = altatecClass.getDataTable("SELECT adressen.strasse, adressen.ort, adressen.plz, adressen.land FROM ansprechpartner JOIN adressen ON ansprechpartner.ALTATECNummer = adressen.ALTATECNummer WHERE ansprechpartner.Emisnummer = " & _termin.AltatecNummer, altatecString, "")
                                                      If adressenTable IsNot Nothing Then
                                                          ' An exception, for example from no rows or a
                                                          ' non-numeric postcode, stops the assignments where
                                                          ' it happens. Earlier properties keep their new
                                                          ' values, and the dialog still opens.
                                                          Try
                                                              Dim straße As String = adressenTable.Rows(0)(0)
                                                              Dim parts As New List(Of String)
                                                              parts.AddRange(straße.Split(" "))
                                                              ' The last token is taken as the house number. For
                                                              ' "Hauptstraße 12", Hausnummer is "12" and Strasse
                                                              ' is "Hauptstraße " with a trailing space, because
                                                              ' only the number's length is cut.
                                                              Hausnummer = parts.Item(parts.Count - 1)
                                                              Strasse = straße.Substring(0, straße.Length - Hausnummer.Length)
                                                              Ort = adressenTable.Rows(0)(1)
                                                              PLZ = adressenTable.Rows(0)(2)
                                                              Land = adressenTable.Rows(0)(3)
                                                          Catch ex As Exception

                                                          End Try
                                                      End If

                                                      ' Runs whether or not the lookup succeeded. The form
                                                      ' gets this instance and reads its address
                                                      ' properties.
                                                      window.Dispatcher.BeginInvoke(Sub()
                                                                                        Dim gmwindow As New GoogleMapsForm(Me)
                                                                                        gmwindow.Owner = Application.Current.MainWindow
                                                                                        gmwindow.ShowDialog()
                                                                                    End Sub)
                                                  End Sub, 4)
        WorkingThread.Start()
    End Sub
End Class

Public Class Kollegentermin
    Public Property Name As String
    Public Property Nummer As String
End Class

Public Class EventDayTemplateSelector
    Inherits DataTemplateSelector

    Public Property DefaultTemplate As DataTemplate
    Public Property TodayTemplate As DataTemplate
    Public Property EventTemplate As DataTemplate
    Public Property RedEventTemplate As DataTemplate
    Public Property VacationEventTemplate As DataTemplate
    Public Property HolidayEventTemplate As DataTemplate
    Public Property FerienEventTemplate As DataTemplate
    Public Property SelectedTemplate As DataTemplate
    Public Property SelectedTodayTemplate As DataTemplate
    ''' <summary>
    ''' The item must be a CalendarButtonContent, and the calendar's DataContext must be a
    ''' SpecialDaysModel, or the accesses below throw.
    ''' </summary>
    Public Overrides Function SelectTemplate(item As Object, container As System.Windows.DependencyObject) As System.Windows.DataTemplate
        Dim content As Telerik.Windows.Controls.Calendar.CalendarButtonContent = TryCast(item, Telerik.Windows.Controls.Calendar.CalendarButtonContent)

        Dim count As Boolean = False
        Dim termine As New List(Of PAppointment)
        termine.AddRange(TryCast(Telerik.Windows.Controls.ParentOfTypeExtensions.ParentOfType(Of Telerik.Windows.Controls.RadCalendar)(container).DataContext, SpecialDaysModel).EventsCollection.Select(Function(termin) termin))
        ' If no appointment falls on today, a synthetic "normal" one is added. Today then gets
        ' TodayTemplate, while a real appointment today gives SelectedTodayTemplate.
        count = termine.Where(Function(pa) pa.Date = Date.Now.Date).Count > 0
        If count = False Then
            termine.Add(New PAppointment("normal", Date.Now.Day, Date.Now.Month, Date.Now.Year, Kategorie.Normal))
        End If
        ' Every branch returns, so the first appointment on the day decides. Feiertag is checked
        ' before today, so a holiday today gets VacationEventTemplate.
        For Each temp In termine.Where(Function(d) d.Date = content.Date)
            If temp.MyCategory = Kategorie.Feiertag Then
                Return VacationEventTemplate
            ElseIf temp.Date = Date.Now.Date Then
                If count = False Then
                    Return TodayTemplate
                Else
                    Return SelectedTodayTemplate
                End If
            ElseIf temp.MyCategory = Kategorie.Ferien Then
                Return FerienEventTemplate
            ElseIf temp.MyCategory = Kategorie.Privat Then
                Return RedEventTemplate
            ElseIf temp.MyCategory = Kategorie.Krankheit Then
                Return HolidayEventTemplate
            Else
                Return EventTemplate
            End If
        Next
        ' Days with no appointment fall through to here.
        Return DefaultTemplate
    End Function
End Class

''' <summary>
''' These five classes are empty DataTemplate subclasses with no members of their own.
''' </summary>
Public Class RedEventTemplate
    Inherits DataTemplate
End Class

Public Class HolidayEventTemplate
    Inherits DataTemplate
End Class

Public Class FerienEventTemplate
    Inherits DataTemplate
End Class

Public Class VacationEventTemplate
    Inherits DataTemplate
End Class

Public Class TodayTemplate
    Inherits DataTemplate
End Class

Public Class RadCalendarBehavior
    Inherits DependencyObject


    ''' <summary>
    ''' Its callback runs on each change, and a non-null value triggers selector creation.
    ''' </summary>
    Public Shared ReadOnly SpecialDaysProperty As DependencyProperty = DependencyProperty.RegisterAttached(
   "SpecialDays", GetType(List(Of DateTime)), GetType(RadCalendarBehavior), New UIPropertyMetadata(Nothing, AddressOf OnSpecialDaysChanged))
    ''' <summary>
    ''' Has no change callback and is read only when SpecialDays changes. It must be set before
    ''' SpecialDays, or EventTemplate ends up Nothing.
    ''' </summary>
    Public Shared ReadOnly SpecialDayTemplateProperty As DependencyProperty = DependencyProperty.RegisterAttached(
        "SpecialDayTemplate", GetType(DataTemplate), GetType(RadCalendarBehavior), New UIPropertyMetadata(Nothing))

    Private Shared Sub OnSpecialDaysChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        ' Must be attached to a RadCalendar; otherwise calendar is Nothing and the check below
        ' throws. Only EventTemplate is set, so the selector's other template properties stay
        ' Nothing.
        Dim calendar As Telerik.Windows.Controls.RadCalendar = TryCast(d, Telerik.Windows.Controls.RadCalendar)
        If e.NewValue IsNot Nothing AndAlso calendar.DayTemplateSelector Is Nothing Then
            ' The list itself is never read. A non-null value installs a selector only when the
            ' calendar has none, using the special day template.
            calendar.DayTemplateSelector = New EventDayTemplateSelector() With {
                .EventTemplate = GetSpecialDayTemplate(d)}
        End If
    End Sub


    ''' <summary>
    ''' These static Get/Set pairs are the accessors XAML uses for the attached properties.
    ''' </summary>
    Public Shared Function GetSpecialDays(obj As DependencyObject) As List(Of DateTime)
        Return CType(obj.GetValue(SpecialDaysProperty), List(Of DateTime))
    End Function
    Public Shared Sub SetSpecialDays(obj As DependencyObject, value As List(Of DateTime))
        obj.SetValue(SpecialDaysProperty, value)
    End Sub

    Public Shared Function GetSpecialDayTemplate(obj As DependencyObject) As DataTemplate
        Return CType(obj.GetValue(SpecialDayTemplateProperty), DataTemplate)
    End Function
    Public Shared Sub SetSpecialDayTemplate(obj As DependencyObject, value As DataTemplate)
        obj.SetValue(SpecialDayTemplateProperty, value)
    End Sub

End Class
