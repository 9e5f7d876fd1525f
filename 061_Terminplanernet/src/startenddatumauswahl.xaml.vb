' Window for choosing a date range and exporting the appointments in it to an ICS file. Both
' pickers get defaults on load: the first day of the current month through the first day of the
' next month. Any change to either picker runs CorrectDates, which keeps the end date from falling
' before the start date. The OK button and F4 fetch the appointments for the range through
' TermineModel.GibTermine and write them with ICSParser. btnAbbruch and F3 close the window
' without exporting.
Imports System.Windows
Imports brinoFen.altatecClass
Imports Telerik.Windows.Controls

Public Class StartEndDatumAuswahl

    ''' <summary>
    ''' If either date is empty, the handler returns without exporting and the window stays open.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As RoutedEventArgs) Handles btnOk.Click

        'ICS Datei erzeugen
        If Not dateVon.SelectedDate.HasValue OrElse Not dateBis.SelectedDate.HasValue Then Return

        Dim icsB = New ICSParser(Username, gWAVPfad)

        Dim data = TermineModel.GibTermine(dateVon.SelectedDate.Value, dateBis.SelectedDate.Value)

        icsB.SaveToICSFile(data, Nothing)

        Me.Close()

    End Sub

    Private Sub dateVon_Loaded(sender As Object, e As RoutedEventArgs) Handles dateVon.Loaded
        dateVon.SelectedDate = New Date(Date.Now.Year, Date.Now.Month, 1)

    End Sub

    Private Sub dateBis_Loaded(sender As Object, e As RoutedEventArgs) Handles dateBis.Loaded
        ' AddMonths handles the year change, so in December this gives January 1 of the following
        ' year.
        Dim naechsterMonat = Date.Now.AddMonths(1)
        dateBis.SelectedDate = New Date(naechsterMonat.Year, naechsterMonat.Month, 1)

    End Sub

    Private Sub dateVon_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles dateVon.SelectionChanged

        CorrectDates()

    End Sub

    Private Sub dateBis_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles dateBis.SelectionChanged

        CorrectDates()

    End Sub

    Private Sub CorrectDates()


        ' If the end date is earlier than the start date, it is set to the start date, so a range
        ' of one day is allowed. Setting dateBis can fire SelectionChanged again, but the second
        ' pass finds the dates in order and changes nothing.
        If dateVon.SelectedDate.HasValue And dateBis.SelectedDate.HasValue Then
            If dateBis.SelectedDate < dateVon.SelectedDate Then dateBis.SelectedDate = dateVon.SelectedDate
        End If

    End Sub

    Private Sub StartEndDatumAuswahl_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown


        Select Case e.Key
            Case System.Windows.Input.Key.F3
                ' F3 acts like btnAbbruch and closes the window without exporting.
                Me.Close()
            Case System.Windows.Input.Key.F4
                ' F4 repeats the OK button's export, including the early return when a date is
                ' empty.
                If Not dateVon.SelectedDate.HasValue OrElse Not dateBis.SelectedDate.HasValue Then Return
                Dim icsB = New ICSParser(Username, gWAVPfad)

                Dim data = TermineModel.GibTermine(dateVon.SelectedDate.Value, dateBis.SelectedDate.Value)

                icsB.SaveToICSFile(data, Nothing)
                Me.Close()
        End Select


    End Sub

    Private Sub btnAbbruch_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbruch.Click
        Me.Close()
    End Sub
End Class
