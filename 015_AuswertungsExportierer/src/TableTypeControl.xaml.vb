' Input control for one SQLColumn. It stores the column and writes its type and entry count into
' ControlPanel.Tag. It also sets default dates for from/to pickers and lets a right-click reset a
' checkbox.
Imports System.Windows
Imports System.Windows.Controls
Imports Telerik.Windows.Controls


Public Class TableTypeControl
    Inherits UserControl
    Public Property Column As SQLColumn
    Private parentWindow As Window
    ''' <summary>
    ''' Erstellt ein neues Control
    ''' </summary>
    ''' <param name="sqlCol">Die zu erstellende SQL Spalte</param>
    ''' <param name="win">Das einfügende Fenster</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef sqlCol As SQLColumn, win As Window)
        Column = sqlCol
        ' Dieser Aufruf ist erforderlich.
        Me.InitializeComponent()
        ' The value is joined with a pipe, so an entry count of 2 ends in "|2".
        ControlPanel.Tag = sqlCol.Type & "|" & sqlCol.EntryCount
        parentWindow = win
    End Sub

    Sub SetFocused()
        ' First throws if the panel holds no Control. A RadComboBox that comes first is not
        ' focused.
        Dim child As Control = ControlPanel.ChildrenOfType(Of Control)().First
        If Not child.GetType Is GetType(RadComboBox) Then child.Focus()
    End Sub

    Private Sub RadComboBox_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs)
    End Sub

    Private Sub RadDateTimePicker_Loaded(sender As Object, e As RoutedEventArgs)
        Dim radPicker As RadDateTimePicker = CType(sender, RadDateTimePicker)
        ' Only labels ending in " von:" or " bis:" get a default of today at 00:00. A " bis" label
        ' then gets 0:00 + 23 h + 30 min = 23:30.
        If txtBezeichnung.Text.EndsWith(" von:") Or txtBezeichnung.Text.EndsWith(" bis:") Then
            radPicker.SelectedValue = Date.Now.Date
            If txtBezeichnung.Text.Contains(" bis") Then
                radPicker.SelectedValue = radPicker.SelectedDate.Value.AddHours(23)
                radPicker.SelectedValue = radPicker.SelectedValue.Value.AddMinutes(30)
            End If
        End If
    End Sub

    Private Sub CheckBox_MouseRightButtonDown(sender As Object, e As Input.MouseButtonEventArgs)
        Dim boxControl As CheckBox = sender
        ' Nothing puts the box into its indeterminate third state.
        boxControl.IsChecked = Nothing
    End Sub
End Class
