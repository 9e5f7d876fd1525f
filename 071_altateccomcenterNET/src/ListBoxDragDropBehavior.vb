' An attached IsEnabled property adds Telerik drag-and-drop handling to a WPF ListBox. Setting it
' to True creates or reuses one behavior per ListBox in a shared dictionary and subscribes five
' DragDropManager handlers. Setting it to False unsubscribes them and drops the entry. A drag
' copies the selected EmailItems into a payload under "DraggedData", and once the drop is complete
' with any effect other than None, those items are removed from the source ItemsSource. Drops are
' accepted only from payloads carrying TreeView drag options whose first item has exactly the
' target list's element type, and that item is added to ItemsSource.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Imports brinoFen.altatecClass

Imports Telerik.Windows.Controls
Imports Telerik.Windows.DragDrop
Imports Telerik.Windows.DragDrop.Behaviors


Public Class ListBoxDragDropBehavior
    Private _associatedObject As System.Windows.Controls.ListBox
    Public Property AssociatedObject() As System.Windows.Controls.ListBox
        Get
            Return Me._associatedObject
        End Get
        Set(ByVal value As System.Windows.Controls.ListBox)
            Me._associatedObject = value
        End Set
    End Property

#Region "Singleton implementation"

    ''' <summary>
    ''' The dictionary is keyed by ListBox instance and shared by all behaviors. An entry stays
    ''' until CleanUp removes it.
    ''' </summary>
    Private Shared instances As Dictionary(Of System.Windows.Controls.ListBox, ListBoxDragDropBehavior)

    Shared Sub New()
        Try
            instances = New Dictionary(Of System.Windows.Controls.ListBox, ListBoxDragDropBehavior)()
        Catch ex As Exception
            Call WriteErrLog(ex, "New", "")
        End Try
    End Sub

#End Region

#Region "Dependency property"

    Public Shared ReadOnly IsEnabledProperty As DependencyProperty = DependencyProperty.RegisterAttached("IsEnabled", GetType(Boolean), GetType(ListBoxDragDropBehavior), New PropertyMetadata(AddressOf OnIsEnabledPropertyChanged))

    ''' <summary>
    ''' When obj is Nothing, or the stored value cannot be read as Boolean, the error is logged and
    ''' False is returned.
    ''' </summary>
    Public Shared Function GetIsEnabled(ByVal obj As DependencyObject) As Boolean
        Try
            Return CBool(obj.GetValue(IsEnabledProperty))
        Catch ex As Exception
            Call WriteErrLog(ex, "GetIsEnabled", "")
        End Try

        Return False
    End Function

    Public Shared Sub SetIsEnabled(ByVal obj As DependencyObject, ByVal value As Boolean)
        Try
            ' For an object that is not a ListBox, the key is Nothing, so the dictionary lookup
            ' throws. The error is logged, and no subscription or SetValue happens.
            Dim behavior As ListBoxDragDropBehavior = GetAttachedBehavior(TryCast(obj, System.Windows.Controls.ListBox))
            behavior.AssociatedObject = TryCast(obj, System.Windows.Controls.ListBox)

            If value Then
                behavior.Initialize()
            Else
                behavior.CleanUp()
            End If

            ' This SetValue reaches OnIsEnabledPropertyChanged only when the value actually
            ' changes. The second pass through SetIsEnabled stores an unchanged value, so WPF
            ' raises no further callback and the cycle stops.
            obj.SetValue(IsEnabledProperty, value)
        Catch ex As Exception
            Call WriteErrLog(ex, "SetIsEnabled", "")
        End Try
    End Sub

    ''' <summary>
    ''' XAML sets the attached property through SetValue directly, so this callback is the route by
    ''' which markup reaches Initialize or CleanUp.
    ''' </summary>
    Public Shared Sub OnIsEnabledPropertyChanged(ByVal dependencyObject As DependencyObject, ByVal e As DependencyPropertyChangedEventArgs)
        Try
            SetIsEnabled(dependencyObject, CBool(e.NewValue))
        Catch ex As Exception
            Call WriteErrLog(ex, "OnIsEnabledPropertyChanged", "")
        End Try
    End Sub

    Private Shared Function GetAttachedBehavior(ByVal listBox As System.Windows.Controls.ListBox) As ListBoxDragDropBehavior
        Try
            ' Each ListBox keeps its behavior until it is disabled, so enabling it again while
            ' enabled reuses the same instance.
            If Not instances.ContainsKey(listBox) Then
                instances(listBox) = New ListBoxDragDropBehavior()
                instances(listBox).AssociatedObject = listBox
            End If

            Return instances(listBox)
        Catch ex As Exception
            Call WriteErrLog(ex, "GetAttachedBehavior", "")
        End Try

        Return Nothing
    End Function

