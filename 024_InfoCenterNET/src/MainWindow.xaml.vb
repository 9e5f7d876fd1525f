' Code-behind for the main window that feeds tree-view mouse and keyboard input into the shared
' TreeItemWrapperHistory singleton, which holds the current selection and does navigation. The
' window listens to that singleton's SelectedItem notifications to turn the quick-bar ribbon group
' on or off. Left-clicking the node that is already selected refreshes it, while left-clicking
' another node navigates to it. Right-clicks first focus the TreeViewItem under the pointer and
' then record a hidden selection. Caption buttons and a draggable canvas set WindowState, and
' every state or size change re-runs the ribbon width adjustment on a background dispatcher pass.
Imports InfoCenter.NET.Entities
Imports Telerik.Windows.Controls
Imports brinoFen.Common
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Threading
Imports System.ComponentModel
Imports System.Reflection

Partial Public Class MainWindow
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub NotifyPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub


    ''' <summary>
    ''' OnNavigationPropChanged reuses this converter each time to map the selected item to the
    ''' quick-bar group's enabled state.
    ''' </summary>
    Private converter As New OrdnerCommandsEnabledConverter()
    Public ReadOnly Property DispatcherObject() As Windows.Threading.Dispatcher
        Get
            ' Returns the dispatcher of whichever thread reads the property, which is not
            ' necessarily the window's own Dispatcher.
            Return System.Windows.Threading.Dispatcher.CurrentDispatcher
        End Get
    End Property

    Public Sub New()
        Try
            Me.InitializeComponent()
        Catch ex As Exception
            ' If InitializeComponent throws, the message, the inner message and the stack trace go
            ' to log.txt in the current directory, replacing any earlier file, and construction
            ' carries on.
            Using sw = New IO.StreamWriter("log.txt")
                sw.WriteLine(ex.Message & vbCrLf & (If(ex.InnerException Is Nothing, "", ex.InnerException.Message)) & vbCrLf & ex.StackTrace)
            End Using
        End Try

        ' After this subscription, OnNavigationPropChanged runs whenever the history raises a
        ' property change.
        AddHandler TreeItemWrapperHistory.Instance.PropertyChanged, AddressOf OnNavigationPropChanged


    End Sub

    Private Sub SearchController_SelectionChanged(selectedItem As TreeItemWrapper)

    End Sub

    Private Sub window_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles window.Closing

        ' Closing this window ends the whole application.
        My.Application.Shutdown()

    End Sub

    Private Sub RadRibbonButton_Click(sender As Object, e As RoutedEventArgs)

        My.Application.Shutdown()

    End Sub

    Private Sub ItemsTreeView_MouseLeftButtonUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles ItemsTreeView.MouseLeftButtonUp

        If Not Me.DataContext Is Nothing Then
            If Not ItemsTreeView.SelectedItem Is Nothing Then
                Try
                    ' A click on the node that is already the history's selection counts as a
                    ' refresh. Items that are exactly Ordner run their RefreshCommand. Any other
                    ' item is refreshed as an EntityBase and then reassigned to its wrapper.
                    If ItemsTreeView.SelectedItem.Equals(TreeItemWrapperHistory.Instance.SelectedItem) Then
                        If TreeItemWrapperHistory.Instance.SelectedItem.Item.GetType = GetType(brinoFen.Entities.Ordner) Then
                            TreeItemWrapperHistory.Instance.SelectedItem.RefreshCommand.Execute(Nothing)
                        Else
                            DirectCast(TreeItemWrapperHistory.Instance.SelectedItem.Item, brinoFen.Entities.EntityBase).Refresh()
                            TreeItemWrapperHistory.Instance.SelectedItem.ReassignItem(TreeItemWrapperHistory.Instance.SelectedItem.Item)
                        End If
                    Else
                        ' A different node is navigated to through the history, and this method is
                        ' passed as the navigation source.
                        TreeItemWrapperHistory.Instance.Navigate(MethodBase.GetCurrentMethod, DirectCast(ItemsTreeView.SelectedItem, TreeItemWrapper))
                    End If
                Catch

                End Try

            End If

        End If


    End Sub

    Private Sub ItemsTreeView_MouseRightButtonUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles ItemsTreeView.MouseRightButtonUp

        If Not Me.DataContext Is Nothing Then


            If Not ItemsTreeView.SelectedItem Is Nothing Then
                Try
                    ' A right-click stores the node as a hidden selection on the history instead
                    ' of navigating to it.
                    TreeItemWrapperHistory.Instance.SetHiddenSelection(Me, (DirectCast(ItemsTreeView.SelectedItem, TreeItemWrapper)))
                Catch
                End Try

            End If

        Else

        End If



    End Sub

    ''' <summary>
    ''' Handles the window-wide preview event, so it runs before the tree's own handling. Focusing
    ''' the TreeViewItem under the pointer selects it before MouseRightButtonUp reads SelectedItem.
    ''' The event is marked handled only when a tree item was hit.
    ''' </summary>
    Private Sub ItemsTreeView_PreviewMouseRightButtonDown(sender As Object, e As MouseButtonEventArgs) Handles Me.PreviewMouseRightButtonDown


        Dim treeViewItem = VisualUpwardSearch(TryCast(e.OriginalSource, DependencyObject))

        If Not treeViewItem Is Nothing Then
            treeViewItem.Focus()
            e.Handled = True
        End If

    End Sub


    ''' <summary>
    ''' Walks up the visual parents from the clicked element until it finds a TreeViewItem, and
    ''' returns Nothing when it reaches the root without one, for example for clicks outside the
    ''' tree.
    ''' </summary>
    Private Shared Function VisualUpwardSearch(ByVal source As DependencyObject) As TreeViewItem
        While Not source Is Nothing AndAlso Not TypeOf source Is TreeViewItem
            source = VisualTreeHelper.GetParent(source)
        End While

        Return TryCast(source, TreeViewItem)
    End Function


    Private Sub window_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles window.SizeChanged
        Try
            ' Background priority defers the work until pending layout has run, so Width already
            ' holds the new size.
            Me.Dispatcher.BeginInvoke(
            Sub()
                ' Example: a Width of 1000 gives a widthDiff of 333, so SpacePanel becomes 333
                ' wide and the three groups switch to Large. A Width of 731 gives 64 and, like any
                ' Width at or below 667, leaves the layout untouched.
                Dim widthDiff As Double = Me.Width - 667
                If (widthDiff > 0 And Not widthDiff = 64) Then

                    SpacePanel.Width = widthDiff
                    SpacePanel.UpdateLayout()
                    ' Every variant of these three groups is set to Large before the groups and
                    ' the ribbon re-measure.
                    QuickBarGroup.Variants.ToList().ForEach(Sub(v) v.Variant = RibbonGroupVariant.Large)
                    BackButtonGroup.Variants.ToList().ForEach(Sub(v) v.Variant = RibbonGroupVariant.Large)
                    ExitGroup.Variants.ToList().ForEach(Sub(v) v.Variant = RibbonGroupVariant.Large)
                    QuickBarGroup.UpdateLayout()
                    MenuRadRibbonView.UpdateLayout()
                End If
            End Sub, DispatcherPriority.Background)
        Catch ex As Exception

        End Try


    End Sub

    Private Sub ItemsTreeView_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs)

        If e.Key = Input.Key.Enter Then
            Try
                ' The busy state is set before the selection is checked. Enter only acts on an
                ' item whose runtime type is exactly Fernwartung, since GetType is compared and
                ' subclasses don't match, and then runs its OpenCommand.
                UIServices.SetBusyState()
                If Not ItemsTreeView.SelectedItem Is Nothing Then
                    If ItemsTreeView.SelectedItem.GetType = GetType(TreeItemWrapper) Then
                        If DirectCast(ItemsTreeView.SelectedItem, TreeItemWrapper).Item.GetType = GetType(brinoFen.Entities.Fernwartung) Then


                            DirectCast(DirectCast(ItemsTreeView.SelectedItem, TreeItemWrapper).Item, brinoFen.Entities.Fernwartung).OpenCommand.Execute(Nothing)


                        End If
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub


    Private Sub OnNavigationPropChanged(sender As Object, e As PropertyChangedEventArgs)
        Try


            If e.PropertyName = "SelectedItem" Then
                ' Invoke runs the update on the application's UI thread and waits for it, so the
                ' event can come from any thread.
                System.Windows.Application.Current.Dispatcher.Invoke(
                Sub()
                    If Not TreeItemWrapperHistory.Instance.SelectedItem Is Nothing Then
                        ' The converter receives the wrapped item, not the wrapper. A Nothing
                        ' selection leaves the group's current state unchanged.
                        QuickBarGroup.IsEnabled = converter.Convert(TreeItemWrapperHistory.Instance.SelectedItem.Item, Nothing, Nothing, Nothing)

                    End If
                End Sub)

            End If
        Catch ex As Exception

        End Try

    End Sub


    Private Sub WindowButton_Click(sender As Object, e As RoutedEventArgs)
        Me.WindowState = Windows.WindowState.Normal
    End Sub

    Private Sub MaximizeButton_Click(sender As Object, e As RoutedEventArgs)
        Me.WindowState = Windows.WindowState.Maximized
    End Sub

    Private Sub MinimizeButton_Click(sender As Object, e As RoutedEventArgs)
        Me.WindowState = Windows.WindowState.Minimized
    End Sub

    Private Sub Canvas_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        ' A single click on the canvas of a maximized window restores it, pins its top to 5 and
        ' then continues to DragMove. A double click on a normal window maximizes it and skips
        ' dragging.
        If e.ClickCount = 1 And Me.WindowState = Windows.WindowState.Maximized Then
            Me.WindowState = Windows.WindowState.Normal
            System.Windows.Application.Current.MainWindow.Top = 5
        End If

        If e.ClickCount >= 2 And Me.WindowState = Windows.WindowState.Normal Then
            Me.WindowState = Windows.WindowState.Maximized
            Exit Sub
        End If

        Try
            ' DragMove throws when the left button is no longer down, which the surrounding Try
            ' absorbs.
            Me.DragMove()
            e.Handled = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub OnMaximized()
        ' Shows the restore button and hides maximize, and OnNormal does the reverse.
        WindowButton.Visibility = Windows.Visibility.Visible
        MaximizeButton.Visibility = Windows.Visibility.Collapsed
    End Sub

    Private Sub OnMinimized()
    End Sub

    Private Sub OnNormal()
        WindowButton.Visibility = Windows.Visibility.Collapsed
        MaximizeButton.Visibility = Windows.Visibility.Visible
    End Sub

    Private Sub window_StateChanged(sender As Object, e As EventArgs) Handles window.StateChanged
        Select Case Me.WindowState
            Case Windows.WindowState.Maximized
                OnMaximized()
            Case Windows.WindowState.Minimized
            Case Windows.WindowState.Normal
                OnNormal()
        End Select

        ' Re-runs the ribbon width adjustment after every state change, including minimize.
        ' Passing Nothing works because the handler reads neither argument.
        window_SizeChanged(Nothing, Nothing)
    End Sub

   
End Class
