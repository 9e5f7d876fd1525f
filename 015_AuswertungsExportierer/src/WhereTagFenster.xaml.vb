' Collects values for a list of SQL columns, one TableTypeControl per column, and reports the
' outcome through IsOk and Aborted for the caller to read after closing. Controls are built once
' when ControlPanel loads, after which the window sizes to its content and stays centred. Weiter
' or F4 confirms; Abbruch or F3 cancels.
Imports System.Windows
Imports System.Windows.Input

Public Class WhereTagFenster

    '''''''''''''''''''''''''
    ''' PROPERTIES
    '''''''''''''''''''''''''

    Public Property ColumnList As List(Of SQLColumn)

    ''' <summary>
    ''' Starts True and is only ever cleared, by closeWhereTagFenster when a column has an empty
    ''' Value.
    ''' </summary>
    Public Property IsOk As Boolean = True

    ''' <summary>
    ''' Defaults to True, so closing the window any way other than confirming counts as aborted.
    ''' </summary>
    Public Property Aborted As Boolean = True

    Public Property SQL As String

    ''' <summary>
    ''' soll anzeigen ob das Control schon ausgerichtet werden kann
    ''' da mit MinWidth/MinHeight nicht hingehaut
    ''' und Fensterkleiner als Pane-Grösse
    ''' </summary>
    ''' <remarks></remarks>
    Private readyToMove As Boolean = False

    '''''''''''''''''''
    ''' Constructor
    '''''''''''''''''''

    Public Sub New(ByVal colList As List(Of SQLColumn))
        InitializeComponent()
        Me.ColumnList = New List(Of SQLColumn)
        ' A new list sorted by Position; the controls are later created in this order.
        Me.ColumnList.AddRange(From c As SQLColumn In colList Order By c.Position)
        DataContext = Me
    End Sub


    Private Sub ControlPanel_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles ControlPanel.Loaded
        If ControlPanel.Children.Count <= 0 Then 'sonst wird listentry 2x eingetragen
            For Each col As SQLColumn In ColumnList
                ControlPanel.Children.Add(New TableTypeControl(col, Me))
            Next
            ' Centring in the SizeChanged handler only starts once the controls exist.
            Me.readyToMove = True
            Me.SizeToContent = System.Windows.SizeToContent.Height
            CType(ControlPanel.Children(0), TableTypeControl).SetFocused()
        End If

    End Sub

    Private Sub WhereTagFenster_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown


    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click
        closeWhereTagFenster()
    End Sub

    Private Sub closeWhereTagFenster()
        For Each colum As SQLColumn In Me.ColumnList
            If String.IsNullOrEmpty(colum.Value) Then
                IsOk = False
                Exit For
            End If
        Next
        Aborted = False
        Me.Close()
    End Sub

    Private Sub LantelixWindowControl_SizeChanged(sender As Object, e As System.Windows.SizeChangedEventArgs)

        If readyToMove Then
            ' Shifts by half the size change to keep the centre fixed: growing from 300 to 400
            ' pixels high moves Top up by 50.
            Me.Top += (e.PreviousSize.Height - e.NewSize.Height) / 2
            Me.Left += (e.PreviousSize.Width - e.NewSize.Width) / 2
        End If

    End Sub

    Private Sub btnAbbruch_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbruch.Click
        Aborted = True
        Me.Close()
    End Sub

    Private Sub WhereTagFenster_PreviewKeyDown(sender As Object, e As KeyEventArgs) Handles Me.PreviewKeyDown

        Select Case e.Key
            Case Key.F1
                Dim tt = CType(ControlPanel.Children(0), TableTypeControl)
                ' Marking the key handled in the preview stage stops it from reaching the KeyDown
                ' handler and child controls.
                e.Handled = True
            Case Key.F3
                Aborted = True
                e.Handled = True
                Close()
            Case Key.F4
                e.Handled = True
                closeWhereTagFenster()
            Case Key.F2
            Case Else
        End Select
    End Sub
End Class
