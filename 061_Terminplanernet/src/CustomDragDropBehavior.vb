' Customizes Telerik ScheduleView resizing and dropping for Termin appointments. Vacation and
' holiday entries are never moved, and start and end are snapped to quarter hours. Changes are
' saved through TermineModel.speichereTermin, copied to the colleagues' linked appointments, and
' followed by a travel-time refresh via FahrzeitenAktualisieren. CanStartDrag and
' DragDropCompleted share appCnt and trmKopie, so the collection count and first appointment
' captured at drag start are compared once the drag ends.
Option Compare Text

Imports System.Collections.ObjectModel
Imports System.Linq
Imports System.Windows
Imports Telerik.Windows.Controls.ScheduleView
Imports Telerik.Windows.Controls

Public Class CustomDragDropBehavior
    Inherits ScheduleViewDragDropBehavior

    ''' <summary>
    ''' Size of the source collection when the drag started; DragDropCompleted subtracts the size at
    ''' the end.
    ''' </summary>
    Dim appCnt As Integer = 0
    ''' <summary>
    ''' First dragged appointment, captured at drag start and re-added if the source collection
    ''' shrank.
    ''' </summary>
    Dim trmKopie As Termin

    ''' <summary>
    ''' Mutates the given appointment in place and returns the same instance.
    ''' </summary>
    Private Function AdjustAt15Minutes(term As Termin) As Termin
        term.Start = adjustAt15(term.Start)
        term.End = adjustAt15(term.End)
        Return term
    End Function

    ''' <summary>
    ''' Rounds to the nearest quarter hour using 7/22/37/52 as boundaries. For example, 10:05
    ''' becomes 10:00, 10:55 becomes 11:00, 10:51 becomes 10:45, and 10:22 becomes 10:30. After the
    ''' first block the minute is 0, so the later blocks don't fire. Seconds and milliseconds are
    ''' not cleared.
    ''' </summary>
    Private Function adjustAt15(time As Date) As Date
        If (time.Minute >= 52 Or time.Minute < 7) Then
            If time.Minute > 50 Then
                time = time.AddHours(1).AddMinutes(-time.Minute)
            Else
                time = time.AddMinutes(-time.Minute)
            End If
        End If
        If (time.Minute >= 7 And time.Minute < 22) Then
            time = time.AddMinutes(-time.Minute).AddMinutes(15)
        End If
        If (time.Minute >= 22 And time.Minute < 37) Then
            time = time.AddMinutes(-time.Minute).AddMinutes(30)
        End If
        If (time.Minute >= 37 And time.Minute < 52) Then
            time = time.AddMinutes(-time.Minute).AddMinutes(45)
        End If
        Return time
    End Function

    Public Overrides Sub Resize(state As DragDropState)
        Dim term = DirectCast(state.Appointment, Termin)
        ' Returning before MyBase.Resize leaves vacation and holiday entries unchanged in the
        ' view.
        If (term.IstUrlaub Or term.IstFeiertag) Then Exit Sub
        ' The snapshot taken before any change is what the colleague lookup below uses.
        Dim termOrg = Termin.copyAppointment(term)
        ' Travel entries categorized "Fahrt" are resized without a confirmation prompt.
        If term.Category IsNot Nothing AndAlso ("Fahrt").Equals(term.Category.CategoryName) Then
            'Fahrt
        Else
            Dim MBResult = brinoFen.altatecClass.MsgBox2(My.Resources.MsgBoxes.MsgAenderungSpeichern, MessageBoxButton.YesNo, My.Resources.MainWindowResources.MsgAchtungTitel, MessageBoxImage.Information, MessageBoxOptions.None)
            If MBResult = MessageBoxResult.No Then Exit Sub
            'Termin
        End If
        ' First throws if the resize produced no destination slot.
        Dim zZelle = state.DestinationSlots.First
        MainWindow.statAppointment = Termin.copyAppointment(term)

        term.Start = zZelle.Start
        term.End = zZelle.End
        AdjustAt15Minutes(term)
        term.Url = "resized"


        ' Colleague appointment numbers are looked up from the pre-resize snapshot.
        Dim trmNrn = TermineModel.gibTerminnummernDerKollegen(termOrg)

        ' Colleagues are updated and the base resize runs only after the owner's appointment saved
        ' successfully.
        If TermineModel.speichereTermin(term, False) = True Then
            Dim aktTermin As Termin = Termin.copyAppointment(term)

            TermineModel.FahrzeitenAktualisieren(aktTermin)
            ' The same copy is reused for every colleague other than the owner, overwriting Nummer
            ' and User each pass before saving.
            For Each kollege In trmNrn.Keys
                If Not kollege.Equals(term.User) Then
                    aktTermin.Nummer = trmNrn(kollege)
                    aktTermin.User = kollege
                    TermineModel.speichereTermin(aktTermin, False)
                    TermineModel.FahrzeitenAktualisieren(aktTermin)
                End If
            Next
            MyBase.Resize(state)
        End If
    End Sub

    Public Overrides Sub Drop(state As DragDropState)
        ' The exact type is required, so subclasses of Termin are not handled.
        If Not state.Appointment.GetType Is GetType(Termin) Then Exit Sub
        Dim term = TryCast(state.Appointment, Termin)
        If (term.IstUrlaub Or term.IstFeiertag) Then Exit Sub
        ' Snapping happens before the snapshot, so termOrg holds the snapped original times.
        term = AdjustAt15Minutes(term)
        Dim termOrg = Termin.copyAppointment(term)
        ' Entries with the subject "Anfahrt" or "Abfahrt" are never dropped.
        If ("Anfahrt".Equals(term.Subject) Or "Abfahrt".Equals(term.Subject)) Then
            Exit Sub
        Else
            ' For the adaptation numbers RALVALOR and PELBERA the move happens without asking.
            Select Case brinoFen.altatecClass.gAnpassungsnummer
                Case "RALVALOR", "PELBERA"
                    'nix
                Case Else
                    Dim MBResult = brinoFen.altatecClass.MsgBox2(My.Resources.MsgBoxes.MsgTerminVerschieben, MessageBoxButton.YesNo, My.Resources.MainWindowResources.MsgAchtungTitel, MessageBoxImage.Information, MessageBoxOptions.None)
                    If MBResult = MessageBoxResult.No Then Exit Sub
            End Select
            'Termin
        End If
        If term Is Nothing Then Exit Sub
        If term.Category Is Nothing Then Exit Sub
        If ("Fahrt").Equals(term.Category.CategoryName) Then Exit Sub
        Dim zZelle = state.DestinationSlots.FirstOrDefault
        Dim andererBearbeiter As String = ""
        ' When the target slot belongs to a resource other than the current user, that name is
        ' remembered and a copy is saved for it instead of the normal move-and-propagate path.
        If (term.Resources.Count > 0) Then
            'wurde auf einen anderen Bearbeiter kopiert
            If zZelle.Resources.Count > 0 AndAlso Not term.User.Equals(zZelle.Resources.FirstOrDefault.ToString) Then
                andererBearbeiter = zZelle.Resources.FirstOrDefault.ToString
            End If
        End If

        MainWindow.statAppointment = Termin.copyAppointment(term)
        ' A copy of the resource list is kept so the failure branch can restore it.
        Dim orgResources = term.Resources.ToList()
        term.Start = zZelle.Start
        term.End = zZelle.End
        ' The appointment takes the destination slot's first resource, and its User becomes that
        ' resource's display name.
        If zZelle.Resources.Count > 0 Then
            term.Resources.Clear()
            term.Resources.Add(CType(zZelle.Resources.FirstOrDefault(), Telerik.Windows.Controls.Resource))
        End If
        If term.Resources.Count > 0 Then
            Dim resource2 = term.Resources.FirstOrDefault.DisplayName
            If Not resource2 Is Nothing Then
                term.User = resource2.ToString()
            End If
        End If

        term = AdjustAt15Minutes(term)

        term.Url = "resized"
        TermineModel.FahrzeitenAktualisieren(term)

        Dim trmNrn = TermineModel.gibTerminnummernDerKollegen(termOrg)


        Dim aktTermin As Termin = Termin.copyAppointment(term)
        ' This path saves only the copy under the other user and does not update colleagues.
        If Not String.IsNullOrEmpty(andererBearbeiter) Then
            aktTermin.User = andererBearbeiter
            TermineModel.speichereTermin(aktTermin, False)
            TermineModel.FahrzeitenAktualisieren(aktTermin)
            MyBase.DragDropCompleted(state)
            MyBase.Drop(state)
        ElseIf TermineModel.speichereTermin(term, False) = True Then
            For Each kollege In trmNrn.Keys
                If Not kollege.Equals(term.User) Then
                    aktTermin.Nummer = trmNrn(kollege)
                    aktTermin.User = kollege
                    TermineModel.speichereTermin(aktTermin, False)
                    TermineModel.FahrzeitenAktualisieren(aktTermin)
                End If
            Next
            MyBase.DragDropCompleted(state)
            MyBase.Drop(state)
        Else
            ' After a failed save, times, user, Url and resources are restored on the same object,
            ' and the base Drop is skipped.
            term.Start = termOrg.Start
            term.End = termOrg.End
            term.User = termOrg.User
            term.Url = termOrg.Url
            term.Resources.Clear()
            For Each res In orgResources
                term.Resources.Add(res)
            Next
            term = termOrg
        End If


    End Sub

    ''' <summary>
    ''' If the source collection shrank during the drag, the captured appointment is re-added. For
    ''' example, 10 items at start and 9 now leaves appCnt 1, so one item is added. Both fields are
    ''' then reset.
    ''' </summary>
    Public Overrides Sub DragDropCompleted(state As DragDropState)
        MyBase.DragDropCompleted(state)
        appCnt -= DirectCast(state.SourceAppointmentsSource, ObservableCollection(Of Termin)).Count
        If appCnt > 0 Then DirectCast(state.SourceAppointmentsSource, ObservableCollection(Of Termin)).Add(trmKopie)
        appCnt = 0
        trmKopie = Nothing
    End Sub


    ''' <summary>
    ''' Captures the source count and the first dragged appointment (Nothing if none) before the
    ''' base decides.
    ''' </summary>
    Public Overrides Function CanStartDrag(state As DragDropState) As Boolean
        appCnt = DirectCast(state.SourceAppointmentsSource, ObservableCollection(Of Termin)).Count
        trmKopie = DirectCast(state.DraggedAppointments.ElementAtOrDefault(0), Termin)
        Return MyBase.CanStartDrag(state)
    End Function

End Class
