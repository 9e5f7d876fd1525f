' Lets the user pick one mail account from the list passed in, placing the window in the
' lower-right corner of the work area. It preselects the account last stored under the key
' getEmailKonto. On OK or F4, the choice is written to the shared Account property and stored
' again under that key before the window closes.
Imports System.Windows
Imports System.Windows.Input

Partial Public Class SelectMailAccountDialog
    ''' <summary>
    ''' This is shared so the caller can read the choice after the dialog instance has closed. It
    ''' keeps its previous value when the window closes without saving.
    ''' </summary>
    Public Shared Property Account As String
    Public Shared Property Position As Windows.Point
    Public Shared Property OwnerCenter As Windows.Window

    Public Sub New(accounts As List(Of String))

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()


        ' WorkArea excludes the taskbar, so the window's bottom-right corner sits just above or
        ' beside it. This relies on the Width and Height that InitializeComponent has already set.
        Dim taskBarItem As System.Windows.Rect = SystemParameters.WorkArea
        Left = taskBarItem.Right - Me.Width
        Top = taskBarItem.Bottom - Me.Height

        TelerikThemeSelection.LadeAltatecFarben(Me.Resources, False)

        Background = AltatecFarben.AltatecHintergrund
        BorderBrush = AltatecFarben.TitelleistenHintergrund

        Select Case GardeBex.LantelixThemeManager.Theme
            Case GardeBex.Enums.Theme.dark
            Case GardeBex.Enums.Theme.blue
            Case GardeBex.Enums.Theme.light
            Case GardeBex.Enums.Theme.gray

        End Select

        cbxAccounts.ItemsSource = accounts
        Dim s As String = altatecClass.getREG("getEmailKonto", "")
        If String.IsNullOrEmpty(s) Then
            If cbxAccounts.Items.Count > 0 Then
                cbxAccounts.SelectedIndex = 0
            End If
        Else
            ' IndexOf returns -1 when the stored account is not in the list, which leaves nothing
            ' selected until the user picks an entry.
            cbxAccounts.SelectedIndex = accounts.IndexOf(s)
        End If


    End Sub

    Private Sub btnOK_Click(sender As Object, e As RoutedEventArgs)
        saveClose()
    End Sub

    Private Sub GridControl_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs)
        DragMove()
    End Sub

    Private Sub SelectMailAccountDialog_PreviewKeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.F4 Then
            saveClose()
        End If
    End Sub
    Private Sub saveClose()
        ' With no selection, the window stays open and neither Account nor the stored value
        ' changes.
        If cbxAccounts.SelectedIndex >= 0 Then
            Account = CStr(cbxAccounts.SelectedItem)
            altatecClass.WriteReg("getEmailKonto", Account)
            Me.Close()
        End If
    End Sub

    Private Sub SelectMailAccountDialog_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded, MyBase.Loaded
        ' Focusing the combo box lets the user choose with the keyboard and confirm with F4
        ' straight away.
        cbxAccounts.Focus()
    End Sub
End Class
