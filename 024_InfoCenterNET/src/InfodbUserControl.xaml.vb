' Code-behind for an edit form whose DataContext is an Infodb entity. On load, and when the two
' custom text boxes gain focus, the inner TextFeld text box is focused and its text selected. The
' description box instead places the caret at the end. Saving checks Kurzbeschreibung with
' NewItemValidationRule and then looks for a name clash within the parent Ordner. Only then does
' it run the entity's own SaveCommand, refresh the entity and show its TSTAMP. The SaveCommand
' property exposes the same save handler as a command. When the grid's DataContext changes, a "not
' yet saved" hint is shown for entities that do not exist yet.
Imports System.Windows
Imports System.Windows.Controls
Imports InfoCenter.NET.Entities
Imports brinoFen.Entities
Public Class InfodbUserControl


    Public ReadOnly Property SaveCommand As System.Windows.Input.ICommand
        Get
            ' A new command is built on every read, and it calls the click handler directly. The
            ' handler ignores both the sender and the event arguments.
            Return New Telerik.Windows.Controls.DelegateCommand(Sub(ox) SaveButton_Click(SaveButton, Nothing))
        End Get
    End Property

    Private Sub InfodbUserControl_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        SelectText(QuelleAltatecTextBox.TextFeld)
    End Sub

    Private Sub QuelleAltatecTextBox_GotFocus(sender As Object, e As System.Windows.RoutedEventArgs) Handles QuelleAltatecTextBox.GotFocus
        SelectText(QuelleAltatecTextBox.TextFeld)
    End Sub

    Private Sub QuelleAltatecTextBox_TextBoxGotFocus(sender As Object, e As System.Windows.RoutedEventArgs) Handles QuelleAltatecTextBox.TextBoxGotFocus
        SelectText(QuelleAltatecTextBox.TextFeld)
    End Sub

    Private Sub KurzbeschreibungAltatecTextBox_GotFocus(sender As Object, e As System.Windows.RoutedEventArgs) Handles KurzbeschreibungAltatecTextBox.GotFocus
        SelectText(KurzbeschreibungAltatecTextBox.TextFeld)
    End Sub

    Private Sub KurzbeschreibungAltatecTextBox_TextBoxGotFocus(sender As Object, e As System.Windows.RoutedEventArgs) Handles KurzbeschreibungAltatecTextBox.TextBoxGotFocus
        SelectText(KurzbeschreibungAltatecTextBox.TextFeld)
    End Sub


    Private Sub BeschreibungTextBox_GotFocus(sender As Object, e As System.Windows.RoutedEventArgs) Handles BeschreibungTextBox.GotFocus

        Try
            If Not String.IsNullOrEmpty(BeschreibungTextBox.Text) Then
                ' Text.Count is the number of characters, so the caret lands after the last
                ' character.
                BeschreibungTextBox.CaretIndex = BeschreibungTextBox.Text.Count
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub SelectText(sender As Object)
        'sonst klappt das nicht
        Try
            ' Queued on the dispatcher, so focus and selection run after the current focus event
            ' has been handled.
            Dispatcher.BeginInvoke(Sub()
                                       If sender IsNot Nothing Then
                                           ' Only a plain TextBox is handled. Any other type,
                                           ' including a TextBox subclass, is ignored.
                                           If sender.GetType = GetType(TextBox) Then
                                               DirectCast(sender, TextBox).Focus()
                                               DirectCast(sender, TextBox).SelectAll()
                                           End If
                                       End If
                                   End Sub
            )
        Catch ex As Exception

        End Try

    End Sub

    Private Sub SaveButton_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles SaveButton.Click
        If Me.DataContext IsNot Nothing Then
            If Me.DataContext.GetType = GetType(Infodb) Then


                Dim val As New NewItemValidationRule
                ' The rule receives the short description and no culture.
                Dim valresult As ValidationResult = val.Validate(DirectCast(Me.DataContext, Infodb).Kurzbeschreibung, Nothing)

                If valresult.IsValid Then
                    Dim parent As Ordner = DirectCast(Me.DataContext, Infodb).Parent
                    If parent Is Nothing Then
                        MsgBox("Der Ordner, worin sich die Datei befindet konnte nicht ermittelt werden. Speichern ist nicht möglich", MsgBoxStyle.Exclamation)
                        Return
                    End If

                    ' Counts other entries in the same folder whose trimmed, lower-cased
                    ' Kurzbeschreibung equals this one. Single quotes are doubled for the SQL
                    ' literal, so " Test's " becomes test''s. "Nummer <> ID" excludes the entity
                    ' itself, so re-saving under an unchanged name gives 0.
                    Dim cnt As Integer = brinoFen.Database.EntitySelection(Of Infodb).CountEntities("WHERE TRIM(LOWER(Kurzbeschreibung)) = '" & DirectCast(Me.DataContext, Infodb).Kurzbeschreibung.ToLower.Trim.Replace("'", "''") & "' AND OrdnerID = " & parent.ID & " AND Nummer <> " & DirectCast(Me.DataContext, Infodb).ID, "")
                    If cnt = 0 Then

                        Try
                            ' The timestamp panel is collapsed for new entities when the
                            ' DataContext changes and becomes visible only here. Refresh reloads
                            ' the entity so TSTAMP shows the stored value.
                            DirectCast(Me.DataContext, Infodb).SaveCommand.Execute(Nothing)
                            EntityExistsTextBlock.Text = ""
                            TStampStackPanel.Visibility = Windows.Visibility.Visible
                            DirectCast(Me.DataContext, Infodb).Refresh()
                            TStampTextBlock.Text = CStr(DirectCast(Me.DataContext, Infodb).TSTAMP)
                        Catch ex As Exception
                            ' Any failure while saving or refreshing shows its message and stops,
                            ' leaving the hint and timestamp as they were.
                            MsgBox(ex.Message)
                            Return
                        End Try

                    Else
                        MsgBox("Ein Info Eintrag hat bereits diesen Namen", MsgBoxStyle.Exclamation)
                    End If
                Else

                    If Not valresult.IsValid Then
                        MsgBox(valresult.ErrorContent, MsgBoxStyle.Exclamation, "Achtung!")
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub Grid_DataContextChanged(sender As Object, e As System.Windows.DependencyPropertyChangedEventArgs)
        If e.NewValue IsNot Nothing Then
            Try

                Dim info As Infodb = Nothing
                ' Select Case compares types for equality, so only exactly Infodb or
                ' TreeItemWrapper yield an entity.
                Select Case e.NewValue.GetType
                    Case GetType(Infodb)
                        info = DirectCast(e.NewValue, Infodb)
                    Case GetType(TreeItemWrapper)
                        info = TreeItemWrapper.Convert(Of Infodb)(DirectCast(e.NewValue, TreeItemWrapper))
                End Select

                If info IsNot Nothing Then
                    ' For an existing entity only the hint is cleared; the timestamp panel keeps
                    ' its previous visibility.
                    If info.Exists Then
                        EntityExistsTextBlock.Text = ""
                    Else
                        TStampStackPanel.Visibility = Windows.Visibility.Collapsed
                        EntityExistsTextBlock.Text = "Noch nicht gespeichert"
                    End If
                End If

            Catch ex As Exception

            End Try
        End If
    End Sub
End Class
