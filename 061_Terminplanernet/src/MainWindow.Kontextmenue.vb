' Handles the main window's colleague selection, the appointment dialogs and the right-click menu
' of the Telerik schedule view, and saves view settings when the window closes. The colleague
' selection is stored as one database row per checked user and mirrored in the isSelected flags of
' userCBItems and in gruppenMitglieder. Editing, the Return key and the context menu all open
' TerminAnlegenFenster and then call update to refresh the view. The flags isReturnSuppressed,
' isDialogShowing and hasSelectionChanged are shared by these handlers so that two dialogs don't
' stack. Option Compare Text makes =, <> and Like comparisons in this file ignore case, but
' String.Equals, StartsWith and List.Contains still match case exactly.
Option Compare Text

Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.ScheduleView
Imports System.Windows
Imports System.Windows.Controls
Imports Telerik.Windows
Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Input
Imports System.Text
Imports System.Collections.ObjectModel
Imports brinoFen

Partial Public Class MainWindow : Inherits Window : Implements INotifyPropertyChanged


    ''' <summary>
    ''' Reads the stored members of the group "Selektion &lt;Username&gt;" and sets every entry of
    ''' userCBItems to selected exactly when its Name is in that list. For example, rows {"A"} and
    ''' items A and B give A selected and B cleared. On any exception it logs and returns an empty
    ''' list, and flags set before the failure stay as they are.
    ''' </summary>
    Private Function checkSelectedUsers() As List(Of String)
        Try
            Dim result As New List(Of String)
            Dim tmpSQL As String = "SELECT User FROM s_usergruppen " &
                "WHERE Gruppe = 'Selektion " & altatecClass.getSQLConvert(altatecClass.Username) & "' AND " &
                "User Is Not Null;"
            Dim tmpZ As String = ""
            Dim tmpTB As DataTable = altatecClass.getDataTable(tmpSQL, tmpZ, "")
            ' A missing table leaves result empty, so the loop below clears every entry.
            If tmpTB IsNot Nothing Then
                For Each row As DataRow In tmpTB.Rows
                    ' The SQL filter on User Is Not Null keeps DBNull out of this implicit
                    ' conversion to String.
                    result.Add(row(0))
                Next
            End If

            For Each i In userCBItems
                If result.Contains(i.Name) Then
                    i.isSelected = True
                Else
                    i.isSelected = False
                End If
            Next

            Return result
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "checkSelectedUsers", "")
            Return (New List(Of String))
        End Try
    End Function

    ''' <summary>
    ''' Closes the colleague popup, saves the checked colleagues if they changed, rebuilds
    ''' gruppenMitglieder and then resets the user combo box so that the view reloads.
    ''' </summary>
    Private Sub mitarbeiterPopupPerformClick()
        mitarbeiterP.IsOpen = False
        popupClosing = True

        If hasSelectionChanged Then
            ' The stored selection is rewritten only when it changed. All old rows of the group
            ' are deleted, then one row is inserted per checked colleague. The group is written
            ' under anwenderName but read under altatecClass.Username; Einstellungsfelder_Laden sets
            ' the two equal.
            altatecClass.SQLExecute("DELETE FROM s_usergruppen WHERE gruppe LIKE 'selektion " & altatecClass.getSQLConvert(anwenderName) & "'", "", False)
            For Each i In userCBItems
                If i.isSelected Then
                    ' Each inserted row gets its own new number from the counter before the INSERT
                    ' runs.
                    Dim zahl As Long = altatecClass.getZählerID("s_usergruppen", "")
                    altatecClass.getDataTable("INSERT INTO s_usergruppen (nummer, gruppe, user) VALUES (" & zahl & ", 'Selektion " & altatecClass.getSQLConvert(anwenderName) & "', '" & altatecClass.getSQLConvert(i.Name) & "')", s, "")
                End If
            Next
            ' Cleared so that closing the popup again without changes doesn't rewrite the rows.
            hasSelectionChanged = False
        End If

        ' gruppenMitglieder is rebuilt from the current flags, in userCBItems order, whether or
        ' not the database was written.
        Dim tmp As New List(Of String)
        For Each i In userCBItems
            If i.isSelected Then
                tmp.Add(i.Name)
            End If
        Next
        gruppenMitglieder = tmp

        model.EventsCollection.Clear()
        InitSpecialDays(0)

        ' The first item whose Name starts with "Selektion" (case-sensitive) and the user's own
        ' item are both looked up in the combo box source.
        Dim selItem = CType(cboAnwenderUgruppen.ItemsSource, ObservableCollection(Of UserSelectionItem)).Where(Function(u) u.Name.StartsWith("Selektion")).FirstOrDefault()
        Dim userItem = CType(cboAnwenderUgruppen.ItemsSource, ObservableCollection(Of UserSelectionItem)).Where(Function(u) u.Name.Equals(altatecClass.Username)).FirstOrDefault()
        ' Selecting the user's own item first makes the next assignment a real change, so
        ' SelectionChanged fires even if the selection item was already selected. If selItem is
        ' Nothing, the combo box ends up with no selection.
        cboAnwenderUgruppen.SelectedItem = userItem
        cboAnwenderUgruppen.SelectedItem = selItem

    End Sub

    ''' <summary>
    ''' Switches the schedule view into edit mode and marks the buffered appointment as changed
    ''' locally rather than loaded from the server.
    ''' </summary>
    Private Sub TerminDialog_Changed(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs)
        scheduleView.BeginEdit()

        With buffAppointment
            .FromServer = False
            .HasChanged = True
        End With

    End Sub

    ''' <summary>
    ''' Opens TerminAnlegenFenster for an appointment the view starts editing. It runs only when a
    ''' right-click edit set mBearbeitenRechtsKlick_JN, and only while the connection is up. It
    ''' skips Anfahrt and Abfahrt entries, holidays and the event that follows a resize.
    ''' </summary>
    Private Sub scheduleView_AppointmentEditing(sender As Object, e As AppointmentEditingEventArgs) Handles scheduleView.AppointmentEditing
        ' The flag is used up here, so a later editing event without a new right-click exits at
        ' once.
        If mBearbeitenRechtsKlick_JN = True Then mBearbeitenRechtsKlick_JN = False Else Exit Sub
        If Not IstVerbindungOK Then Exit Sub
        Dim apEditedAppointment As Termin = CType(e.Appointment, Termin)

        ' Anfahrt and Abfahrt are skipped only when a Category is set, and holidays only when it
        ' isn't. The literal's Equals ignores Option Compare Text and returns False for a Nothing
        ' Subject.
        If Not apEditedAppointment.Category Is Nothing Then
            If "Anfahrt".Equals(apEditedAppointment.Subject) Or "Abfahrt".Equals(apEditedAppointment.Subject) Then
                Exit Sub
            End If
        Else
            If apEditedAppointment.IstFeiertag Then
                Exit Sub
            End If
        End If

        ' An appointment marked "resized" only has its marker switched to "edited", and no dialog
        ' opens for that event.
        If "resized".Equals(apEditedAppointment.Url) Then
            apEditedAppointment.Url = "edited"
            Exit Sub
        End If

        ' Blocks scheduleView_KeyDown from opening a second dialog with Return. Because the Catch
        ' below swallows errors, the reset after the dialog always runs.
        isReturnSuppressed = True

        ' Guards against re-entry while a dialog from this handler is open.
        If Not CBool(isDialogShowing) Then
            isDialogShowing = True

            apEditedAppointment.Subject = apEditedAppointment.Subject
            Dim Dlg As TerminAnlegenFenster
            ' Nummer 0 means the appointment has no number yet, so the dialog opens in "NEU" mode;
            ' otherwise it opens in "EDIT" mode.
            If apEditedAppointment.Nummer = 0 Then
                Dlg = New TerminAnlegenFenster(Me, apEditedAppointment, userCBItems, _gruppe, "NEU")
            Else
                Dlg = New TerminAnlegenFenster(Me, apEditedAppointment, userCBItems, _gruppe, "EDIT")
            End If

            Try
                Dlg.ShowDialog()
                hasSelectionChanged = False
            Catch ex As Exception
                altatecClass.WriteErrLog(ex, "MainWindow/AppointmentEditing", "")
            End Try

            isReturnSuppressed = False

            If Not apEditedAppointment Is Nothing Then
                isDialogShowing = False
                ' A pending statAppointment is passed with the edited appointment to
                ' Termin.setAppointmentMembers and then cleared, so it is used only once.
                If Not statAppointment Is Nothing Then
                    Termin.setAppointmentMembers(apEditedAppointment, statAppointment)
                    statAppointment = Nothing
                End If
                ' This check also runs in EDIT mode, so an edit dialog that reports no success
                ' also takes the appointment out of terminDB.Appointments.
                If Not Dlg.IsCreateSuccess Then
                    'Anlegen nicht erfolgreich, dieses neue, wertlose Objekt aus der Collection entfernen
                    Me.terminDB.Appointments.Remove(apEditedAppointment)
                End If

                Me.update(True)
            End If
        End If
    End Sub


    ''' <summary>
    ''' A click on the label jumps the view to today's date and reloads.
    ''' </summary>
    Private Sub Label_MouseLeftButtonUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        scheduleView.CurrentDate = Date.Now.Date
        Me.update(True)
    End Sub

    ''' <summary>
    ''' Cancels the schedule view's built-in dialog and keeps only its view model, which
    ''' DialogClosing clears again.
    ''' </summary>
    Private Sub scheduleView_ShowDialog(sender As Object, e As ShowDialogEventArgs) Handles scheduleView.ShowDialog
        e.Cancel = True
        Me.dialogModel = e.DialogViewModel
    End Sub

    Private Sub scheduleView_DialogClosing(sender As Object, e As Telerik.Windows.Controls.CancelRoutedEventArgs) Handles scheduleView.DialogClosing
        Me.dialogModel = Nothing
    End Sub

    ''' <summary>
    ''' Registers a follow-up for the current user through WiedervorlageSetzen and then calls
    ''' quitUnconnected.
    ''' </summary>
    Private Sub WiedervorlageButton_Click()
        altatecClass.WiedervorlageSetzen(-1, "", "", "", "", "", "", "0", CLng("999999999"), altatecClass.Username, "", "", "", "", "")
        quitUnconnected()
    End Sub

    ''' <summary>
    ''' The schedule height is adjusted on every resize. Only above 1155 pixels of width are the
    ''' three ribbon groups forced to their Large variants, and narrower sizes leave the variants as
    ''' they are.
    ''' </summary>
    Private Sub window1_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles window1.SizeChanged
        scheduleHoeheAnpassen()

        If Me.ActualWidth > 1155 Then
            Me.HauptRibbonTab.UpdateLayout()
            Me.TelerikMenu.UpdateLayout()

            BeendenRibbonGroup.Variants.ToList().ForEach(Sub(v) v.Variant = RibbonGroupVariant.Large)
            FunktionenRibbonGroup.Variants.ToList().ForEach(Sub(v) v.Variant = RibbonGroupVariant.Large)
            AuswahlRibbonGroup.Variants.ToList().ForEach(Sub(v) v.Variant = RibbonGroupVariant.Large)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while a dialog suppresses Return or the connection is down. Return with a
    ''' selected slot opens a new-appointment dialog for that slot's time span. The Shift and Ctrl
    ''' keys set their flags, which this handler never clears.
    ''' </summary>
    Private Sub scheduleView_KeyDown(sender As Object, e As KeyEventArgs) Handles scheduleView.KeyDown
        If isReturnSuppressed OrElse Not IstVerbindungOK Then Exit Sub

        If e.Key = System.Windows.Input.Key.Return Then
            ' Exiting here leaves e.Handled False, so the schedule view still handles that Return.
            If scheduleView.SelectedSlot Is Nothing Then Exit Sub

            Dim newAppointment As Termin = New Termin
            newAppointment.Start = scheduleView.SelectedSlot.Start
            newAppointment.[End] = scheduleView.SelectedSlot.[End]
            newAppointment.Subject = ""

            isReturnSuppressed = True
            Dim Dlg As TerminAnlegenFenster = New TerminAnlegenFenster(Me, newAppointment, userCBItems, _gruppe, "NEU")
            Dlg.ShowDialog()
            hasSelectionChanged = False
            update(False)
            isReturnSuppressed = False
        ElseIf e.Key = Key.LeftShift Or e.Key = Key.RightShift Then
            isShiftPressed = True
        ElseIf e.Key = Key.LeftCtrl Or e.Key = Key.RightCtrl Then
            isCtrlPressed = True
        End If

        ' Every other key that gets this far is marked handled, so the schedule view's own key
        ' handling never sees it.
        e.Handled = True
    End Sub

