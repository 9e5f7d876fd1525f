' Provides a WPF editor for the filter value of one SQLColumn, which it writes back into
' Column.Value. The constructor tags ControlPanel with the column type and entry count, and turns
' on period mode for datetime columns whose value is wrapped in "%". The two date pickers build a
' range string from dt1 and dt2, while the period combo box reads the value with its "%" signs
' removed. IstZeitRaumDatum raises PropertyChanged, so bound parts of the view follow each switch.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Data
Imports System.Windows.Input
Imports Telerik.Windows.Controls

Partial Public Class TableTypeControl
    Inherits UserControl
    Implements INotifyPropertyChanged

    Private Shared FIRST_DATE As New DateTime(1900, 1, 1)
    Public Property Column() As SQLColumn
    Private parentWindow As Window

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Property dt1 As DateTime
    ' An upper bound not yet picked stays open (DateTime.MaxValue).
    Public Property dt2 As DateTime = DateTime.MaxValue

    Private Sub myPropertyChanged(ByVal name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
    End Sub

    Private _istZeitraum As Boolean = False
    Public Property IstZeitRaumDatum As Boolean
        Get
            Return _istZeitraum
        End Get
        Set(value As Boolean)
            _istZeitraum = value
            myPropertyChanged("IstZeitRaumDatum")
        End Set
    End Property

    ''' <summary>
    ''' Column is set before InitializeComponent and ControlPanel.Tag is set after it. Period mode
    ''' only needs a value that starts and ends with "%", so a lone "%" also counts.
    ''' </summary>
    Public Sub New(ByRef sqlCol As SQLColumn,
                   win As Window,
                   Optional ByVal def As Boolean = False)
        Column = sqlCol
        InitializeComponent()
        IsDefinition = def

        ' The tag has the form type and count joined by "|", for example "datetime|3". The
        ' converter in RadDateTimePicker_Loaded reads this tag.
        ControlPanel.Tag = sqlCol.Type & "|" & sqlCol.EntryCount

        ' Tag is typed Object, so these calls bind late. Lower-casing it makes the "datetime"
        ' check ignore case.
        If ControlPanel.Tag.tolower().startswith("datetime") AndAlso
           Not String.IsNullOrEmpty(Column.Value) Then
            If Column.Value.StartsWith("%") And Column.Value.EndsWith("%") Then
                Me.IstZeitRaumDatum = True
            End If
        End If

        parentWindow = win
    End Sub

    ''' <summary>
    ''' Focuses the first Control found under ControlPanel, unless that control is a RadComboBox. If
    ''' there is no control, nothing happens.
    ''' </summary>
    Public Sub SetFocused()
        Dim cont = ControlPanel.ChildrenOfType(Of Control)().FirstOrDefault()
        If cont IsNot Nothing AndAlso cont.GetType() IsNot GetType(RadComboBox) Then cont.Focus()
    End Sub

    Public Property IsDefinition As Boolean

    Private Sub RadComboBox_PreviewKeyDown(sender As Object, e As KeyEventArgs)
    End Sub

    Private Sub RadDateTimePicker_Loaded(sender As Object, e As RoutedEventArgs)
        Dim timePicker = DirectCast(sender, RadDateTimePicker)
        ' Each picker gets a German culture with a day.month.year short date, for example
        ' 09.03.2024.
        timePicker.Culture = New Globalization.CultureInfo("de-DE")
        timePicker.Culture.DateTimeFormat = New Globalization.DateTimeFormatInfo With {.ShortDatePattern = "dd.MM.yyyy"}
        Dim miBinding As New MultiBinding() With {.Converter = New TimePickerSelectionSwapButtonVisibilityConverter}
        miBinding.Bindings.Add(New Binding("IsDefinition") With {.Source = Me})
        miBinding.Bindings.Add(New Binding("Tag") With {.Source = Me.ControlPanel})
        ' The picker shows or hides according to IsDefinition and the panel tag. It updates when
        ' either of them changes.
        timePicker.SetBinding(VisibilityProperty, miBinding)
    End Sub

    Private Sub CheckBox_MouseRightButtonDown(sender As Object, e As MouseButtonEventArgs)
        ' A right click sets the box to null, which shows it as indeterminate.
        DirectCast(sender, CheckBox).IsChecked = Nothing
    End Sub

    Private Sub swapTimeControl_Click()
        Me.IstZeitRaumDatum = Not IstZeitRaumDatum
        ' Entering period mode resets the value to "%%". Leaving it keeps whatever value was
        ' there.
        If Me.IstZeitRaumDatum Then Column.Value = "%%"
    End Sub

    Private Sub comboDatum_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        ' In definition mode the value is never written. The picker named "comboDatum" sets the
        ' lower bound, and any other picker sets the upper bound.
        If Not IsDefinition Then
            Dim rdtp = DirectCast(sender, RadDateTimePicker)
            If Not rdtp.SelectedValue.HasValue Then Return
            Dim d = CStr(rdtp.SelectedValue.Value)
            Column.AddBetween = True
            If "comboDatum".Equals(rdtp.Name) Then
                dt1 = rdtp.SelectedValue.Value
            Else
                dt2 = rdtp.SelectedValue.Value
            End If
            ' Rebuilds both bounds on every pick, so a lower bound not yet picked stays at DateTime's
            ' default of year 1, written "1-1-1 0:0:0", and an upper bound at DateTime.MaxValue.
            ' Parts are not zero-padded, so 9:07:00 becomes "9:7:0". The value carries only the
            ' inner "' AND '" quotes.
            Column.Value = String.Format("{0}-{1}-{2} {3}:{4}:{5}' AND '{6}-{7}-{8} {9}:{10}:{11}", dt1.Year, dt1.Month, dt1.Day, dt1.Hour, dt1.Minute, dt1.Second, dt2.Year, dt2.Month, dt2.Day, dt2.Hour, dt2.Minute, dt2.Second)
        End If
    End Sub

    Private Sub ComboZeitraum_Loaded(sender As Object, e As RoutedEventArgs)
        If Column.Value IsNot Nothing Then
            ' "%%" becomes an empty string, so the combo box selects the item whose value is "".
            DirectCast(sender, RadComboBox).SelectedValue = Column.Value.Replace("%", String.Empty)
        End If
    End Sub

    Private Sub ComboZeitraum_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
    End Sub
End Class
