' Asks for a title for a table field and a default value for it. The title box is prefilled with
' the trimmed field name. When the panel loads, it builds a single SQLColumn at Position 1 from
' the type, table and field passed to the constructor, with its entry count taken from
' AuswertungenSQL.GetDistinctCount, and shows it in one TableTypeControl. Confirming with the
' button, F4 or Return copies the text into Titel and closes the dialog. Wert reads the value back
' from that control's column.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Interaction logic for WhereTagTitelDialog.xaml
''' </summary>
Partial Public Class TagTitleDialog

    Public Property Titel As String

    Public ReadOnly Property Wert As Object
        Get
            ' myControl exists only after ControlPanel has loaded, so Wert can be read only after
            ' that.
            Return myControl.Column.Value
        End Get
    End Property

    Private Property myControl As TableTypeControl
    Private Property tabelle As String
    Private feld As String
    Private _typ As String
    Public Sub New(feldName As String, typ As String, tabellenName As String)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Code nach dem Aufruf von InitializeComponent hinzu.
        _typ = typ
        tabelle = tabellenName
        ' The trimmed name serves as both the title prefill and Spaltenname.
        feld = feldName.Trim
        txtTitel.Text = feld

    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click
        Weiter()
    End Sub

    Private Sub btnAbbrechen_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbrechen.Click
        Abbruch()
    End Sub

    Private Sub Weiter()
        ' Titel is assigned only here, so it stays unset unless the dialog is confirmed.
        Titel = txtTitel.Text
        Close()
    End Sub

    Private Sub Abbruch()
        'No Action is needed
    End Sub

    ''' <summary>
    ''' KeyDown bubbles up from the focused control, so it reaches this handler only when that
    ''' control has not handled the key.
    ''' </summary>
    Private Sub WhereTagTitelDialog_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        Select Case e.Key
            Case Key.F4, Key.Return
                Weiter()
            Case Key.F3
                Abbruch()
        End Select

    End Sub

    Private Sub LantelixWindowControl_Loaded(sender As Object, e As RoutedEventArgs)
        txtTitel.Focus()
    End Sub

    Private Sub ControlPanel_Loaded(sender As Object, e As RoutedEventArgs) Handles ControlPanel.Loaded
        ' Loaded can repeat, and the check keeps exactly one control in the panel.
        If ControlPanel.Children.Count = 0 Then
            ControlPanel.Tag = _typ
            Dim col As New SQLColumn With {
                .Position = 1,
                .Type = _typ,
                .Name = "Default-Wert",
                .Table = tabelle,
                .Spaltenname = feld,
                .EntryCount = AuswertungenSQL.GetDistinctCount(tabelle, feld)
                }
            Dim colEntries As List(Of String) = col.ColumnEntries
            myControl = New TableTypeControl(col, Me, True)
            ControlPanel.Children.Add(myControl)
        End If

    End Sub
End Class
