' Provides a page for setting up a series of appointments: a date range, a daily time span and,
' depending on the chosen kind, a day of the month, a month or a repeat interval. The constructor
' stores a mode. UtilizeState then receives the shared Page1Model through the ISwitchable
' contract, and modusAnpassen shows the controls for that mode and clears the model fields of the
' other modes. The Loaded handlers copy model values into the controls, since they read Model,
' which UtilizeState must supply before the controls load. The SelectionChanged handlers write
' edits back into the model. okButton_Click validates the model and hands it on to
' SerienTerminUserControl through Switcher.
Imports System.Windows
Imports System.Windows.Controls
Imports Telerik.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports brinoFen
Public Class Page11
    Implements ISwitchable
    ''' <summary>
    ''' Shared model that is passed between pages by Switcher; every handler below reads or writes
    ''' it.
    ''' </summary>
    Private _Model As Page1Model
    Property Model As Page1Model
        Get
            Return _Model
        End Get
        Set(value As Page1Model)
            _Model = value
        End Set
    End Property

    ''' <summary>
    ''' Set once in the constructor; modusAnpassen uses it to decide which controls are shown.
    ''' </summary>
    Private _mode As Integer
    Private _farben As AltatecFarben
    ''' <summary>
    ''' Created lazily on the first read and then reused.
    ''' </summary>
    ReadOnly Property Farben As AltatecFarben
        Get
            If _farben Is Nothing Then _farben = New AltatecFarben
            Return _farben
        End Get
    End Property

    Public Sub New(mode As Integer)
        InitializeComponent()
        _mode = mode
        ' XAML bindings resolve against this page's own properties, such as Model and Farben.
        Me.DataContext = Me
    End Sub
    Private Sub window11_Loaded(sender As Object, e As RoutedEventArgs) Handles window11.Loaded
        setComboBackground()
        VonRTP.Focus()
    End Sub
    Public Sub UtilizeState(ByVal state As Object) Implements ISwitchable.UtilizeState
        ' CType throws InvalidCastException if the state is some other type.
        Model = CType(state, Page1Model)
        Call modusAnpassen(_mode)
    End Sub

    Private Sub modusAnpassen(modus As Integer)
        ' A mode other than 1, 2 or 3 leaves visibility and the model unchanged. Each case zeroes
        ' the fields that belong to the other kinds, so stale values cannot leak into the series.
        Select Case modus
            Case 1
                TagIndexRCB.Visibility = Visibility.Visible
                VcheckerCB.Visibility = Visibility.Visible
                Model.Tage = Nothing
                Model.TermineImMonat = 0
                Model.AlleXTage = 0
            Case 2
                VLab2.Content = My.Resources.Serientermine.VLab4
                TagIndexRCB.Visibility = Visibility.Visible
                VMonatsIndexRCB.Visibility = Visibility.Visible
                Model.Tage = Nothing

                Model.LetzterMonatsTag = False
                Model.AlleXTage = 0
            Case 3
                VtagTB.Visibility = Visibility.Visible
                VGroupBox.Header = My.Resources.Serientermine.xX

                Model.Tage = Nothing
                Model.TermineImMonat = 0
                Model.TermineAmMonatsTag = 0
                Model.LetzterMonatsTag = False
        End Select
    End Sub

    Public Sub okButton_Click()
        ' checkTimes shows its own message, so a failure here only skips the rest.
        If checkTimes(Model) = True Then
            Select Case Model.MenuIndex
                Case 1 'Monatlich
                    ' A monthly series needs either a concrete day or the last-day flag.
                    If Model.TermineAmMonatsTag = 0 And Model.LetzterMonatsTag = False Then
                        Call altatecClass.MsgBox2(My.Resources.Serientermine.MsgMonatstag, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgHinweisTitel, MessageBoxImage.Asterisk, MessageBoxOptions.None)
                        Exit Sub
                    End If

                    If CheckMonthly() = False Then
                        Call altatecClass.MsgBox2(My.Resources.Serientermine.MsgTagkommtnichtvor, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgFehlerTitel, MessageBoxImage.Asterisk, MessageBoxOptions.None)
                        Exit Sub
                    End If
                Case 2 'Jährliche Termine
                    If Model.TermineAmMonatsTag = 0 Or Model.TermineImMonat = 0 Then
                        Call altatecClass.MsgBox2(My.Resources.Serientermine.MsgMonatsTagundMonat, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgHinweisTitel, MessageBoxImage.Asterisk, MessageBoxOptions.None)
                        Exit Sub
                    End If

                    If CheckYearly() = False Then
                        Call altatecClass.MsgBox2(My.Resources.Serientermine.MsgTagNichtImMonat, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgHinweisTitel, MessageBoxImage.Asterisk, MessageBoxOptions.None)
                        Exit Sub
                    End If

                Case 3 'Alle x Tage
                    If Model.AlleXTage = 0 Then
                        Call altatecClass.MsgBox2(My.Resources.Serientermine.MsgTagWiederholung, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgHinweisTitel, MessageBoxImage.Asterisk, MessageBoxOptions.None)
                        Exit Sub
                    End If
            End Select
            ' Reached only when no check above exited. A MenuIndex outside 1 to 3 skips the
            ' kind-specific checks.
            Call Switcher.Switch(New SerienTerminUserControl, Model)
        End If
    End Sub

    ''' <summary>
    ''' Tries to parse "year-month-day" for each month in the range and returns True only if every
    ''' month contains the day. With day 31 from January to March 2024, "2024-2-31" fails, so the
    ''' result is False. The last-day flag returns True at once because every month has a last day.
    ''' </summary>
    Private Function CheckMonthly() As Boolean
        If Model.LetzterMonatsTag = True Then Return True
        Dim erTrefferMon As Boolean = True
        With Model
            For i As Integer = .StartDatum.Year To .EndDatum.Year
                ' The first year starts at the start month, the last year ends at the end month,
                ' and the years between run 1 to 12. For example, 2023-11 to 2024-02 gives 11, 12,
                ' 1, 2.
                For j As Integer = If(i = .StartDatum.Year, .StartDatum.Month, 1) To If(i = .EndDatum.Year, .EndDatum.Month, 12)
                    erTrefferMon = erTrefferMon And Date.TryParse(String.Format("{0}-{1}-{2}", i, j, .TermineAmMonatsTag), Nothing)
                Next
            Next
        End With
        Return erTrefferMon
    End Function

    ''' <summary>
    ''' One parse per year for the fixed month and day. For 29 February over 2024 to 2025,
    ''' "2025-2-29" fails, so the result is False.
    ''' </summary>
    Private Function CheckYearly() As Boolean
        Dim erTrefferMon As Boolean = True
        With Model
            For i As Integer = .StartDatum.Year To .EndDatum.Year
                erTrefferMon = erTrefferMon And Date.TryParse(String.Format("{0}-{1}-{2}", i, .TermineImMonat, .TermineAmMonatsTag), Nothing)
            Next
        End With
        Return erTrefferMon
    End Function

    ''' <summary>
    ''' Shared so that other pages can reuse it. The dates are checked first, then the times, and
    ''' equal start and end values count as invalid.
    ''' </summary>
    Shared Function checkTimes(modelP As Page1Model) As Boolean
        If modelP.StartDatum >= modelP.EndDatum Then
            Call altatecClass.MsgBox2(My.Resources.Serientermine.MsgTest, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgFehlerTitel, MessageBoxImage.Asterisk, MessageBoxOptions.None)
            Return False
        ElseIf stringToTimespan(modelP.Startzeit) >= stringToTimespan(modelP.Endzeit) Then
            Call altatecClass.MsgBox2(My.Resources.Serientermine.MsgAnfangvsEndeZeit, MessageBoxButton.OK, My.Resources.MainWindowResources.MsgFehlerTitel, MessageBoxImage.Asterisk, MessageBoxOptions.None)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Parses "H:M" as hours and minutes, so "9:5" becomes 09:05. A string without ':' has no
    ''' second element and throws.
    ''' </summary>
    Private Shared Function stringToTimespan(timeP As String)
        Dim temp() As String = timeP.Split(":"c)
        Return New TimeSpan(CInt(temp(0)), CInt(temp(1)), 0)
    End Function

    Private Sub TagIndexRCB_Loaded(sender As Object, e As RoutedEventArgs) Handles TagIndexRCB.Loaded
        Dim combo As RadComboBox = CType(sender, RadComboBox)
        ' The upper bound is 30, so there are 31 elements, filled with the days 1 to 31.
        Dim myItems(30) As Integer
        For i As Integer = 0 To myItems.Count - 1
            myItems(i) = i + 1
        Next
        combo.ItemsSource = myItems
        combo.SelectedValue = Model.TermineAmMonatsTag
    End Sub

    Private Sub VonRTP_Loaded(sender As Object, e As RoutedEventArgs) Handles VonRTP.Loaded
        VonRTP.SelectedTime = Page1.convToTSpan(Model.Startzeit)
    End Sub

    Private Sub BisRTP_Loaded(sender As Object, e As RoutedEventArgs) Handles BisRTP.Loaded
        BisRTP.SelectedTime = Page1.convToTSpan(Model.Endzeit)
    End Sub

    Private Sub VonRTP_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles VonRTP.SelectionChanged
        ' When the selection is cleared, the previously removed value is put back, so the picker
        ' never stays empty.
        If e.AddedItems.Count = 0 Then
            CType(sender, RadTimePicker).SelectedValue = CType(e.RemovedItems(0), DateTime?)
        Else
            ' Stored without zero padding, as in "9:5", which is the form stringToTimespan reads.
            Model.Startzeit = VonRTP.SelectedValue.Value.Hour & ":" & VonRTP.SelectedValue.Value.Minute

            ' The end picker cannot offer times before the start. If the end is not after the
            ' start, it moves to one hour after the start: a start of 10:00 with an end of 09:30
            ' gives 11:00.
            BisRTP.StartTime = VonRTP.SelectedTime.Value
            If VonRTP.SelectedTime >= BisRTP.SelectedTime Then
                BisRTP.SelectedValue = VonRTP.SelectedValue.Value.AddHours(1)
            End If
        End If
    End Sub

    Private Sub BisRTP_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles BisRTP.SelectionChanged
        If e.AddedItems.Count = 0 Then
            CType(sender, RadTimePicker).SelectedValue = CType(e.RemovedItems(0), DateTime?)
        Else
            Model.Endzeit = BisRTP.SelectedValue.Value.Hour & ":" & BisRTP.SelectedValue.Value.Minute
            ' Endzeit ends up holding the newly added item in the same "H:M" form.
            Model.Endzeit = CStr(e.AddedItems(0).Hour & ":" & e.AddedItems(0).Minute)
        End If
    End Sub

    Private Sub backBt_Click(sender As Object, e As RoutedEventArgs) Handles backBt.Click
        Call Switcher.Switch(New MainMenu, Model)
    End Sub

    Private Sub startRDTP_Loaded(sender As Object, e As RoutedEventArgs) Handles startRDTP.Loaded
        startRDTP.SelectedDate = Model.StartDatum
    End Sub

    Private Sub endeRDTP_Loaded(sender As Object, e As RoutedEventArgs) Handles endeRDTP.Loaded
        endeRDTP.SelectedDate = Model.EndDatum
    End Sub

    Private Sub startRDTP_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles startRDTP.SelectionChanged
        If e.AddedItems.Count = 0 Then
            CType(sender, RadDatePicker).SelectedValue = CType(e.RemovedItems(0), DateTime?)
        Else
            ' The order of the dates is not checked here; checkTimes does that on OK.
            Model.StartDatum = startRDTP.SelectedDate.Value
        End If
    End Sub

    Private Sub endeRDTP_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles endeRDTP.SelectionChanged
        If e.AddedItems.Count = 0 Then
            CType(sender, RadDatePicker).SelectedValue = CType(e.RemovedItems(0), DateTime?)
        Else
            Model.EndDatum = endeRDTP.SelectedDate.Value
        End If
    End Sub

    Private Sub TagIndexRCB_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles TagIndexRCB.SelectionChanged
        ' Ignores a null selection so that the model keeps its last day.
        If String.IsNullOrEmpty(TagIndexRCB.SelectedValue) = False Then
            Model.TermineAmMonatsTag = TagIndexRCB.SelectedValue
        End If
    End Sub

    Private Sub VcheckerCB_Checked(sender As Object, e As RoutedEventArgs) Handles VcheckerCB.Checked
        TagIndexRCB.IsEnabled = False
        ' Selecting 31 also passes the day check in okButton_Click. LetzterMonatsTag makes
        ' CheckMonthly accept any range.
        TagIndexRCB.SelectedValue = 31
        Model.LetzterMonatsTag = True
    End Sub

    Private Sub VcheckerCB_Unchecked(sender As Object, e As RoutedEventArgs) Handles VcheckerCB.Unchecked
        TagIndexRCB.IsEnabled = True

        ' Day 31 stays selected after unchecking until the user picks another day.
        Model.LetzterMonatsTag = False
    End Sub

    Private Sub VcheckerCB_Loaded(sender As Object, e As RoutedEventArgs) Handles VcheckerCB.Loaded
        ' In modes where the checkbox is collapsed, its state is not restored. Setting IsChecked
        ' raises Checked, which applies day 31.
        If VcheckerCB.Visibility = Visibility.Collapsed Then Exit Sub
        If Model.LetzterMonatsTag = True Then
            VcheckerCB.IsChecked = True
        End If
    End Sub

    Private Sub VMonatsIndexRCB_Loaded(sender As Object, e As RoutedEventArgs) Handles VMonatsIndexRCB.Loaded
        VMonatsIndexRCB.ItemsSource = New Integer() {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12}
        ' A month of 0, as set by modusAnpassen, matches no item in the list.
        VMonatsIndexRCB.SelectedValue = Model.TermineImMonat
    End Sub

    Private Sub VMonatsIndexRCB_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles VMonatsIndexRCB.SelectionChanged
        If String.IsNullOrEmpty(VMonatsIndexRCB.SelectedValue) = False Then
            Model.TermineImMonat = VMonatsIndexRCB.SelectedValue
        End If
    End Sub

    Private Sub VtagTB_Loaded(sender As Object, e As RoutedEventArgs) Handles VtagTB.Loaded
        ' Only a positive interval is shown, so 0 leaves the box empty.
        If IsNumeric(Model.AlleXTage) And Not (String.IsNullOrEmpty(Model.AlleXTage)) Then
            If Model.AlleXTage > 0 Then VtagTB.Text = Model.AlleXTage
        End If
    End Sub

    ''' <summary>
    ''' Non-numeric text shows a message and keeps the previous model value. Empty text resets the
    ''' interval to 0, which okButton_Click rejects for kind 3.
    ''' </summary>
    Private Sub VtagTB_TextChanged(sender As Object, e As RoutedEventArgs) Handles VtagTB.SelectionChanged
        If String.IsNullOrEmpty(VtagTB.Text) = False Then
            If IsNumeric(VtagTB.Text) Then
                Model.AlleXTage = VtagTB.Text
            Else
                Call altatecClass.MsgBox2(My.Resources.Serientermine.MsgZahlwert, MessageBoxButton.OK, "Information!", MessageBoxImage.Asterisk, MessageBoxOptions.None)
            End If
        Else
            Model.AlleXTage = 0
        End If
    End Sub

    Private Sub ganztagRB_Click(sender As Object, e As RoutedEventArgs) Handles ganztagRB.Click
        ' Setting the pickers raises their SelectionChanged handlers, which write Startzeit and
        ' Endzeit into the model.
        VonRTP.SelectedTime = MainWindow.startZeit
        BisRTP.SelectedTime = MainWindow.endZeit
    End Sub

    Private Sub AbortRb_Click(sender As Object, e As RoutedEventArgs) Handles AbortRb.Click
        Dim win As RadWindow
        ' Assumes the page is hosted directly in a RadWindow; CType throws otherwise.
        win = CType(Me.Parent, RadWindow)
        win.Close()
    End Sub

    Private Sub setComboBackground()
        'Set Controls for color
        Dim colWhite As System.Windows.Media.SolidColorBrush = System.Windows.Media.Brushes.White
        VMonatsIndexRCB.Background = colWhite
        TagIndexRCB.Background = colWhite
    End Sub

    Private Sub window11_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles window11.KeyUp
        ' F3 closes the hosting window, and F4 runs the same validation as the OK button.
        Select Case e.Key
            Case Input.Key.F3
                Window.GetWindow(Me).Close()
            Case Input.Key.F4
                okButton_Click()
        End Select
    End Sub

End Class