#Region "Kontextmenü"

    ''' <summary>
    ''' Builds the right-click menu in code on each click. A click on the header strip, or on an
    ''' empty selected slot, offers only "new appointment". A click on a selected appointment offers
    ''' the appointment actions.
    ''' </summary>
    Private Sub scheduleView_MouseRightButtonUp(sender As Object, e As MouseButtonEventArgs) Handles scheduleView.MouseRightButtonUp
        If Not IstVerbindungOK Then Exit Sub

        Dim currentPosition As Point = e.GetPosition(scheduleView)
        ' The top 56 pixels of the schedule view count as the header area.
        Dim menuOnHeader As Boolean = currentPosition.Y <= 56

        Dim menu As New ContextMenu

        ' A header click wins even when an appointment is selected. For example, at Y = 40 with an
        ' appointment selected, only the new-appointment item appears.
        If (Not scheduleView.SelectedSlot Is Nothing And scheduleView.SelectedAppointment Is Nothing) Or menuOnHeader Then
            Dim itmNeu As New MenuItem With {.Header = My.Resources.MainWindowResources.itmNeuerTermin}
            AddHandler itmNeu.Click, Sub()
                                         ' The slot is checked again at click time, because the
                                         ' selection may have changed since the menu opened.
                                         If scheduleView.SelectedSlot Is Nothing Then Exit Sub
                                         Dim newAppointment As Termin = New Termin
                                         newAppointment.Start = (scheduleView.SelectedSlot).Start
                                         newAppointment.[End] = (scheduleView.SelectedSlot).[End]
                                         newAppointment.Subject = ""

                                         Dim Dlg As TerminAnlegenFenster = New TerminAnlegenFenster(Me, newAppointment, userCBItems, _gruppe, "NEU")
                                         Dlg.ShowDialog()
                                         hasSelectionChanged = False
                                         Me.update(False)
                                     End Sub
            itmNeu.Icon = New Image With {.Source = New brinoFen.ImageConverter().Convert(Nothing, Nothing, "hinzufügen.ico", Nothing)}
            menu.Items.Add(itmNeu)

            ' The menu is opened directly through IsOpen and is not attached as the view's
            ' ContextMenu.
            menu.IsOpen = True
            Exit Sub

        End If

        ' Delete, edit, move, copy and open-address are always added. Series delete needs
        ' SerienNummer > 0, the Ticketnummer item needs a value > 0, and the service plan item
        ' needs a Serviceplan text other than "" or "0".
        Dim itmTerminLöschen As MenuItem
        itmTerminLöschen = New MenuItem With {.Header = My.Resources.MainWindowResources.itmTerminloeschen}
        itmTerminLöschen.Icon = New Image With {.Source = New brinoFen.ImageConverter().Convert(Nothing, Nothing, "abort.ico", Nothing)}
        AddHandler itmTerminLöschen.Click, AddressOf TerminContextMenu_Click
        menu.Items.Add(itmTerminLöschen)

        If Not scheduleView.SelectedAppointment Is Nothing Then
            Dim tmpAppointment = CType(scheduleView.SelectedAppointment, Termin)
            If tmpAppointment.SerienNummer > 0 Then
                Dim itmSerieLöschen As MenuItem
                itmSerieLöschen = New MenuItem With {.Header = My.Resources.MainWindowResources.itmSerieloeschen}
                itmSerieLöschen.Icon = New Image With {.Source = New brinoFen.ImageConverter().Convert(Nothing, Nothing, "abort.ico", Nothing)}
                AddHandler itmSerieLöschen.Click, AddressOf SerienTerminLoeschenMenuClick
                menu.Items.Add(itmSerieLöschen)
            End If
        End If

        Dim itmTerminBearbeiten As MenuItem
        itmTerminBearbeiten = New MenuItem With {.Header = My.Resources.MainWindowResources.itmTerminBearbeiten}
        itmTerminBearbeiten.Icon = New Image With {.Source = New brinoFen.ImageConverter().Convert(Nothing, Nothing, "pencil.ico", Nothing)}
        AddHandler itmTerminBearbeiten.Click, AddressOf TerminBearbeitenMenuItem_Click
        menu.Items.Add(itmTerminBearbeiten)

        Dim itmTerminVerschieben As MenuItem
        itmTerminVerschieben = New MenuItem With {.Header = My.Resources.MainWindowResources.itmTerminVerschieben}
        AddHandler itmTerminVerschieben.Click, AddressOf TerminVerschiebenMenuItem_Click
        menu.Items.Add(itmTerminVerschieben)

        Dim itmTerminKopieren As MenuItem
        itmTerminKopieren = New MenuItem With {.Header = My.Resources.MainWindowResources.itmTerminKopieren}
        itmTerminKopieren.Icon = New Image With {.Source = New brinoFen.ImageConverter().Convert(Nothing, Nothing, "copy.ico", Nothing)}
        AddHandler itmTerminKopieren.Click, AddressOf TerminKopierenMenuItem_Click
        menu.Items.Add(itmTerminKopieren)
        menu.Items.Add(New Separator)

        Dim itmKundeOeffnen As MenuItem
        itmKundeOeffnen = New MenuItem With {.Header = My.Resources.MainWindowResources.itmKundeOeffnen}
        itmKundeOeffnen.Icon = New Image With {.Source = New brinoFen.ImageConverter().Convert(Nothing, Nothing, "altatec_net_transparent.ico", Nothing)}
        AddHandler itmKundeOeffnen.Click, AddressOf AdresseOeffnenMenuItem_Click
        menu.Items.Add(itmKundeOeffnen)

        ' SelectedAppointment is narrowed to Termin implicitly, and is Nothing when no appointment
        ' is selected.
        Dim cTermin As Termin = scheduleView.SelectedAppointment
        If Not (cTermin Is Nothing) AndAlso cTermin.Ticketnummer > 0 Then
            Dim itmTicketnummer As MenuItem
            itmTicketnummer = New MenuItem With {.Header = My.Resources.MainWindowResources.itmTic}
            itmTicketnummer.Icon = New Image With {.Source = New brinoFen.ImageConverter().Convert(Nothing, Nothing, "ticket.ico", Nothing)}
            AddHandler itmTicketnummer.Click, AddressOf TicketnummerOeffnenContextMenu_Click
            menu.Items.Add(itmTicketnummer)
        End If

        If Not scheduleView.SelectedAppointment Is Nothing Then
            Dim servicePlanNr As String = CType(scheduleView.SelectedAppointment, Termin).Serviceplan.ToString
            If servicePlanNr <> "" And servicePlanNr <> "0" Then
                Dim itmServiceplanOeffnen As MenuItem
                itmServiceplanOeffnen = New MenuItem With {.Header = My.Resources.MainWindowResources.itmServiceplanOeffnen}
                itmServiceplanOeffnen.Icon = New Image With {.Source = New brinoFen.ImageConverter().Convert(Nothing, Nothing, "öffnen.ico", Nothing)}
                AddHandler itmServiceplanOeffnen.Click, AddressOf ServiceoeffnenMenu_Click
                menu.Items.Add(itmServiceplanOeffnen)
            End If
        End If

        Dim c As Termin = scheduleView.SelectedAppointment

        If Not c Is Nothing Then
            ' The menu opens unless the appointment is private, belongs to another user and isn't
            ' Anfahrt or Abfahrt. A private "Meeting" of another user shows no menu, but that
            ' user's private "Anfahrt" does. Without a selected appointment, no menu appears.
            If Not (c.Privat And (Not altatecClass.Username.Equals(c.User)) And Not "Anfahrt".Equals(c.Subject) And Not "Abfahrt".Equals(c.Subject)) Then
                menu.IsOpen = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Stores the service plan number in the registry under ServicefallNummer and then starts
    ''' WordModul.exe with "Serviceverwaltung". Nothing happens for "" or "0".
    ''' </summary>
    Private Sub ServiceoeffnenMenu_Click()
        Try
            Dim s As String = CType(scheduleView.SelectedAppointment, Termin).Serviceplan.ToString

            If s <> "" And s <> "0" Then
                altatecClass.WriteReg("ServicefallNummer", s)
                altatecClass.Shell3("WordModul.exe", "Serviceverwaltung", "", "", False, ProcessWindowStyle.Normal, True)
            End If

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/ServiceoeffnenMenu_Click 2", "")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected single appointment after a Yes/No prompt that shows its subject and
    ''' start date. Every exception, including a missing selection, is logged and not rethrown.
    ''' </summary>
    Private Sub TerminContextMenu_Click()

        Try
            Dim Appointment = CType(scheduleView.SelectedAppointment, Termin)

            ' Called before the prompt, so it runs even when the user answers No.
            TermineModel.gibTerminnummernDerKollegen(Appointment)

            Dim m = String.Format(My.Resources.MainWindowResources.MsgTermineLoeschen, Appointment.Subject, Format(Appointment.Start, "dd.MM.yyyy"))
            If (altatecClass.MsgBox2(m, MessageBoxButton.YesNo, My.Resources.MainWindowResources.MsgAchtungTitel, MessageBoxImage.Information, MessageBoxOptions.None) = MessageBoxResult.No) Then Exit Sub

            InitSpecialDays(0)

            ' An appointment without a number gets one from getNummer, so loescheTermin has a
            ' number to work with.
            If Appointment.Nummer = 0 Then
                Appointment.Nummer = TermineModel.getNummer(Appointment)
            End If
            TermineModel.loescheTermin(Appointment)

            Me.update(True)

        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/TerminContextMenu_Click", "")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the whole series of the selected appointment after a prompt. Unlike the single
    ''' delete, it has no Try, so exceptions propagate to the caller.
    ''' </summary>
    Private Sub SerienTerminLoeschenMenuClick()
        Dim Appointment = CType(scheduleView.SelectedAppointment, Termin)
        If altatecClass.MsgBox2(My.Resources.MainWindowResources.MsgSerieLoeschen, MessageBoxButton.YesNo, My.Resources.MainWindowResources.MsgAchtungTitel, MessageBoxImage.Information, MessageBoxOptions.None) = MessageBoxResult.No Then Exit Sub
        ' The clicked appointment leaves the collection before the database delete. Its series
        ' siblings are removed below only when SerienNummer > 0, which the menu already requires.
        Me.terminDB.Appointments.Remove(Appointment)

        If Appointment.Nummer = 0 Then
            Appointment.Nummer = TermineModel.getNummer(Appointment)
        End If

        If Appointment.SerienNummer > 0 Then
            TermineModel.loescheTerminSerie(Appointment)

            'Einzeltermine aus Model löschen
            Dim thisTermin As Termin() = terminDB.Appointments.Where(Function(t) t.SerienNummer = Appointment.SerienNummer).ToArray
            ' ToArray above took a snapshot, so removing items inside this loop doesn't change the
            ' sequence being enumerated.
            For Each appt As Termin In thisTermin
                terminDB.Appointments.Remove(appt)
            Next

            Me.update(True)
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Shows the four parts of the executing assembly's version.
    ''' </summary>
    Private Sub ShowVersion()
        Dim v As Version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
        altatecClass.MsgBox2(String.Format(My.Resources.MainWindowResources.MsgVersion, v.Major, v.Minor, v.Build, v.Revision), MessageBoxButton.OK, "Hinweis", MessageBoxImage.Information, MessageBoxOptions.None)
    End Sub


    ''' <summary>
    ''' Saves the view configuration only if the window is active, always saves the collapse state,
    ''' and then shuts the application down.
    ''' </summary>
    Private Sub Window_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs)
        If Not Me.windowHasClosed Then
            Me.windowHasClosed = True
        End If
        If Me.IsActive Then writeTPConfigIntoREG()
        writeCollapseStateToRegistry()
        My.Application.Shutdown()
    End Sub

    ''' <summary>
    ''' TPConfig holds fields separated by Chr(7). Nothing is written unless there are at least four
    ''' fields. The first three fields are kept and the fourth becomes "*" when the cell height was
    ''' reset, or otherwise the active view's MinTimeRulerExtent, and any further fields are
    ''' dropped. For example, a␇b␇2␇40␇x with an extent of 60 becomes a␇b␇2␇60.
    ''' </summary>
    Private Sub writeTPConfigIntoREG()
        Try
            Dim config As String = altatecClass.getREG("TPConfig", "")
            Dim header As String() = config.Split(Chr(7))
            Dim newconfig As String = ""
            Dim n As Integer = 0
            Dim MinTimeRulerExtent As Double
            Dim t As Integer = 0

            If (header.Count > 3) Then
                ' A non-numeric third field throws here, and the exception is logged with nothing
                ' written.
                n = CInt(header(2))
                t = scheduleView.ActiveViewDefinitionIndex
                MinTimeRulerExtent = scheduleView.ViewDefinitions(t).MinTimeRulerExtent

                If IsCellHeightReset Then
                    newconfig &= header(0) & Chr(7) & header(1) & Chr(7) & header(2) & Chr(7) & "*"
                    altatecClass.WriteReg("TPConfig", newconfig)
                Else
                    newconfig &= header(0) & Chr(7) & header(1) & Chr(7) & header(2) & Chr(7) & MinTimeRulerExtent
                    If (IsNumeric(MinTimeRulerExtent)) Then
                        altatecClass.WriteReg("TPConfig", newconfig)
                    Else
                        newconfig = header(0) & Chr(7) & header(1) & Chr(7) & header(2)
                        altatecClass.WriteReg("TPConfig", newconfig)
                    End If
                End If
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/writeTPConfigIntoREG", "")
        End Try
    End Sub

