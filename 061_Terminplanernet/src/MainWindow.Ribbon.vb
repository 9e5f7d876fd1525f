' Handles the main window's ribbon and toolbar actions: picture download, the function-key
' shortcuts, Ctrl+wheel view switching, the mini calendar's navigation, the collapsible ribbon and
' top panel, and switching between the planner and the appointment table. Handlers that need the
' database first call quitUnconnected and stop when it returns True. Calendar navigation updates
' the shared firstDay/lastDay range through initFirstAndLastDay and then calls InitSpecialDays, so
' that order has to stay. Panel and ribbon toggles first change SCHEDULE_MAXHEIGHT or the ribbon
' state, then recompute heights in scheduleHoeheAnpassen. The collapse state is saved in the
' registry as two flags and restored by replaying the same click handlers.
Option Compare Text

Imports brinoFen
Imports System.Windows.Media.Animation
Imports System.ComponentModel
Imports System.Windows.Threading
Imports Telerik.Windows.Controls.ScheduleView
Imports System.Windows.Media
Imports Telerik.Windows.Controls
Imports System.Globalization
Imports System.Windows.Controls.Primitives
Imports Telerik.Windows.Controls.GridView
Imports Telerik.Windows
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls
Imports System.Threading
Imports System.Collections.ObjectModel


