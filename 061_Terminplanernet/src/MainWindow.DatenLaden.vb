' Loads the calendar data for the selected users and keeps the user and group selection in step
' with it. ladeDaten builds an SQL IN list from gruppenMitglieder and queries appointments on the
' calling thread. It then hands the rows to the Dispatcher, which refills model.EventsCollection
' with one PAppointment per day, adds vacation and holiday entries, and redraws.
' updateUserUndGruppenCB rewrites gruppenMitglieder from the combo box entry and queues a reload.
' The checkbox handlers swap between the descriptive and short item lists. With Option Compare
' Text, "=" and Select Case string comparisons ignore case, but Equals, Contains and StartsWith
' calls do not.
Option Compare Text

Imports System.Threading
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Threading
Imports Telerik.Windows.Controls
Imports brinoFen

Partial Public Class MainWindow
    Inherits Window

#Region "laden und speichern"

#Region "laden"
    'Termine, Urlaub und Ferien laden
    Private Sub ladeDaten(start As Boolean)
        ' At start the calling thread blocks for 500 ms before querying; otherwise there is no
        ' delay.
        Thread.Sleep(If(start, 500, 0))
        Try
            Dim command As String
            Dim alleAnwender As String = "("
            ' With no members selected, the current Username becomes the only member, so later
            ' loads reuse it. The IN list is then just that one quoted name.
            If gruppenMitglieder.Count = 0 Then
                gruppenMitglieder.Add(altatecClass.Username)
                alleAnwender = "('" & altatecClass.getSQLConvert(altatecClass.Username) & "')"
            Else
                ' Every member except the last gets a trailing comma, and the last one closes the
                ' bracket. For members A, B and C this gives ('A','B','C').
                For i As Integer = 0 To gruppenMitglieder.Count - 2
                    alleAnwender &= "'" & altatecClass.getSQLConvert(gruppenMitglieder(i)) & "',"
                Next
                alleAnwender &= "'" & altatecClass.getSQLConvert(gruppenMitglieder(gruppenMitglieder.Count - 1)) & "')"
            End If
            command = "SELECT DISTINCT Datum, Datumbis, Nummer, Kategorie, Bis FROM terminplaner "
            command &= "WHERE anwender IN" & alleAnwender & " AND "
            ' Only for the two listed customization values is the query limited to rows with
            ' TicketAbgeschlossenJN=0.
            Select Case altatecClass.gAnpassungsnummer
                Case "RALVALOR", "PELBERA" 'Anpassung
                    'nur offene Termine
                    command &= "TicketAbgeschlossenJN=0 And "
            End Select

            ' The window is widened by 7 days on each side. An appointment that starts up to a
            ' week before firstDay can then still fill its days inside the visible range.
            command &= "datum BETWEEN '" & Format(firstDay.AddDays(-7), "yyyy-MM-dd") & "' AND '" & Format(lastDay.AddDays(7), "yyyy-MM-dd") & "'"

            ' This query runs on the calling thread. Everything after it runs later on the UI
            ' thread, including the vacation query.
            Dim dt As DataTable = altatecClass.getDataTable(command, s, "")
            Dispatcher.BeginInvoke(Sub()
                                       Try
                                           If Not dt Is Nothing Then
                                               'Leeren, droht ansonsten ein voll zu schreiben dank Nobel-Extension
                                               model.EventsCollection.Clear()
                                               'Füllen
                                               For Each row As DataRow In dt.Rows
                                                   ' Rows lacking either the start or the end date are
                                                   ' skipped entirely.
                                                   If Not IsDBNull(row(0)) And Not IsDBNull(row(1)) Then
                                                       '2017-11-03,  2017-11-13
                                                       Dim dat As DateTime
                                                       Dim temp As String
                                                       Dim datBis As DateTime
                                                       'Wenn der Anwender sehr alt ist, kann das Format alt sein. Daher Format schneller umwandeln
                                                       'Die Tage anpassen.
                                                       temp = CType(row(0), String)
                                                       ' Anything after the first space, such as a time
                                                       ' part, is cut off so that only the date is parsed.
                                                       If temp.Contains(" ") Then
                                                           temp = temp.Split(" "c)(0)
                                                       End If
                                                       DateTime.TryParse(temp, dat)
                                                       temp = CType(row(1), String)
                                                       ' An end date in day.month.year form is split on
                                                       ' dots and built as New DateTime(year, month, day).
                                                       ' An impossible combination, such as day 31 in month
                                                       ' 2, throws, and the row is skipped.
                                                       Dim arr() As String = temp.Split("."c)
                                                       If arr.Length = 3 Then
                                                           Try
                                                               datBis = New DateTime(CType(arr(2), Integer),
                                                                                     CType(arr(1), Integer),
                                                                                     CType(arr(0), Integer))
                                                           Catch exp As Exception
                                                               Continue For
                                                           End Try
                                                       Else
                                                           ' Any other end-date format goes to
                                                           ' culture-dependent parsing instead.
                                                           DateTime.TryParse(temp, datBis)
                                                       End If
                                                       'Tage anpassen. Also von bis 00:00 -> dann abziehen.
                                                       If Not IsDBNull(row(4)) AndAlso "00:00".Equals(row(4)) Then
                                                           If dat.CompareTo(datBis) <> 0 Then datBis = datBis.AddDays(-1)
                                                       End If

                                                       Dim datTemp As New DateTime(dat.Ticks)
                                                       ' One appointment is added per calendar day,
                                                       ' inclusive. If the end lies before the start, the
                                                       ' row adds nothing.
                                                       While datTemp <= datBis
                                                           Dim ktgr As Kategorie = Kategorie.Normal
                                                           ' A category value of "51" marks the days as
                                                           ' private; every other value, including null, gives
                                                           ' Normal.
                                                           If Not IsDBNull(row(3)) AndAlso "51".Equals(row(3).ToString) Then
                                                               ktgr = Kategorie.Privat
                                                           End If
                                                           Dim apo As New PAppointment("normal", datTemp.Day, datTemp.Month, datTemp.Year, ktgr)
                                                           ' Every generated day carries the row's Nummer, so
                                                           ' all days of one appointment share the same number.
                                                           apo.Nummer = CType(row(2), Long)
                                                           model.EventsCollection.Add(apo)
                                                           datTemp = datTemp.AddDays(1)
                                                       End While
                                                   End If
                                               Next

                                           End If
                                           'else: Urlaub muss trotzden geladen werden.

                                           'Nun noch Urlaub
                                           command = "SELECT Datum FROM zeiterfassung "
                                           ' Vacation uses the exact firstDay to lastDay range,
                                           ' without the 7-day margin. Each returned row is a
                                           ' single day.
                                           command &= "WHERE Urlaubsnummer IS NOT NULL AND "
                                           command &= "Anwender IN" & alleAnwender & " AND "
                                           command &= "Datum BETWEEN '" & Format(firstDay, "yyyy-MM-dd") & "' AND '" & Format(lastDay, "yyyy-MM-dd") & "'"

                                           dt = Nothing
                                           dt = altatecClass.getDataTable(command, s, "")
                                           If dt IsNot Nothing Then
                                               For Each row As DataRow In dt.Rows
                                                   If Not IsDBNull(row(0)) Then
                                                       Dim dat As DateTime
                                                       DateTime.TryParse(CType(row(0), String), dat)
                                                       Dim apo As New PAppointment("normal", dat.Day, dat.Month, dat.Year, Kategorie.Urlaub)
                                                       model.EventsCollection.Add(apo)
                                                   End If
                                               Next
                                           End If

                                           'Ferien
                                           If altatecClass.getREG("TPFerienJN", "0") = "1" Then
                                               ' The holiday events are appended only when getREG
                                               ' yields "1" for TPFerienJN; it defaults to "0".
                                               model.EventsCollection.AddRange(model.FerienEventCollection)
                                           End If

                                           'Alle Daten da -> zeigen
                                           Me.specialDaysWerdenGeladen = False

                                           ' The flag is cleared before the redraw, once
                                           ' appointments, vacation and holidays are all in the
                                           ' collection.
                                           updateCalendar()
                                       Catch ex As Exception
                                       End Try
                                   End Sub)
        Catch ex As Exception
        End Try
    End Sub
