' Forwards password and user changes from the control's inputs to the ConnectionSettingsController
' held in DataContext, and fills both password boxes from it when the control loads. Password box
' values reach the controller through these command calls rather than through bindings, so each
' handler does nothing while DataContext is unset and throws InvalidCastException if it holds
' another type.
Imports System.Windows
Imports System.Windows.Controls

Public Class ConnectionSettingsUserControl

    Private Sub Text_PWD_PasswordChanged(sender As Object, e As RoutedEventArgs) Handles Text_PWD.PasswordChanged
        If Me.DataContext IsNot Nothing Then
            DirectCast(Me.DataContext, ConnectionSettingsController).PasswordChangedCommand.Execute(sender)
        End If
    End Sub

    Private Sub Text_AnwenderPWD_PasswordChanged(sender As Object, e As RoutedEventArgs) Handles Text_AnwenderPWD.PasswordChanged
        If Me.DataContext IsNot Nothing Then
            DirectCast(Me.DataContext, ConnectionSettingsController).UserPasswordChangedCommand.Execute(sender)
        End If
    End Sub

    Private Sub Text_Anwender_UserChanged(userName As String) Handles Text_Anwender.UserChanged
        If Me.DataContext IsNot Nothing Then
            DirectCast(Me.DataContext, ConnectionSettingsController).AltatecUserChangedCommand.Execute(userName)
        End If
    End Sub

    ''' <summary>
    ''' Copies values from the controller into the boxes; setting Password raises PasswordChanged,
    ''' so the same values are passed straight back through the two password commands.
    ''' </summary>
    Private Sub ConnectionSettingsUserControl_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If Me.DataContext IsNot Nothing Then
            Me.Text_PWD.Password = DirectCast(Me.DataContext, ConnectionSettingsController).Password
            Me.Text_AnwenderPWD.Password = DirectCast(Me.DataContext, ConnectionSettingsController).AltatecPassword
        End If
    End Sub


End Class
