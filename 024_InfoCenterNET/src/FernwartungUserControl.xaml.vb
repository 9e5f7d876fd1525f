' Provides the code-behind for a form that edits one Fernwartung entry bound as DataContext,
' either directly or wrapped in a TreeItemWrapper. Focus handlers queue a select-all through
' SelectText, and the tab handlers reload the log or video lists on demand. SaveButton_Click, also
' reached through SaveCommand, validates the address and name and checks that the name is unique
' in the parent Ordner. It may then regenerate the RDP file, saves and refreshes the entity, and
' updates the timestamp and the create/edit RDP buttons. The checkbox handlers keep the console
' and admin RDP parameters mutually exclusive.
Imports System.Windows.Threading
Imports InfoCenter.NET.Entities
Imports brinoFen.Entities
Imports brinoFen.Database
Imports Telerik.Windows.Controls

Public Class FernwartungUserControl
    ''' <summary>
    ''' Each read builds a new DelegateCommand, and that command runs the same path as a click on
    ''' SaveButton.
    ''' </summary>
    Public ReadOnly Property SaveCommand As System.Windows.Input.ICommand
        Get
            Return New DelegateCommand(Sub() SaveButton_Click(SaveButton, Nothing))
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        Try
            ' Preselects the first password option, and any exception from this is ignored.
            PasswordComboBox.SelectedIndex = 0
        Catch ex As Exception
        End Try
    End Sub

    Private Sub FernwartungUserControl_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' Puts the initial focus on the user field with its text selected, using the same
            ' queued path as the focus handlers.
            SelectText(BenutzerTextBox)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TabItem_MouseLeftButtonDown(sender As Object, e As Input.MouseButtonEventArgs)

        ' These handlers assume the DataContext is a Fernwartung, so the log and the video list
        ' are only loaded when their tab is clicked.
        If DataContext IsNot Nothing Then
            DirectCast(DataContext, Fernwartung).RefreshLog()
        End If
    End Sub

    Private Sub TabItem_MouseLeftButtonDown_1(sender As Object, e As Input.MouseButtonEventArgs)

        If DataContext IsNot Nothing Then
            DirectCast(DataContext, Fernwartung).RefreshVideos()
        End If
    End Sub
    Private Sub Grid_DataContextChanged(sender As Object, e As DependencyPropertyChangedEventArgs)

        If e.NewValue IsNot Nothing Then
            Try
                Dim Fernwartung As Fernwartung = Nothing

                ' The types are matched exactly, so any other type, including a subclass, leaves
                ' Fernwartung as Nothing and the labels stay unchanged.
                Select Case e.NewValue.GetType()
                    Case GetType(Fernwartung)
                        Fernwartung = DirectCast(e.NewValue, Fernwartung)
                    Case GetType(TreeItemWrapper)
                        Fernwartung = TreeItemWrapper.Convert(Of Fernwartung)(DirectCast(e.NewValue, TreeItemWrapper))
                End Select

                If Fernwartung IsNot Nothing Then
                    ' For an existing entry only the hint is cleared, and the timestamp panel
                    ' keeps whatever visibility it had.
                    If Fernwartung.Exists Then
                        EntityExistsTextBlock.Text = ""
                    Else
                        EntityExistsTextBlock.Text = "Noch nicht gespeichert"
                        TStampStackPanel.Visibility = Visibility.Collapsed
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub BezeichnungTextBox_KeyUp(sender As Object, e As Input.KeyEventArgs)

    End Sub

    Private Sub KennwortTextBox_KeyUp(sender As Object, e As Input.KeyEventArgs)

    End Sub

    Private Sub FEDIControl_GotFocus(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub AdresseTextBox_GotFocus(sender As Object, e As RoutedEventArgs) Handles AdresseTextBox.GotFocus
        SelectText(sender)
    End Sub

    Private Sub TextBox_GotFocus(sender As Object, e As RoutedEventArgs) Handles BenutzerTextBox.GotFocus
        SelectText(sender)
    End Sub


    Private Sub KennwortTextBox_GotFocus(sender As Object, e As RoutedEventArgs) Handles KennwortTextBox.GotFocus

        SelectText(sender)

    End Sub

    Private Sub BezeichnungTextBox_GotFocus(sender As Object, e As RoutedEventArgs) Handles BezeichnungTextBox.GotFocus

        SelectText(sender)

    End Sub

    Private Sub BeschreibungTextBox_GotFocus(sender As Object, e As RoutedEventArgs) Handles BeschreibungTextBox.GotFocus
        Try
            If Not String.IsNullOrEmpty(BeschreibungTextBox.Text) Then
                ' Moves the caret to the end instead of selecting all, so typing into a
                ' description that already has text appends to it; Count over the string equals
                ' its length.
                BeschreibungTextBox.CaretIndex = BeschreibungTextBox.Text.Count
            End If
        Catch ex As Exception
        End Try

    End Sub
    Private Sub SaveButton_Click(sender As Object, e As RoutedEventArgs) Handles SaveButton.Click
        If Me.DataContext IsNot Nothing Then


            ' Only an unwrapped Fernwartung is saved here, so a TreeItemWrapper DataContext makes
            ' the click do nothing.
            If Me.DataContext.GetType() = GetType(Fernwartung) Then

                Dim IPValidationRule As New IPAdresseValidationRule()
                ' The address rule depends on the connection kind, so FEWAArt must be set before
                ' Validate is called.
                IPValidationRule.FEWAArt = DirectCast(Me.DataContext, Fernwartung).FEWAArt
                Dim IPResult As ValidationResult = IPValidationRule.Validate(CType(Me.DataContext, Fernwartung).IPAdresse, Nothing)
                Dim BezeichnungResult As ValidationResult = New NewItemValidationRule().Validate(CType(Me.DataContext, Fernwartung).Name, Nothing)

                If IPResult.IsValid And BezeichnungResult.IsValid Then

                    Dim AktOrdner As Ordner = CType(Me.DataContext, Fernwartung).Parent

                    If AktOrdner Is Nothing Then
                        MsgBox("Der Ordner, worin sich die Datei befindet konnte nicht ermittelt werden. Speichern ist nicht möglich", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    ' Counts other entries in the same folder whose trimmed, lower-cased
                    ' Bezeichnung equals this name, excluding this entry's own Nummer; single
                    ' quotes are doubled, so " Server's " becomes 'server''s'.
                    Dim AnzahlEintraege As Integer = EntitySelection(Of Fernwartung).CountEntities("WHERE TRIM(LOWER(Bezeichnung)) = '" & DirectCast(Me.DataContext, Fernwartung).Name.ToLower.Trim.Replace("'", "''") & "' AND OrdnerID = " & AktOrdner.ID & " AND Nummer <> " & DirectCast(Me.DataContext, Fernwartung).ID, "")

                    If AnzahlEintraege = 0 Then

                        Try

                            ' All three conditions are evaluated, and the RDP prompt only appears
                            ' for a changed Remote Desktop entry with ID above -1 that already has
                            ' an RDP file.
                            If DirectCast(Me.DataContext, Fernwartung).FEWAArt = "Remote Desktop" And CType(Me.DataContext, Fernwartung).Changed And DirectCast(Me.DataContext, Fernwartung).ID > -1 Then

                                If Not CType(Me.DataContext, Fernwartung).RemoteDesktopFile.IsEmpty Then

                                    ' The file is rebuilt before the save, from the values
                                    ' currently in the entity, and a failure while rebuilding is
                                    ' ignored so that the save still runs.
                                    Select Case (MsgBox("Die angelegte RDP Datei unterscheidet sich vom angelegten Fernwartungseintrag." & vbNewLine & "Wollen Sie die RDP Datei neu erstellen?", MsgBoxStyle.YesNo))
                                        Case MsgBoxResult.Yes
                                            Try
                                                CType(Me.DataContext, Fernwartung).CreateRemoteDesktopFile()
                                                CType(Me.DataContext, Fernwartung).RefreshRemoteDesktopFile()
                                            Catch ex As Exception

                                            End Try
                                        Case Else

                                    End Select
                                End If
                            End If

                            DirectCast(Me.DataContext, Fernwartung).SaveCommand.Execute(Nothing)
                            ' Reloads the entity after saving so that TSTAMP shows the stored
                            ' value before it is copied into the label.
                            DirectCast(Me.DataContext, Fernwartung).Refresh()
                            EntityExistsTextBlock.Text = ""
                            TStampStackPanel.Visibility = Visibility.Visible
                            TStampTextBlock.Text = DirectCast(Me.DataContext, Fernwartung).TSTAMP

                            ' Re-reads the RDP file state and shows Create when no file exists and
                            ' Edit when one does, so only one of the two buttons is visible.
                            If DirectCast(Me.DataContext, Fernwartung).FEWAArt = "Remote Desktop" Then
                                DirectCast(Me.DataContext, Fernwartung).RefreshRemoteDesktopFile()
                                If DirectCast(Me.DataContext, Fernwartung).RemoteDesktopFile.IsEmpty Then
                                    CreateRDPButton.Visibility = Visibility.Visible
                                    EditRDPButton.Visibility = Visibility.Collapsed
                                Else
                                    CreateRDPButton.Visibility = Visibility.Collapsed
                                    EditRDPButton.Visibility = Visibility.Visible
                                End If
                            End If

                        Catch ex As Exception
                            ' Any failure during the save or refresh is shown as a message, and
                            ' the panel state is left as it was.
                            MsgBox(ex.Message)
                            Exit Sub
                        End Try
                    Else
                        MsgBox("Ein Fernwartungseintrag hat bereits diesen Namen", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                Else
                    ' When both checks fail, two message boxes appear one after the other.
                    If Not IPResult.IsValid Then MsgBox(IPResult.ErrorContent, MsgBoxStyle.Exclamation, "Achtung!")
                    If Not BezeichnungResult.IsValid Then MsgBox(BezeichnungResult.ErrorContent, MsgBoxStyle.Exclamation, "Achtung!")
                End If
            End If
        End If
    End Sub

    Private Sub ConsoleJNCheckbox_Click(sender As Object, e As RoutedEventArgs)

        ' IsChecked is nullable, so an indeterminate state counts as unchecked and hides the
        ' argument panel.
        If ConsoleJNCheckbox.IsChecked.GetValueOrDefault Then
            RDPArgumentsStackPanel.Visibility = Visibility.Visible
        Else
            RDPArgumentsStackPanel.Visibility = Visibility.Collapsed
        End If

        ' Toggling console mode always clears both sub-parameters, whichever way the box was
        ' switched.
        ConsoleParameterCheckbox.IsChecked = False
        AdminParameterCheckbox.IsChecked = False

    End Sub


    Private Sub Button_Click(sender As Object, e As RoutedEventArgs)



    End Sub

    Private Sub AdminParameterCheckbox_Click(sender As Object, e As RoutedEventArgs)
        ' Together with the handler below, this means at most one of the admin and console
        ' parameters is checked after a click.
        ConsoleParameterCheckbox.IsChecked = False


    End Sub

    Private Sub ConsoleParameterCheckbox_Click(sender As Object, e As RoutedEventArgs)
        AdminParameterCheckbox.IsChecked = False
    End Sub

    Private Sub EditRDPButton_Click(sender As Object, e As RoutedEventArgs)

        Try

            If DirectCast(Me.DataContext, Fernwartung).FEWAArt = "Remote Desktop" Then
                Dim SP As New brinoFen.SimpleProcess
                SP.FileName = "mstsc"
                ' Starts the Windows Remote Desktop client in edit mode on the stored file, and
                ' the path is quoted so that spaces in it still work.
                SP.Arguments = "/edit """ & DirectCast(Me.DataContext, Fernwartung).RemoteDesktopFile.Path & """"
                SP.Start()
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CreateRDPButton_Click(sender As Object, e As RoutedEventArgs)

        If sender IsNot Nothing Then
            Try

                If DirectCast(Me.DataContext, Fernwartung).FEWAArt = "Remote Desktop" Then
                    DirectCast(Me.DataContext, Fernwartung).CreateRemoteDesktopFile()
                End If

                ' The Create button hides itself and Edit becomes visible even when the kind is
                ' not Remote Desktop and no file was created.
                DirectCast(sender, Button).Visibility = Visibility.Collapsed
                EditRDPButton.Visibility = Visibility.Visible

            Catch ex As Exception

            End Try
        End If
    End Sub

    Public Sub ConsoleOnChecked(sender As Object, e As RoutedEventArgs)
    End Sub

    Private Sub SelectText(sender As Object)
        Try
            ' The focus and select-all are queued on the dispatcher, so they run after the current
            ' focus or load event has finished.
            Dispatcher.BeginInvoke(
            New Action(
            Sub()
                If sender IsNot Nothing Then
                    ' Only an exact TextBox gets selected, and any other sender is ignored.
                    If sender.GetType() = GetType(TextBox) Then
                        DirectCast(sender, TextBox).Focus()
                        DirectCast(sender, TextBox).SelectAll()
                    End If
                End If
            End Sub))
        Catch ex As Exception

        End Try
    End Sub
End Class