Partial Public Class MainWindow
    Inherits System.Windows.Window
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Runs only when CheckDBVerbindung returns an empty string, which is the same connected test
    ''' that quitUnconnected uses. The wait cursor and busy indicator are switched on here and
    ''' switched off only inside the first callback.
    ''' </summary>
    Private Sub loadPictures()
        If String.IsNullOrEmpty(altatecClass.CheckDBVerbindung) Then
            Cursor = Cursors.Wait
            BusyIndicatorBilderLaden.IsBusy = True
            altatecClass.BilderLaden(True,
                                  Sub(e As GrafikenDownloaderEventArgs)
                                      Application.SetLanguage()
                                      ' Only the finished status shows a success message. Running
                                      ' does nothing, and every other status is treated as a
                                      ' failure and reads e.Ex.
                                      Select Case e.Status
                                          Case GrafikenDownloaderStatus.FinishedSuccessfully
                                              'Done
                                              altatecClass.MsgBox2(My.Resources.MainWindowResources.MsgBilderGeladen, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgHinweisTitel, MessageBoxImage.Asterisk, MessageBoxOptions.None)
                                          Case GrafikenDownloaderStatus.Running
                                          Case Else
                                              Dim exceptionMessage = e.Ex.Message
                                              ' String.Equals is an ordinal, case-sensitive
                                              ' comparison, so Option Compare Text does not affect
                                              ' it. Only this exact message text gets the aborted
                                              ' notice; any other text goes to the error branch
                                              ' together with the exception message.
                                              If "Der Thread wurde abgebrochen.".Equals(exceptionMessage) = True Then
                                                  altatecClass.MsgBox2(My.Resources.MainWindowResources.MsgBilderLaden, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgAchtungTitel, MessageBoxImage.Asterisk, MessageBoxOptions.None)
                                              Else
                                                  altatecClass.MsgBox2(My.Resources.MainWindowResources.MsgBilderLadenFehler + vbNewLine + e.Ex.Message, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgFehlerTitel, MessageBoxImage.Asterisk, MessageBoxOptions.None)
                                              End If
                                      End Select
                                      ' Runs after every call of this callback, whatever the
                                      ' status, so the cursor and busy indicator are reset through
                                      ' the dispatcher at Background priority rather than directly
                                      ' from the callback's thread.
                                      Me.Dispatcher.BeginInvoke(New Action(
                                      Sub()
                                          Cursor = Cursors.Arrow
                                          BusyIndicatorBilderLaden.IsBusy = False
                                      End Sub), System.Windows.Threading.DispatcherPriority.Background)
                                  End Sub,
                                          True,
                                          Sub(e As GrafikenDownloaderEventArgs)
                                              Me.Dispatcher.Invoke(New Action(
                                              Sub()
                                                  ' Muss in den UI Thread 
                                              End Sub
                                         ))
                                          End Sub)
        End If
    End Sub


    ''' <summary>
    ''' Removes the item and adds a fresh copy, so bound views see a Remove and an Add and redraw
    ''' it. The copy ends up at the end of src, and if term was not in src, a copy is still added.
    ''' </summary>
    Public Shared Sub RefreshAppointment(term As Termin, src As ObservableCollection(Of Termin))
        src.Remove(term)
        src.Add(Termin.copyAppointment(term))
    End Sub


    ''' <summary>
    ''' Adds the given instance itself to the shared Appointments collection, which terminTabelle
    ''' also displays.
    ''' </summary>
    Public Sub addAppointent(terminKopie As Termin)
        terminDB.Appointments.Add(terminKopie)
    End Sub

    Private Sub mitarbeiterP_Opened(ByVal sender As Object, ByVal e As System.EventArgs) Handles mitarbeiterP.Opened
        If quitUnconnected() = False Then
            ' The second argument is the thread's maximum stack size. IsBackground keeps this
            ' thread from holding the process open on exit.
            Dim myThread = New Thread(AddressOf initAltatecUsers, 4)
            myThread.IsBackground = True
            myThread.Start()
        End If
    End Sub

    Private Sub TelerikMenu_MinimizedChanged(sender As Object, e As RadRoutedEventArgs) Handles TelerikMenu.MinimizedChanged
        scheduleHoeheAnpassen()
    End Sub

    ''' <summary>
    ''' Fits the planner into the height left by the window. With SCHEDULE_MAXHEIGHT 660, a
    ''' maximized height of 1000 and a window height of 800: minimized ribbon gives 660-200=460 and
    ''' a table limit of 440; expanded gives 660-96-200=364 and 344. Any exception, such as from a
    ''' height that comes out negative, is only logged.
    ''' </summary>
    Private Sub scheduleHoeheAnpassen()
        Try
            If TelerikMenu.IsMinimized Then
                scheduleView.Height = SCHEDULE_MAXHEIGHT - (SystemParameters.MaximizedPrimaryScreenHeight - Me.ActualHeight)
                terminTabelle.MaxHeight = scheduleView.Height - 20
            Else
                scheduleView.Height = SCHEDULE_MAXHEIGHT - 96 - (SystemParameters.MaximizedPrimaryScreenHeight - Me.ActualHeight)
                terminTabelle.MaxHeight = scheduleView.Height - 20
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/scheduleHoeheAnpassen", "")
        End Try

    End Sub


    Private Sub SerienTermin_Click()
        If quitUnconnected() = False Then
            ' Opens modally. After it closes, update(False) reloads without clearing the
            ' appointments and without the wait cursor.
            Dim sw = New SerienterminSwitcher(userCBItems, scheduleView.CategoriesSource)
            sw.Owner = Me
            sw.ShowDialog()
            update(False)
        End If
    End Sub


    Private Sub scheduleView_KeyUp(sender As Object, e As KeyEventArgs) Handles scheduleView.KeyUp
        ' Any key release clears both modifier flags, not only a Shift or Ctrl release.
        isShiftPressed = False
        isCtrlPressed = False
    End Sub

    ''' <summary>
    ''' Returns True when CheckDBVerbindung reports any text, and callers then abort. In that case
    ''' it shows either the settings message or the no-network message, depending on
    ''' My.Computer.Network.IsAvailable, and empties the appointments. It returns False when the
    ''' text is empty.
    ''' </summary>
    Private Function quitUnconnected() As Boolean
        ' --- Diese Methode testet, ob eine Verbindung im Netzwerk vorhanden ist

        If String.IsNullOrEmpty(altatecClass.CheckDBVerbindung) = False Then
            ' --- Keine Verbindungsmöglichkeit
            If My.Computer.Network.IsAvailable Then
                ' --- Netzwerkverbindung ist vorhnden -> DB ist noch nicht erreichbar
                altatecClass.MsgBox2(My.Resources.MainWindowResources.MsgVerbindungseinstellungen, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgFehlerTitel, MessageBoxImage.Asterisk, MessageBoxOptions.None)
                If terminDB IsNot Nothing Then
                    terminDB.ClearAppointments()
                End If
            Else
                altatecClass.MsgBox2(My.Resources.MainWindowResources.MsgKeinInternet, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgFehlerTitel, MessageBoxImage.Asterisk, MessageBoxOptions.None)
                If terminDB IsNot Nothing Then
                    terminDB.ClearAppointments()
                End If
            End If
            Return True
        End If
        Return False
    End Function

    Private Sub window1_StateChanged(sender As Object, e As EventArgs) Handles window1.StateChanged
        scheduleHoeheAnpassen()
        ' The icon depends on WindowState, so it is refreshed on every state change together with
        ' the heights.
        FensterIconSetzen()
    End Sub

    Private Sub FensterIconSetzen()
        ' Maximized shows the restore image and any other state shows the maximize image.
        If Me.WindowState() = Windows.WindowState.Maximized Then
            FensterIcon.Source = New ImageConverter().Convert("Windows_Fenter.png")
        Else
            FensterIcon.Source = New ImageConverter().Convert("Windows_Voll.png")
        End If
    End Sub


    Private Sub Karl_Loaded(sender As Object, e As RoutedEventArgs) Handles Karl.Loaded
        ' The application's Datum is applied only when its Name is non-empty.
        If Not String.IsNullOrEmpty(CType(Application.Current, Application).Name) Then
            Karl.SelectedDate = CType(Application.Current, Application).Datum
        End If
    End Sub

    Private Sub TelerikMenu_ApplicationMenuOpenStateChanged(sender As Object, e As RadRoutedEventArgs) Handles TelerikMenu.ApplicationMenuOpenStateChanged

        ' Acts only when the backstage has just closed. Holidays are always reloaded, but
        ' settings, theme and user lists are refreshed only in day or week views, whose titles are
        ' checked in both English and German with a case-sensitive comparison.
        If TelerikMenu.IsBackstageOpen = False Then
            Me.model.LadeFerien()
            If "Day".Equals(scheduleView.ActiveViewDefinition.Title) Or
                "Tag".Equals(scheduleView.ActiveViewDefinition.Title) Or
                "Week".Equals(scheduleView.ActiveViewDefinition.Title) Or
                "Woche".Equals(scheduleView.ActiveViewDefinition.Title) Then
                CommitSettingChanges()
                Dim msiStyle As String = altatecClass.getREG("altatec_style", "Altatec")
                ' SetTheme runs only when the registry style differs from currentTheme, which is
                ' then updated so the next close skips it.
                If Not msiStyle.Equals(currentTheme) Then
                    SetTheme()
                    currentTheme = msiStyle
                End If
                ' --- Wenn die Anzahl der User(CB) >25 ist, kann es bei der Sortierung und Anzeige der User zu Lags kommen
                ' --- Entfernen der User auf die nicht mehr zugegriffen werden kann, hilft.
                UsersListView.ItemsSource = From n In userCBItems
                                            Where n.Name.Contains(":") = False And n.Name.StartsWith("Selektion") = False
                ' The query above is lazy and is evaluated when the list view enumerates it.
                ' Because And does not short-circuit, a user with a Nothing Name would throw
                ' there.
                InitNutzerCombobox()
            End If

        End If
    End Sub

    Private Sub mitarbeiterP_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles mitarbeiterP.MouseDown
        ' Marks the event handled so clicks inside the popup do not travel on to its parents.
        e.Handled = True
    End Sub

    Private Sub goHome()
        Try
            scheduleView.CurrentDate = Date.Now.Date
            ' FirstOrDefault yields Nothing when the current user is not in the list, which clears
            ' the selection. Any exception, such as ItemsSource not being that collection type, is
            ' swallowed without logging.
            cboAnwenderUgruppen.SelectedItem = (From u In CType(cboAnwenderUgruppen.ItemsSource, ObservableCollection(Of UserSelectionItem))
                                                Where u.Name.Equals(altatecClass.Username)).FirstOrDefault
        Catch ex As Exception
        End Try

    End Sub

    Private Sub window1_KeyUp(sender As Object, e As KeyEventArgs) Handles window1.KeyUp
        ' --- Tastenkombinationen behandeln
        If TelerikMenu.IsBackstageOpen = False Then
            ' WPF reports F10 as a system key (e.Key is Key.System), so it is checked through
            ' SystemKey before the Select. The Key.F10 case below is therefore never the one that
            ' handles it.
            If e.SystemKey = Key.F10 Then
                goHome()


                Return
            End If
            Select Case e.Key
                Case Key.F4
                    ' F4 confirms the staff popup while it is open and otherwise creates a new
                    ' appointment.
                    If mitarbeiterP.IsOpen Then
                        mitarbeiterPopupPerformClick()
                    Else
                        TerminAnlegenClick()
                    End If
                Case Key.F5
                    update()
                Case Key.F7
                    SerienTermin_Click()
                Case Key.F9
                    WiedervorlageButton_Click()
                Case Key.F6
                    drucken1()
                Case Key.F1
                    toggleTabelleUndPlaner()
                Case Key.F12
                    Beenden_Click()
                Case Key.F2, Key.F3, Key.F8, Key.F10, Key.F11
                    ' Diese Tastaturtasten sind bereits mit anderen Kommandos belegt
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Does nothing until mIdle exists. Stop and Start restart the idle timer so its interval
    ''' counts from now.
    ''' </summary>
    Private Sub update(Optional showWaitCursor As Boolean = True)
        If mIdle IsNot Nothing Then
            mIdle.Stop()
            mIdle.Start()
            ' Only the default call clears the appointments and shows the wait cursor.
            ' update(False) reloads in place, and the cursor thread below is created but never
            ' started.
            If showWaitCursor Then terminDB.Appointments.RemoveAll()
            If showWaitCursor Then Cursor = Cursors.Wait
            InitSpecialDays(0)
            InitAppointments(False)
            ' Gives the reload half a second before the cursor goes back to the arrow through the
            ' dispatcher.
            Dim t As New Thread(Sub()
                                    System.Threading.Thread.Sleep(500)
                                    Me.Dispatcher.BeginInvoke(New Action(
                                    Sub()
                                        Cursor = Cursors.Arrow
                                    End Sub), System.Windows.Threading.DispatcherPriority.Background)
                                End Sub)
            t.IsBackground = True
            If showWaitCursor = True Then t.Start()
            ' HeuteIst is rebuilt on every reload, so it follows the date change, and
            ' MyPropertyChanged notifies bindings.
            HeuteIst = My.Resources.MainWindowResources.LabelHeute & ": " & Date.Now.Date
            MyPropertyChanged("HeuteIst")
        End If
    End Sub
    Private Sub scheduleView_PreviewMouseWheel(sender As Object, e As MouseWheelEventArgs) Handles scheduleView.PreviewMouseWheel
        Try
            If isShiftPressed Then
                Me.Dispatcher.BeginInvoke(New Action(
                          Sub()
                          End Sub), System.Windows.Threading.DispatcherPriority.Background)
                ' With Shift held, the wheel is swallowed and the schedule does not scroll.
                e.Handled = True
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/scheduleView_PreviewMouseWheel/isShiftPressed?", "")
        End Try
        Try
            If isCtrlPressed Then
                ' Ctrl+wheel up moves to the next view definition and down to the previous one,
                ' clamped at both ends. With three definitions and index 2 active, wheel up leaves
                ' it unchanged.
                If e.Delta > 0 Then
                    Dim index = scheduleView.ViewDefinitions.IndexOf(scheduleView.ActiveViewDefinition)
                    If index < scheduleView.ViewDefinitions.Count - 1 Then
                        scheduleView.ActiveViewDefinition = scheduleView.ViewDefinitions(index + 1)
                    End If
                Else
                    Dim index = scheduleView.ViewDefinitions.IndexOf(scheduleView.ActiveViewDefinition)
                    If index > 0 Then
                        scheduleView.ActiveViewDefinition = scheduleView.ViewDefinitions(index - 1)
                    End If
                End If
                e.Handled = True
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/scheduleView_PreviewMouseWheel/isCtrlPressed?", "")
        End Try

    End Sub

    Private Sub initFirstAndLastDay(dt As Date)
        Try

            ' Moves to day 1 of dt's month, then three months back. For any day in month 5,
            ' firstDay is the 1st of month 2 and lastDay is the last day of month 7, a six-month
            ' range.
            firstDay = dt.AddDays(-(dt.Day - 1)).AddMonths(-3)
            lastDay = dt.AddDays(-(dt.Day - 1)).AddMonths(3).AddDays(-1)
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/initFirstAndLastDay", "")
        End Try
    End Sub

    Public Sub btnSavePosition_Click()
        If Me.IsActive Then
            ' Saves only while this window is active.
            WindowHelper.SaveWindowState()
        End If
    End Sub

    Private Sub Karl_DisplayDateChanged(sender As Object, e As Telerik.Windows.Controls.Calendar.CalendarDateChangedEventArgs) Handles Karl.DisplayDateChanged
        Try
            ' Normalizes myDisplayDate to the first of its month. If the calendar's display date
            ' has left the range from that month up to three months later, the added date becomes
            ' the new anchor; a missing AddedDate throws there and is logged.
            myDisplayDate = New Date(myDisplayDate.Year, myDisplayDate.Month, 1)
            If Karl.DisplayDate > myDisplayDate.AddMonths(3) Or Karl.DisplayDate < myDisplayDate Then
                myDisplayDate = e.AddedDate.Value
            End If
            ' Or evaluates both sides. The reload below is skipped before the database exists or
            ' while isDisplayDateActive is False.
            If terminDB Is Nothing Or isDisplayDateActive = False Then Return

            If e.RemovedDate.HasValue And e.AddedDate.HasValue Then
                If e.RemovedDate.HasValue And e.AddedDate.HasValue Then
                    ' Only a jump of more than two months reloads the window here. Smaller
                    ' steps come through OnClickRepeatButton, which reloads on its own.
                    If Math.Abs((e.RemovedDate.Value.Year * 12 + e.RemovedDate.Value.Month) - (e.AddedDate.Value.Year * 12 + e.AddedDate.Value.Month)) > 2 Then
                        ' ignoreSelectedDate is set before reloading, for code elsewhere that
                        ' reads the flag.
                        ignoreSelectedDate = True
                        initFirstAndLastDay(e.AddedDate.Value)
                        InitSpecialDays(1000)
                    End If
                End If
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/Karl_DisplayDateChanged", "")
        End Try
    End Sub

    Private Sub OnClickRepeatButton(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Try
            If Me.IsActive Then
                ' Changing Karl.DisplayDate here also reaches Karl_DisplayDateChanged. Buttons
                ' with any other name return without reloading.
                Select Case DirectCast(sender, RepeatButton).Name
                    Case "MoveLeft"
                        Karl.DisplayDate = myDisplayDate.AddMonths(-1)
                        Exit Select
                    Case "MoveRight"
                        ' Going to +3 and then back 2 is a net step of one month forward.
                        ' myDisplayDate is then re-anchored to the first of that month.
                        Karl.DisplayDate = myDisplayDate.AddMonths(3)
                        Karl.DisplayDate = Karl.DisplayDate.AddMonths(-2)
                        myDisplayDate = New Date(Karl.DisplayDate.Year, Karl.DisplayDate.Month, 1)
                        Exit Select
                    Case Else
                        Exit Sub
                End Select
                ' Rebuilds the six-month range around myDisplayDate before reloading special days,
                ' because InitSpecialDays uses firstDay and lastDay.
                initFirstAndLastDay(myDisplayDate)
                InitSpecialDays(1000)
                e.Handled = True
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/Karl_DisplayDateChanged", "")
        End Try
    End Sub
    Private Sub hochklappRibbonB_Click()
        Try
            ' Alternates the icon between 0 and 180 degrees, one flip per click.
            EinklappIconRotation = (EinklappIconRotation + 180) Mod 360
            If TopPanel.Visibility = Windows.Visibility.Collapsed Then
                TopPanel.Visibility = Windows.Visibility.Visible
                ' With a screen height of 1000, a visible panel gives 660 and a collapsed one
                ' gives 910. scheduleHoeheAnpassen then applies the new limit.
                SCHEDULE_MAXHEIGHT = SystemParameters.MaximizedPrimaryScreenHeight - 340
                hochklappRibbonB.ToolTip = "Kontrolleiste zuklappen"
            Else
                SCHEDULE_MAXHEIGHT = SystemParameters.MaximizedPrimaryScreenHeight - 90
                TopPanel.Visibility = Windows.Visibility.Collapsed
                hochklappRibbonB.ToolTip = "Kontrolleiste aufklappen"
            End If
            scheduleHoeheAnpassen()
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/hochklappRibbonB_Click", "")
        End Try
    End Sub
    Private Sub ribbonMinButton_Click() Handles ribbonMinButton.Click
        Try
            ' Rotates the icon and flips the ribbon. The MinimizedChanged handler then recomputes
            ' the heights.
            RibbonHochklappTransform.Angle = (RibbonHochklappTransform.Angle + 180) Mod 360
            TelerikMenu.IsMinimized = Not TelerikMenu.IsMinimized
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/ribbonMinButton_Click", "")
        End Try
    End Sub
    Private Sub writeCollapseStateToRegistry()
        Try
            Dim s As String = ""
            Dim isVisible As Boolean = True
            If TopPanel.Visibility <> Windows.Visibility.Visible Then
                isVisible = False
            End If
            ' Stored as two Boolean texts joined by Chr(7), for example "False" & Chr(7) & "True"
            ' for an expanded ribbon with a visible panel.
            s = s & TelerikMenu.IsMinimized & Chr(7) & isVisible
            altatecClass.WriteReg(TP_COLLAPSE_REGKEY, s)
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/writeCollapseStateToRegistry", "")
        End Try
    End Sub
    Private Sub readCollapseStateFromRegistry()
        ' The default means expanded and visible, so on first start nothing is toggled.
        Dim s As String = altatecClass.getREG(TP_COLLAPSE_REGKEY, "false" & Chr(7) & "true")
        Try
            Dim parts = s.Split(Chr(7))
            ' ToLower accepts the "True"/"False" text that the write side produces. The state is
            ' restored by calling the toggle handlers, which only works from the expanded, visible
            ' starting state, because each call flips the current state. A value without Chr(7)
            ' throws on parts(1), and the error is logged.
            If "true".Equals(parts(0).ToLower) Then ' IsMinimized
                ribbonMinButton_Click()
            End If
            If "false".Equals(parts(1).ToLower) Then ' IsVisible
                hochklappRibbonB_Click()
            End If
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/writeCollapseStateToRegistry", "")
        End Try
    End Sub

    Private Sub Drucken_Click()
        drucken1()

    End Sub
    Private Sub drucken1()
        Try
            ' gWAVPfad is concatenated directly, so it must end with a path separator. The program
            ' gets "DRUCK" plus the start key as arguments.
            Dim psi = New System.Diagnostics.ProcessStartInfo With
                {.FileName = altatecClass.gWAVPfad & "terminplaner.exe",
                .Arguments = "DRUCK" + " " + altatecClass.GetStartKey(False),
                .WindowStyle = ProcessWindowStyle.Maximized}
            ' A start failure, such as a missing executable, is only logged.
            Process.Start(psi)
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/drucken1", "")
        End Try
    End Sub

    Private Sub MyPropertyChanged(ByVal name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
    End Sub

    Private Sub WiedervorlageTabelle_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles TblWiedervorlagen.MouseDoubleClick
        ' Needs a working connection and a current cell. A double-click on the company column
        ' opens the address through DDE.exe; any other column opens the follow-up entry and
        ' returns before initVorlagen.
        If IstVerbindungOK AndAlso TblWiedervorlagen.CurrentCell IsNot Nothing Then
            If "firmenbezeichnung".Equals(TblWiedervorlagen.CurrentCell.Column.UniqueName.ToLower) Then
                Try
                    Try
                        altatecClass.Shell3("DDE.exe", "AdrOeffnen" & CType(TblWiedervorlagen.SelectedItem, WiedervorlagenEintrag).ALTATECNummer, "", "", False, ProcessWindowStyle.Maximized, True)
                    Catch ex As Exception
                        altatecClass.WriteErrLog(ex, "WiedervorlageTabelle_MouseDoubleClick", "")
                    End Try
                Catch ex As Exception
                    altatecClass.WriteErrLog(ex, "WiedervorlageTabelle_MouseDoubleClick", "")
                End Try
            Else
                Dim WVNummer As Long
                Try
                    ' A Nothing SelectedItem leads to a NullReferenceException here, which is
                    ' logged, and then the list is reloaded below.
                    WVNummer = CType(TblWiedervorlagen.SelectedItem, WiedervorlagenEintrag).Nummer
                    WiedervorlageAufrufen(WVNummer)
                    Return
                Catch ex As Exception
                    altatecClass.WriteErrLog(ex, "MainWindow/WiedervorlageTabelle_MouseDoubleClick", "")
                End Try
            End If
            ' Reached after opening an address or after a failed open of an entry, and reloads the
            ' follow-up list.
            initVorlagen()
        End If
    End Sub

    Private Sub WiedervorlageAufrufen(nummer As Long)
        ' The Long number is passed where Shell3 takes its argument and is converted implicitly.
        Call altatecClass.Shell3("WVErinnerung.exe", nummer, "", "ThunderRT6FormDC", False, ProcessWindowStyle.Normal, True)
    End Sub

    Private Sub StilAuswahlButton_Click(sender As Object, e As RoutedEventArgs)
        Dim win = New StyleAuswahlFenster()
        win.Owner = Me
        win.ShowInTaskbar = False
        win.ShowDialog()
        ' The restart notice is shown after the dialog closes, whatever was chosen in it.
        altatecClass.MsgBox2(My.Resources.MainWindowResources.MsgNeustart, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgHinweisTitel, MessageBoxImage.Asterisk, MessageBoxOptions.None)
    End Sub

    Private Sub SetzeTitelButtonStil()
    End Sub

    Private Sub tabelleButton_Click(sender As Object, e As RoutedEventArgs) Handles btnTabelle.Click
        toggleTabelleUndPlaner()
    End Sub

    Private Sub toggleTabelleUndPlaner()
        Try
            ' Exactly one of the planner and the table is visible. Switching to the table also
            ' sets the time range it shows, and both directions reload the appointments.
            If scheduleView.Visibility = System.Windows.Visibility.Collapsed Then
                scheduleView.Visibility = Windows.Visibility.Visible
                panelTerminTabelle.Visibility = Windows.Visibility.Collapsed
            Else
                scheduleView.Visibility = Windows.Visibility.Collapsed
                panelTerminTabelle.Visibility = Windows.Visibility.Visible
                zeigeTerminzeitRaumFuerTabelle()
            End If
            InitAppointments(False)
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/toggleTabelleUndPlaner", "")
        End Try
    End Sub

    Private Sub terminTabelle_Loaded(sender As Object, e As RoutedEventArgs) Handles terminTabelle.Loaded
        Try
            ' Binds to the same Appointments collection that update clears and addAppointent
            ' fills, so those changes appear in the table. If terminDB is still Nothing, the
            ' resulting exception is logged.
            terminTabelle.ItemsSource = terminDB.Appointments
        Catch ex As Exception
            altatecClass.WriteErrLog(ex, "MainWindow/terminTabelle_Loaded", "")
        End Try
    End Sub

End Class