#End Region

#End Region

#Region "Ansicht"

    ''' <summary>
    ''' Scrollt die linke Leiste auf NOW und aktuellem Resource
    ''' </summary>
    ''' <param name="valNow"></param>
    Private Sub scrollTo(valNow As TimeSpan)
        scheduleView.ScrollTimeRuler(valNow, True)
    End Sub

    ''' <summary>
    ''' Teilt CB-Item und User-Item.
    ''' CBItem:
    ''' Normalo || Prefix- || Headerzeilen
    ''' </summary>
    ''' <param name="CBItems"></param>
    Private Sub updateUserUndGruppenCB(CBItems As String)
        Dim neuerEintrag As String = CBItems
        ' selectedUsername is overwritten only if it was already set. Templates are reloaded only
        ' for a single-user entry, never for the all-users shortcut or a group.
        If selectedUsername IsNot Nothing Then
            selectedUsername = neuerEintrag
            If Not (neuerEintrag.Equals(ALL_USERS_SHORTCUT) Or neuerEintrag.StartsWith("Gruppe:")) Then
                Me.Dispatcher.BeginInvoke(Sub()

                                              initVorlagen()

                                          End Sub, DispatcherPriority.Background)
            End If
        End If
        Dim selectedName As String = neuerEintrag


        'Gruppen
        If selectedName.StartsWith("Gruppe: ") Or selectedName.StartsWith("Selektion") Then
            'Namen
            Dim gruppenName As String
            If selectedName.StartsWith("Gruppe") Then
                ' Substring(8) removes the 8 characters of "Gruppe: ". "Selektion" entries keep
                ' their full text as the group name.
                gruppenName = selectedName.Substring(8)
            Else
                gruppenName = selectedName
            End If

            'Userliste der Gruppe füllen
            Dim dt As DataTable = altatecClass.getDataTable("SELECT username from s_user join s_usergruppen on s_user.Username = s_usergruppen.User where anwenderinaktiv = 0 and gruppe = '" _
                                                         & gruppenName.Replace("'", "''") & "' group by username", s, "")
            ' The list is emptied before the result is checked. If nothing is found, the method
            ' returns with an empty list and queues no reload, and the next ladeDaten falls back
            ' to the current Username.
            gruppenMitglieder.Clear()
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                'keine Berechtigung
                Return
            Else
                For i As Integer = 0 To dt.Rows.Count - 1
                    ' Members in BlockierteMitglieder are left out of the group.
                    If Not BlockierteMitglieder.Contains(CType(dt.Rows(i)(0), String)) Then gruppenMitglieder.Add(CType(dt.Rows(i)(0), String))
                Next
            End If
        ElseIf ALL_USERS_SHORTCUT.Equals(selectedName) Then
            gruppenMitglieder.Clear()
            For Each mitglied As String In AlleGruppenMitglieder
                ' The all-users shortcut copies every non-empty name from AlleGruppenMitglieder.
                If Not String.IsNullOrEmpty(mitglied) Then gruppenMitglieder.Add(mitglied)
            Next
        Else
            gruppenMitglieder.Clear()
            ' Any other entry is treated as a single user name.
            gruppenMitglieder.Add(neuerEintrag)
        End If
        If Not terminDB Is Nothing Then
            ' Without terminDB nothing is reloaded. This work is queued at Normal priority, which
            ' runs ahead of the Background-priority initVorlagen queued above.
            Me.Dispatcher.BeginInvoke(Sub()

                                          initGruppen()
                                          update(True)
                                          CommitSettingChanges()
                                      End Sub, DispatcherPriority.Normal)
        End If
    End Sub

    Private Sub chbShowAll_Checked(sender As Object, e As RoutedEventArgs) Handles chbShowAll.Checked

        Me.Dispatcher.BeginInvoke(Sub()

                                      userCBItems = userCBItemsDescriptive
                                      cboAnwenderUgruppen.ItemsSource = userCBItems

                                      ' The list view hides group entries (names containing ":")
                                      ' and "Selektion" entries, so only single users appear.
                                      UsersListView.ItemsSource = userCBItems.Where(Function(UserSelectionItem As brinoFen.UserSelectionItem) Not UserSelectionItem.Name.Contains(":") And Not UserSelectionItem.Name.StartsWith("Selektion"))
                                      ' The previous selection is found again by name under text
                                      ' comparison. If it is not in the new list, the selection
                                      ' becomes Nothing.
                                      cboAnwenderUgruppen.SelectedItem = userCBItems.Where(Function(itm As brinoFen.UserSelectionItem) itm.Name = selectedUsername).FirstOrDefault
                                  End Sub, DispatcherPriority.Normal)

    End Sub

    Private Sub chbShowAll_Unchecked(sender As Object, e As RoutedEventArgs) Handles chbShowAll.Unchecked

        Me.Dispatcher.BeginInvoke(Sub()

                                      userCBItems = UserCBItemsShort
                                      cboAnwenderUgruppen.ItemsSource = userCBItems


                                      UsersListView.ItemsSource = userCBItems.Where(Function(UserSelectionItem As brinoFen.UserSelectionItem) Not UserSelectionItem.Name.Contains(":") And Not UserSelectionItem.Name.StartsWith("Selektion"))

                                      ' Only when switching to the short list are the selected
                                      ' users checked again, before the combo box selection is
                                      ' restored.
                                      checkSelectedUsers()
                                      cboAnwenderUgruppen.SelectedItem = userCBItems.Where(Function(itm As brinoFen.UserSelectionItem) itm.Name = selectedUsername).FirstOrDefault


                                  End Sub, DispatcherPriority.Normal)
    End Sub

#End Region

End Class

''' <summary>
''' A Telerik Resource that additionally carries a user name, a picture, a title, a phone number and
''' a brush. All are plain auto-properties with no logic.
''' </summary>
Public Class EmployeeResource
    Inherits Resource

    Public Property User As String
    Public Property Picture As BitmapImage
    Public Property Title As String
    Public Property Phone As String

    Public Property Brush As Brush

End Class
