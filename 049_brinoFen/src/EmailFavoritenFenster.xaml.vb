' Dialog that lists user names and e-mail addresses from s_user in a grid, lets the user narrow
' them by typing a name fragment, and exposes the chosen address through EMail once the window
' closes. The list is loaded lazily by NutzerEmails on its first access from the constructor; the
' filter builds a separate list from it and swaps the grid source. The closing handler copies the
' selected row's address. The buttons and keys that clear the selection first therefore close
' without a result, while the others keep it.
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class EmailFavoritenFenster
    Implements ComponentModel.INotifyPropertyChanged

    Private _nutzerEmails As List(Of NutzerEmailAdresse)
    Private _tempNutzerMails As List(Of NutzerEmailAdresse)
    Private isWaiting As Boolean = False
    Public Property EMail As String

    Public Property NutzerEmails As List(Of NutzerEmailAdresse)
        Get
            Dim errmsg As String = ""
            If _nutzerEmails Is Nothing Then
                _nutzerEmails = New List(Of NutzerEmailAdresse)
                ' coalesce turns NULL columns into empty strings, so the CStr calls below cannot
                ' meet DBNull; if no table comes back, the list stays empty.
                Dim Daten = altatecClass.getDataTable("SELECT coalesce(UserName, ''), coalesce(UserEmail, '') FROM s_user", errmsg, "")
                If Daten IsNot Nothing Then
                    For Each row As DataRow In Daten.Rows
                        _nutzerEmails.Add(New NutzerEmailAdresse(CStr(row(0)), CStr(row(1))))
                    Next
                End If
            End If
            Return _nutzerEmails
        End Get
        Set(value As List(Of NutzerEmailAdresse))
            _nutzerEmails = value
        End Set
    End Property

    Public Sub New()
        WindowStartupLocation = WindowStartupLocation.CenterScreen
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        Tabelle.KeyboardCommandProvider = New MyGridViewKeyboardProvider(Tabelle)
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        _tempNutzerMails = New List(Of NutzerEmailAdresse)
        Tabelle.ItemsSource = NutzerEmails
    End Sub

    Public Event PropertyChanged As ComponentModel.PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged
    Private Sub MyPropertyChanged(name As String)
        RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(name))
    End Sub

    Private Sub FilterTextbox_TextChanged(sender As Object, e As TextChangedEventArgs) Handles FilterTextbox.TextChanged
        If Not isWaiting Then
            isWaiting = True
            ' Debounce: only the first keystroke while no wait is pending starts a thread. After
            ' 500 ms it reads the filter text current at that moment, so later keystrokes within
            ' the wait are still included.
            Dim taskTheatAusfuehren As New System.Threading.Thread(Sub()
                                                                       System.Threading.Thread.Sleep(500)
                                                                       isWaiting = False
                                                                       Dispatcher.BeginInvoke(New Action(Sub()
                                                                                                             ' Case-insensitive substring match on the user name
                                                                                                             ' only, always against the full loaded list, so an
                                                                                                             ' empty filter shows every entry again.
                                                                                                             _tempNutzerMails = _nutzerEmails.Where(Function(email) email.UserName.ToLower.Contains(FilterTextbox.Text.ToLower)).ToList
                                                                                                             Tabelle.ItemsSource = _tempNutzerMails
                                                                                                         End Sub))
                                                                   End Sub)
            taskTheatAusfuehren.Start()

        End If

    End Sub

    Private Sub weiterButton_Click(sender As Object, e As RoutedEventArgs) Handles weiterButton.Click
        ' Clearing the selection before Close keeps the closing handler from setting EMail, so the
        ' window closes without a choice.
        Tabelle.SelectedItem = Nothing
        Me.Close()
    End Sub

    Private Sub Window_Closing(sender As Object, e As ComponentModel.CancelEventArgs)
        If Tabelle.SelectedItem IsNot Nothing Then EMail = CType(Tabelle.SelectedItem, NutzerEmailAdresse).UserEmail

    End Sub

    Private Sub Tabelle_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Tabelle.KeyUp
        Select Case e.Key
            Case Input.Key.Return
                Me.Close()
        End Select
    End Sub

    Private Sub uebernehmenButton_Click(sender As Object, e As RoutedEventArgs) Handles uebernehmenButton.Click
        Me.Close()
    End Sub

    Private Sub Window_KeyUp(sender As Object, e As Input.KeyEventArgs)
        Select Case e.Key
            ' F3 behaves like weiterButton (no result), and F4 like uebernehmenButton (keeps the
            ' selection).
            Case Input.Key.F3
                Tabelle.SelectedItem = Nothing
                Me.Close()
            Case Input.Key.F4
                Me.Close()
        End Select
    End Sub

    Public Class NutzerEmailAdresse
        Public Sub New(name As String, email As String)
            Me.UserName = name
            Me.UserEmail = email
        End Sub
        Public Property UserName As String
        Public Property UserEmail As String
    End Class
End Class
