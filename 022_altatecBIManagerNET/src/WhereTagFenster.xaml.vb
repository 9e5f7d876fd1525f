' Shows one TableTypeControl per SQL column, in Position order, and collects a value for each
' before closing. The constructor copies and sorts the columns, and the panel's Loaded handler
' builds the controls once. Continuing by button, Return or F4 runs closeWhereTagFenster. That
' sets IsOk to False if any column still has an empty Value, then clears Aborted and closes.
' Cancelling by button or F3 leaves Aborted True. Callers read Aborted and IsOk after the window
' closes, and closing the window any other way also reports Aborted.
Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Interaction logic for WhereTagFenster.xaml
''' </summary>
Partial Public Class WhereClauseControl

    Public Property ColumnList As List(Of SQLColumn)
    Public Property IsOk As Boolean = True
    Public Property Aborted As Boolean = True
    Public Property SQL As String

#Region " Verschieben verhindern "

    'Verhindert die Resize bei größerwerden Fensters
    Private readyToMove As Boolean = False

#End Region

    Public Sub New(colList As List(Of SQLColumn))

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        ColumnList = New List(Of SQLColumn)
        ' The sorted columns go into a new list, so the caller's list itself is not reordered.
        ColumnList.AddRange(From c In colList Order By c.Position)
        ' Binding to the window itself lets the XAML bind directly to ColumnList and the other
        ' properties.
        DataContext = Me

    End Sub

    Private Sub ControlPanel_Loaded(sender As Object, e As RoutedEventArgs) Handles ControlPanel.Loaded
        ' Loaded can fire more than once, and this guard keeps the controls from being added
        ' twice.
        If ControlPanel.Children.Count > 0 Then
            Exit Sub
        End If
        For Each c As SQLColumn In ColumnList
            ControlPanel.Children.Add(New TableTypeControl(c, Me, False))
        Next
        ' The flag is set before sizing to content, so the growth caused by the new controls
        ' already triggers the recentering in the SizeChanged handler.
        readyToMove = True 'Verhindert die Resize bei größerwerden Fensters
        SizeToContent = SizeToContent.Height

        ' This needs ColumnList to hold at least one column.
        Dim firstColumn As TableTypeControl = ControlPanel.Children(0)
        firstColumn.SetFocused()
    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click
        closeWhereTagFenster()
    End Sub

    Private Sub closeWhereTagFenster()
        For Each c As SQLColumn In ColumnList
            ' One null or empty value is enough to mark the result not OK, but the window still
            ' closes as not aborted.
            If String.IsNullOrEmpty(c.Value) Then
                Me.IsOk = False
                Exit For
            End If
        Next
        Me.Aborted = False
        Close()
    End Sub

    Private Sub LantelixWindowControl_SizeChanged(sender As Object, e As SizeChangedEventArgs)
        'Verhindert die Resize bei größerwerden Fensters
        If readyToMove Then
            ' Half the size change is shifted, so the window stays centred. For example, a height
            ' change from 200 to 300 moves Top by -50.
            Top = Top + (e.PreviousSize.Height - e.NewSize.Height) / 2
            Left = Left + (e.PreviousSize.Width - e.NewSize.Width) / 2
        End If

    End Sub

    Private Sub btnAbbruch_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbruch.Click
        Aborted = True
        Close()
    End Sub

    ''' <summary>
    ''' PreviewKeyDown sees keys before the focused child control does, and Handled stops them from
    ''' reaching it.
    ''' </summary>
    Private Sub WhereTagFenster_PreviewKeyDown(sender As Object, e As KeyEventArgs) Handles Me.PreviewKeyDown
        Select Case e.Key
            Case Key.F1
                Dim firstColumn As TableTypeControl = ControlPanel.Children(0)
                firstColumn.SetFocused()
                e.Handled = True
            Case Key.F3
                Aborted = True
                e.Handled = True
                Close()
            Case Key.Return, Key.F4
                e.Handled = True
                closeWhereTagFenster()
        End Select

    End Sub
End Class
