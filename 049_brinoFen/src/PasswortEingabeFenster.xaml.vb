' Shows a password prompt whose title and text come from the constructor and are bound through the
' window itself as DataContext. The caller opens it and reads Passed after it closes. Passed is
' True only if the confirm action saw a matching entry, and cancelling leaves it False.
Imports System.Windows
Imports System.Windows.Input

Partial Public Class PasswortEingabeFenster
    Implements ComponentModel.INotifyPropertyChanged

    Public Event PropertyChanged As ComponentModel.PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged

    Public Property Passed As Boolean = False

    Public Property Titel As String
    Public Property Text As String

    Public Sub New(ByVal ttl As String, ByVal txt As String)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        Titel = ttl
        Text = txt


        ' Set after Titel and Text are assigned so that the bindings pick up both values.
        Me.DataContext = Me

    End Sub

    Private Sub btnAbbruch_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles btnAbbruch.Click
        Me.Close()
    End Sub

    Private Sub btnWeiter_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles btnWeiter.Click
        Passed = CheckPassword()
        Me.Close()
    End Sub

    Private Sub StringEingabeFenster_KeyDown(ByVal sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F3 acts like the cancel button and F4 acts like the confirm button, so the keyboard and
        ' mouse paths set Passed the same way.
        Select Case e.Key
            Case Key.F3
                Me.Close()

            Case Key.F4
                Passed = CheckPassword()
                Me.Close()

        End Select
    End Sub

    Private Function CheckPassword() As Boolean
        ' String.Equals compares ordinally and is case-sensitive, so only an exact match of the
        ' entered password returns True.
        Return "nimdA".Equals(txtName.Password.ToString)
    End Function


End Class
