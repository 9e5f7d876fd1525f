' A WPF dialog edits one Exchange sync record that serves as its DataContext. Password boxes and
' the version list are filled from the record when they load, and a version choice is written back
' as soon as it changes. Confirming (button or F4) copies both passwords into the record, then
' saves or updates it according to the constructor flag, and closes. Cancelling (button or F3)
' closes without writing anything. A test button checks the connection using the record's current
' values.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports brinoFen
Imports Telerik.Windows.Controls
Imports brinoFen.GardeBex
Imports Telerik.Windows.Data
Imports brinoFen.altatecClass

Public Class ExchangeSyncFenster
    Property SyncEntity As ExchangeSyncEntity
    ''' <summary>
    ''' This is set only by the constructor. It chooses Save or Update in Weiter and collapses the
    ''' panel for new records.
    ''' </summary>
    Dim _isNew As Boolean
    Sub New(exchangeSync As ExchangeSyncEntity, Optional isNew As Boolean = False)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.SyncEntity = exchangeSync
        Me.DataContext = Me.SyncEntity
        _isNew = isNew

    End Sub

    Private Sub Weiter()
        ' Focus moves through both text boxes so that the one being edited loses focus. Text
        ' bindings that update on lost focus then push their values into the record before it is
        ' stored.
        Me.txtEmailadresse.Focus()
        Me.txtURL.Focus()
        ' PasswordBox.Password cannot be data-bound, so both secrets must be copied explicitly
        ' before saving.
        Me.SyncEntity.Passwort = passDBPWD.Password
        Me.SyncEntity.FSchluessel = passFSchluessel.Password
        If _isNew Then
            Me.SyncEntity.Save()
        Else
            Me.SyncEntity.Update()
        End If
        Me.Close()
    End Sub
    Private Sub Abbruch()
        Me.Close()
    End Sub

    Private Sub btnAbbruch_Click(sender As Object, e As RoutedEventArgs) Handles btnAbbruch.Click
        Abbruch()
    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As RoutedEventArgs) Handles btnWeiter.Click
        Weiter()
    End Sub

    Private Sub ExchangeSyncFenster_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.Key
            Case Key.F3
                Abbruch()
            Case Key.F4
                Weiter()
            Case Key.F11
                ' F11 paints the window red and shows a color value together with the new
                ' background in a message box.
                lantelixWindow.Background = Brushes.Red
                MsgBox(AltatecFarben.EMISBC.ToString & vbCrLf & lantelixWindow.Background.ToString)
        End Select
    End Sub

    Private Sub AnwenderLoaded()
        Dim anw As String = Convert.ToString(0)
        ' Only users whose AnwenderInaktiv is 0 are listed, and null names are skipped. If the
        ' table is null, the list stays empty. The record's user is then preselected.
        Dim _tab As DataTable = altatecClass.getDataTable("SELECT username FROM s_user WHERE AnwenderInaktiv = 0", anw, "")
        Dim myAnwender As New List(Of String)
        If _tab IsNot Nothing Then
            For Each _row As DataRow In _tab.Rows
                If Not IsDBNull(_row("username")) Then myAnwender.Add(_row("username"))
            Next
        End If
        Me.cbxAnwender.ItemsSource = myAnwender
        Me.cbxAnwender.SelectedValue = SyncEntity.Anwender
    End Sub

    Private Sub cbxExchangeVersion_Loaded(sender As Object, e As RoutedEventArgs) Handles cbxExchangeVersion.Loaded
        Me.cbxExchangeVersion.ItemsSource = New String() {"Exchange2007_SP1", _
                                                          "Exchange2010", _
                                                          "Exchange2010_SP1", _
                                                          "Exchange2010_SP2", _
                                                          "Exchange2013", _
                                                          "Exchange2013_SP1"}
        ' The stored version is used directly as a list index, so its numeric order must match the
        ' array. For example, 0 selects Exchange2007_SP1 and 4 selects Exchange2013.
        Me.cbxExchangeVersion.SelectedIndex = SyncEntity.ExchangeVersion
    End Sub

    Private Sub passFSchluessel_Loaded(sender As Object, e As RoutedEventArgs) Handles passFSchluessel.Loaded
        Me.passFSchluessel.Password = SyncEntity.FSchluessel
    End Sub

    Private Sub passDBPWD_Loaded(sender As Object, e As RoutedEventArgs) Handles passDBPWD.Loaded
        Me.passDBPWD.Password = SyncEntity.Passwort
    End Sub

    Private Sub StackPanel_Loaded(sender As Object, e As RoutedEventArgs)
        If _isNew Then
            ' For a new record, whichever StackPanel raises this event is hidden.
            DirectCast(sender, System.Windows.Controls.StackPanel).Visibility = System.Windows.Visibility.Collapsed
        End If
    End Sub

    Private Sub cbxExchangeVersion_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles cbxExchangeVersion.SelectionChanged
        Try
            ' The selected string is converted back to a version value. Any conversion error is
            ' swallowed, which leaves the previous version unchanged.
            SyncEntity.ExchangeVersion = New ExchangeVersionConverter().ConvertBack(Me.cbxExchangeVersion.SelectedValue, Nothing, Nothing, Nothing)
        Catch ex As Exception
            'leer
        End Try
    End Sub

    Private Sub btnTest_Click(sender As Object, e As RoutedEventArgs) Handles btnTest.Click
        ' An empty result means the connection succeeded. Otherwise the returned text is appended
        ' to the failure message as the reason.
        Dim mystrMsg As String = altatecExchangeSyncStart.getExchangesConnectionOK_JN(CInt(SyncEntity.ExchangeVersion), SyncEntity.Emailadresse, SyncEntity.Passwort, SyncEntity.Domain, SyncEntity.myURL, SyncEntity.DefaultCredentials, SyncEntity.Trace)
        If String.IsNullOrEmpty(mystrMsg) Then
            altatecClass.MsgBox2("Die Verbindung ist OK.", MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        Else
            altatecClass.MsgBox2("Es kann keine Verbindung aufgebaut werden." & vbCrLf & vbCrLf & mystrMsg, MessageBoxButton.OK, "Information!", MessageBoxImage.Information, MessageBoxOptions.None)
        End If

    End Sub

    Private Sub passDBPWD_PasswordChanged(sender As Object, e As RoutedEventArgs) Handles passDBPWD.PasswordChanged
        ' This keeps the record's password current while typing, so the test button sees it before
        ' confirming.
        SyncEntity.Passwort = passDBPWD.Password
    End Sub
End Class