#Region "Einstellungen"

    ''' <summary>
    ''' Fills the settings fields from the registry and decrypts the two stored passwords with
    ''' Entschlüsseln before showing them.
    ''' </summary>
    Private Sub Einstellungsfelder_Laden()
        Text_Server.Text = altatecClass.getREG("ODBCSERVER", "")
        Text_Datenbank.Text = altatecClass.getREG("ODBCDBName", "")
        Text_User.Text = altatecClass.getREG("ODBCUser", "")
        Text_PWD.Password = altatecClass.Entschlüsseln(altatecClass.getREG("ODBCKennwort", ""), 1)
        Text_Port.Text = altatecClass.getREG("ODBCPORT", "")
        Text_VPN.Text = altatecClass.getREG("VPNConnect", "")
        Text_AnwenderPWD.Password = altatecClass.Entschlüsseln(altatecClass.getREG("USERPWD_momentan", ""), 1)
        altatecClass.Username = anwenderName
    End Sub

    Private Sub Beenden_Click()
        Application.Current.Shutdown()
    End Sub

    ''' <summary>
    ''' Loads all images only when CheckDBVerbindung returns Nothing or an empty string.
    ''' </summary>
    Private Sub AlleBilderLaden()
        If String.IsNullOrEmpty(altatecClass.CheckDBVerbindung()) Then
            altatecClass.BilderLaden(False, Nothing, True, Nothing)
        End If
    End Sub
#End Region

End Class