#End Region

    ''' <summary>
    ''' Unsubscribing first keeps a repeated enable from attaching every handler twice. Removal
    ''' works with newly created delegates because delegates with the same method and target compare
    ''' equal.
    ''' </summary>
    Protected Overridable Sub Initialize()
        Try
            UnsubscribeFromDragDropEvents()
            SubscribeToDragDropEvents()
        Catch ex As Exception
            Call WriteErrLog(ex, "Initialize", "")
        End Try
    End Sub

    ''' <summary>
    ''' Once its entry is removed, the next enable for this ListBox creates a fresh behavior
    ''' instance.
    ''' </summary>
    Protected Overridable Sub CleanUp()
        Try
            UnsubscribeFromDragDropEvents()
            instances.Remove(AssociatedObject)
        Catch ex As Exception
            Call WriteErrLog(ex, "CleanUp", "")
        End Try
    End Sub

#Region "Handle drag drop events"

    ''' <summary>
    ''' This field holds the same list object that OnDragInitialize places in the payload.
    ''' </summary>
    Private draggedEmailItems As List(Of EmailItem)

    Private Sub SubscribeToDragDropEvents()
        Try
            ' All five handlers are attached to the AssociatedObject of this instance, so each
            ' ListBox receives only its own events.
            DragDropManager.AddDragInitializeHandler(AssociatedObject, New DragInitializeEventHandler(AddressOf OnDragInitialize))
            DragDropManager.AddGiveFeedbackHandler(AssociatedObject, New Telerik.Windows.DragDrop.GiveFeedbackEventHandler(AddressOf OnGiveFeedback))
            DragDropManager.AddDropHandler(AssociatedObject, New Telerik.Windows.DragDrop.DragEventHandler(AddressOf OnDrop))
            DragDropManager.AddDragDropCompletedHandler(AssociatedObject, New DragDropCompletedEventHandler(AddressOf OnDragDropCompleted))
            DragDropManager.AddDragOverHandler(AssociatedObject, New Telerik.Windows.DragDrop.DragEventHandler(AddressOf OnDragOver))
        Catch ex As Exception
            Call WriteErrLog(ex, "SubscribeToDragDropEvents", "")
        End Try
    End Sub

    Private Sub UnsubscribeFromDragDropEvents()
        Try
            DragDropManager.RemoveDragInitializeHandler(AssociatedObject, New DragInitializeEventHandler(AddressOf OnDragInitialize))
            DragDropManager.RemoveGiveFeedbackHandler(AssociatedObject, New Telerik.Windows.DragDrop.GiveFeedbackEventHandler(AddressOf OnGiveFeedback))
            DragDropManager.RemoveDropHandler(AssociatedObject, New Telerik.Windows.DragDrop.DragEventHandler(AddressOf OnDrop))
            DragDropManager.RemoveDragDropCompletedHandler(AssociatedObject, New DragDropCompletedEventHandler(AddressOf OnDragDropCompleted))
            DragDropManager.RemoveDragOverHandler(AssociatedObject, New Telerik.Windows.DragDrop.DragEventHandler(AddressOf OnDragOver))
        Catch ex As Exception
            Call WriteErrLog(ex, "UnsubscribeFromDragDropEvents", "")
        End Try
    End Sub

    Private Sub OnDragInitialize(ByVal sender As Object, ByVal e As DragInitializeEventArgs)
        Try
            ' A sender that is not a MyListBox, or a selected item that is not an EmailItem,
            ' throws here. The error is logged and e.Data is left unset.
            Dim sourceListBox As MyListBox = DirectCast(sender, MyListBox)
            Dim itemsToDrag = New List(Of EmailItem)()

            For Each item As EmailItem In sourceListBox.SelectedItems
                itemsToDrag.Add(item)
            Next

            Me.draggedEmailItems = itemsToDrag
            Dim payload As IDragPayload = DragDropPayloadManager.GeneratePayload(Nothing)
            ' The "DraggedData" key is the one OnDragDropCompleted reads back to find the items it
            ' must remove.
            payload.SetData("DraggedData", itemsToDrag)
            e.Data = payload
            ' Offsetting the visual by the start point keeps it under the spot where the item was
            ' grabbed.
            e.DragVisualOffset = e.RelativeStartPoint
            ' Allowing every effect leaves the choice of effect to the drop target, and that
            ' choice decides later whether the source list removes the items.
            e.AllowedEffects = DragDropEffects.All
        Catch ex As Exception
            Call WriteErrLog(ex, "OnDragInitialize", "")
        End Try
    End Sub

    Private Sub OnGiveFeedback(ByVal sender As Object, ByVal e As Telerik.Windows.DragDrop.GiveFeedbackEventArgs)
        Try
            e.SetCursor(Cursors.Hand)
            e.Handled = True
        Catch ex As Exception
            Call WriteErrLog(ex, "OnGiveFeedback", "")
        End Try
    End Sub
    Private Sub OnDragDropCompleted(ByVal sender As Object, ByVal e As DragDropCompletedEventArgs)
        Try
            Dim draggedItem As Object = DragDropPayloadManager.GetDataFromObject(e.Data, "DraggedData")

            ' The source removes the dragged items only if the target accepted the drop with an effect
            ' other than None. This makes an accepted drag a move.
            If e.Effects <> DragDropEffects.None Then
                ' ItemsSource must implement IList for Remove to work. Items are removed one by
                ' one, so when two items are dragged and the target reports Copy, both still leave
                ' this list.
                Dim sourceList As IList = TryCast((TryCast(sender, System.Windows.Controls.ListBox)).ItemsSource, IList)
                For Each item As Object In TryCast(draggedItem, IEnumerable)
                    sourceList.Remove(item)
                Next
            End If
        Catch ex As Exception
            Call WriteErrLog(ex, "OnDragDropCompleted", "")
        End Try
    End Sub

    Private Sub OnDrop(ByVal sender As Object, ByVal e As Telerik.Windows.DragDrop.DragEventArgs)
        Try
            ' Only payloads from Telerik TreeView drags carry these options. Drags started by this
            ' behavior carry only "DraggedData", so they return here without changes.
            Dim dragDropOptions As Telerik.Windows.Controls.TreeView.TreeViewDragDropOptions = TryCast(DragDropPayloadManager.GetDataFromObject(e.Data, Telerik.Windows.Controls.TreeView.TreeViewDragDropOptions.Key), Telerik.Windows.Controls.TreeView.TreeViewDragDropOptions)

            If dragDropOptions Is Nothing Then
                Return
            End If

            ' Only the first dragged item is added, even when several were dragged.
            Dim draggedItem As Object = dragDropOptions.DraggedItems.FirstOrDefault()

            If draggedItem Is Nothing Then
                Return
            End If

            If e.Effects <> DragDropEffects.None Then
                TryCast((TryCast(sender, System.Windows.Controls.ListBox)).ItemsSource, IList).Add(draggedItem)
            End If

            e.Handled = True
        Catch ex As Exception
            Call WriteErrLog(ex, "OnDrop", "")
        End Try
    End Sub

    ''' <summary>
    ''' Setting the effect to None during drag-over is what makes OnDragDropCompleted in the source
    ''' keep its items.
    ''' </summary>
    Private Sub OnDragOver(ByVal sender As Object, ByVal e As Telerik.Windows.DragDrop.DragEventArgs)
        Try
            Dim dragDropOptions As Telerik.Windows.Controls.TreeView.TreeViewDragDropOptions = TryCast(DragDropPayloadManager.GetDataFromObject(e.Data, Telerik.Windows.Controls.TreeView.TreeViewDragDropOptions.Key), Telerik.Windows.Controls.TreeView.TreeViewDragDropOptions)

            If dragDropOptions Is Nothing Then
                e.Effects = DragDropEffects.None
                e.Handled = True

                Return
            End If

            Dim draggedItem As Object = dragDropOptions.DraggedItems.FirstOrDefault()
            ' AsQueryable takes the element type from the list's generic IEnumerable(Of T), so an
            ' ObservableCollection(Of X) yields X.
            Dim destinationDataType As Type = TryCast(AssociatedObject.ItemsSource, IList).AsQueryable().ElementType

            ' The comparison is of exact types. An item whose type derives from the element type
            ' still gets None.
            If draggedItem.[GetType]() IsNot destinationDataType Then
                e.Effects = DragDropEffects.None
            Else
                TryCast(dragDropOptions.DragVisual, Telerik.Windows.Controls.TreeView.TreeViewDragVisual).IsDropPossible = True
                ' Copy is reported to the tree's drag options, and UpdateDragVisual then redraws
                ' the visual to show that a drop is possible here.
                dragDropOptions.DropAction = Telerik.Windows.Controls.TreeView.DropAction.Copy
                dragDropOptions.UpdateDragVisual()
            End If

            e.Handled = True
        Catch ex As Exception
            Call WriteErrLog(ex, "OnDragOver", "")
        End Try
    End Sub

#End Region

End Class
