' Shows a choice of series-date types as radio buttons and opens the matching editor page with a
' shared model. The model carries the selected index between visits: UtilizeState or the
' constructor provide it, checkBoxSetzen checks the matching button, and okButton_Click stores the
' new index before switching pages. Text comparison makes the Select Case on control names ignore
' letter case.
Option Compare Text

Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Threading
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.ScheduleView

Public Class MainMenu
    Implements INotifyPropertyChanged, ISwitchable

    ''' <summary>
    ''' Shared state handed to the next page through Switcher.Switch; MenuIndex 0 to 5 picks the
    ''' preselected button.
    ''' </summary>
    Public Property model As Page1Model
    Public Property Mode As Serientermin.MenuItem
    Sub New()
        ' End time is one hour after the start, for example 8:30 gives 9:30; 23:30 gives "0:30"
        ' because Hours drops the day.
        Dim t2 = MainWindow.startZeit.Add(New TimeSpan(1, 0, 0))

        If (model Is Nothing) Then
            ' Times are joined without zero padding, so 9 hours 5 minutes becomes "9:5".
            model = New Page1Model With {.Startzeit = MainWindow.startZeit.Hours & ":" & MainWindow.startZeit.Minutes, .Endzeit = (t2).Hours & ":" & t2.Minutes}
        End If

        InitializeComponent()
    End Sub

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Focus first goes to the weekly button; the queued check from checkBoxSetzen then applies
        ' the stored index.
        weekX.Focus()
        Call checkBoxSetzen(model.MenuIndex)
    End Sub

    Sub UtilizeState(state As Object) Implements ISwitchable.UtilizeState
        ' A passed state replaces the current model; with Nothing the existing model and its index
        ' are kept.
        If (state IsNot Nothing) Then model = state

        Call checkBoxSetzen(model.MenuIndex)
    End Sub

    ''' <summary>
    ''' Indexes outside 0 to 5 leave every button unchanged.
    ''' </summary>
    Private Sub checkBoxSetzen(index As Integer)
        Select Case index
            Case 0
                ' Background priority runs the check only after pending higher-priority work such
                ' as loading and focus, so the stored choice wins over the focus-driven check.
                Dispatcher.BeginInvoke(
                    Sub()
                        weekX.IsChecked = True
                    End Sub, DispatcherPriority.Background)
            Case 1
                Dispatcher.BeginInvoke(
                    Sub()
                        monthX.IsChecked = True
                    End Sub, DispatcherPriority.Background)
            Case 2
                Dispatcher.BeginInvoke(
                    Sub()
                        yearX.IsChecked = True
                    End Sub, DispatcherPriority.Background)
            Case 3
                Dispatcher.BeginInvoke(
                    Sub()
                        xX.IsChecked = True
                    End Sub, DispatcherPriority.Background)
            Case 4
                Dispatcher.BeginInvoke(
                    Sub()
                        chkFrei.IsChecked = True
                    End Sub, DispatcherPriority.Background)
            Case 5
                Dispatcher.BeginInvoke(
                    Sub()
                        chkKombi.IsChecked = True
                    End Sub, DispatcherPriority.Background)
        End Select
    End Sub

    Private Sub okButton_Click()
        Dim checkedBox As RadioButton = Nothing

        ' If several buttons reported checked, the last one in child order would be used; with
        ' none checked nothing happens.
        For Each rb As RadioButton In Meta.Children.OfType(Of RadioButton)()
            If (rb.IsChecked) Then checkedBox = rb
        Next

        If (Not checkedBox Is Nothing) Then
            Select Case checkedBox.Name
                Case "weekX"
                    model.MenuIndex = 0
                    Switcher.Switch(New Page1, model)
                Case "monthX"
                    model.MenuIndex = 1
                    Switcher.Switch(New Page11(1), model)
                Case "yearX"
                    model.MenuIndex = 2
                    Switcher.Switch(New Page11(2), model)
                Case "xX"
                    model.MenuIndex = 3
                    Switcher.Switch(New Page11(3), model)
                ' Free and combined dates store indexes 4 and 5.
                Case "chkFrei"
                    model.MenuIndex = 4
                    ' Index 4 opens the calendar with an empty date list.
                    Switcher.Switch(New KalenderFenster(New List(Of Date)()), model)
                Case "chkKombi"
                    model.MenuIndex = 5
                    Switcher.Switch(New KomiSerienControl(), model)
            End Select
        End If
    End Sub

#Region "Change CheckBoxes"
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private Sub OnPropertyChanged(name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
    End Sub

    Private Sub boxGotFocus(sender As Object, e As RoutedEventArgs)
        ' Focusing a button also checks it, so keyboard navigation changes the selection.
        DirectCast(sender, RadioButton).IsChecked = True
    End Sub
#End Region

    Private Sub UserControl_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.Key
            Case Key.F3
                ' F3 closes the whole hosting window, not just this menu.
                Window.GetWindow(Me).Close()
            Case Key.F4
                ' F4 acts like pressing OK.
                Call okButton_Click()
        End Select
    End Sub

    Private Sub weekX_Click(sender As Object, e As RoutedEventArgs) Handles weekX.Click
        ' Mode only records the clicked choice; navigation in okButton_Click goes by the checked
        ' button and MenuIndex instead.
        Mode = Serientermin.MenuItem.Weekly
    End Sub

    Private Sub monthX_Click(sender As Object, e As RoutedEventArgs) Handles monthX.Click
        Mode = Serientermin.MenuItem.Monthly
    End Sub

    Private Sub yearX_Click(sender As Object, e As RoutedEventArgs) Handles yearX.Click
        Mode = Serientermin.MenuItem.Yearly
    End Sub

    Private Sub xX_Click(sender As Object, e As RoutedEventArgs) Handles xX.Click
        Mode = Serientermin.MenuItem.Xly
    End Sub

    Private Sub chkKombi_Click(sender As Object, e As RoutedEventArgs) Handles chkKombi.Click
        Mode = Serientermin.MenuItem.Combined
    End Sub

End Class
