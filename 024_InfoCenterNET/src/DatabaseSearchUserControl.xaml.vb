' Wires a search text box and a results list view to a DatabaseSearchController held as
' DataContext. Typing pushes the text into the controller's Query, and Down or Return moves focus
' to the first result. In the list, Return passes the selected item to the controller's
' SelectedItemChangedCommand. Up pressed while the first row is already selected sends focus back
' to the search box. Handlers act only when DataContext is exactly that controller type, and many
' swallow exceptions.
Imports System.Windows
Imports System.Windows.Controls
Public Class DatabaseSearchUserControl

    Private Sub TextBox_TextChanged(sender As System.Object, e As System.Windows.Controls.TextChangedEventArgs)
        If Me.DataContext IsNot Nothing Then
            ' An exact type comparison, so a subclass of the controller would not receive the
            ' query.
            If Me.DataContext.GetType = GetType(DatabaseSearchController) Then
                DirectCast(Me.DataContext, DatabaseSearchController).Query = DirectCast(sender, TextBox).Text
            End If
        End If
    End Sub

    Private Sub TextBox_KeyUp(sender As System.Object, e As System.Windows.Input.KeyEventArgs)
        If e.Key = Input.Key.Down Or e.Key = Input.Key.Return Then
            FocusOnResults()
        End If

    End Sub

    Private Sub FocusOnResults()
        Try
            ' Selecting row 0 before focusing means the arrow keys then move from the top of the
            ' list.
            ResultsListView.SelectedIndex = 0
            ResultsListView.Focus()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Index the list had before the current Up press, or -1 until the first press.
    ''' </summary>
    Private upStartIndex As Integer = -1

    Private Sub ResultsListView_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles ResultsListView.PreviewKeyDown
        ' Captured in the preview stage because by KeyUp the list has already moved the selection.
        ' For example, Up on row 1 records 1 and leaves focus in the list, while Up on row 0
        ' records 0.
        If e.Key = Input.Key.Up Then upStartIndex = ResultsListView.SelectedIndex
    End Sub

    Private Sub ResultsListView_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles ResultsListView.KeyUp
        If e.Key = Input.Key.Return Then
            If Me.DataContext IsNot Nothing Then
                If Me.DataContext.GetType = GetType(DatabaseSearchController) Then
                    Try
                        DirectCast(Me.DataContext, DatabaseSearchController).SelectedItemChangedCommand.Execute(ResultsListView.SelectedItem)
                    Catch ex As Exception
                        Return
                    End Try

                End If
            End If

        End If

        If e.Key = Input.Key.Up And upStartIndex = 0 Then

            Try
                ' Assigns Query its current value so the controller's setter runs again for the
                ' same text.
                DirectCast(Me.DataContext, DatabaseSearchController).Query = DirectCast(Me.DataContext, DatabaseSearchController).Query
                ResultsListView.SelectedItem = Nothing
                SearchTextBox.SelectAll()
                SearchTextBox.Focus()
            Catch ex As Exception

            End Try

        End If
    End Sub

    Private Sub ComboBox_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs)
        Try
            ' Clears the selection right after any change, so the box never keeps a chosen item.
            DirectCast(sender, ComboBox).SelectedItem = Nothing
        Catch ex As Exception

        End Try
    End Sub
End Class
