' Selects a tree node from a bound value. When SelectedItem receives a TreeItemWrapper, the change
' callback finds the root item that either is that value or holds it among its direct Nodes, gets
' that node's TreeViewItem, and marks it selected and expanded. GetContainerFromItem and GetItem
' form a separate recursive container search that uses the same one-level match rule. Attaching
' hooks the tree's SelectedItemChanged event and detaching unhooks it; that handler's body is
' empty, so selection only flows from the property to the tree.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Interactivity
Imports InfoCenter.NET.Entities

Public Class BindableTreeItemWrapperSelectedItemBehavior
    Inherits Behavior(Of TreeView)

    ''' <summary>
    ''' WPF calls OnSelectedItemChanged only when the stored value really changes, so assigning the
    ''' same object again does not reselect it; the default value is Nothing.
    ''' </summary>
    Public Shared ReadOnly SelectedItemProperty As DependencyProperty =
    DependencyProperty.Register("SelectedItem", GetType(Object), GetType(BindableTreeItemWrapperSelectedItemBehavior),
    New UIPropertyMetadata(Nothing, New PropertyChangedCallback(AddressOf OnSelectedItemChanged)))

    Public Property SelectedItem() As Object
        Get
            Return Me.GetValue(SelectedItemProperty)
        End Get
        Set(ByVal value As Object)
            Me.SetValue(SelectedItemProperty, value)
        End Set
    End Property

    Private Shared Sub OnSelectedItemChanged(
    ByVal sender As DependencyObject,
    ByVal e As DependencyPropertyChangedEventArgs)

        'Màn hình chọn folder
        Try
            Dim item = TryCast(e.NewValue, TreeViewItem)
            ' Only values whose exact runtime type is TreeItemWrapper are handled. A Nothing value
            ' makes GetType throw, and the Catch absorbs that, so clearing the property leaves the
            ' selection as it is.
            If e.NewValue.GetType = GetType(TreeItemWrapper) Then
                ' Each root is projected to itself if it equals the value, to its equal child if
                ' the value is among its direct Nodes, or else to Nothing, so deeper descendants
                ' are never found. Example: with roots A and B, where B.Nodes holds C, selecting C
                ' gives the sequence Nothing, C.
                Dim selectedElem = CType(sender, BindableTreeItemWrapperSelectedItemBehavior).AssociatedObject.Items.Cast(Of Object)().[Select](
                                Function(itm)
                                    Dim singleItem As Object = itm
                                    If singleItem.Equals(e.NewValue) Then
                                        Return singleItem
                                    Else
                                        If singleItem.Nodes.Contains(e.NewValue) Then
                                            Return CType(singleItem, TreeItemWrapper).Nodes.Single(Function(singleItm) singleItm.Equals(e.NewValue))
                                        Else
                                            Return Nothing
                                        End If
                                    End If
                                End Function)

                If Not selectedElem Is Nothing Then
                    ' The entry at the matching root's index is the one that is not Nothing.
                    Dim matchIndex = selectedElem.ToList().FindIndex(Function(x) x IsNot Nothing)
                    If matchIndex >= 0 Then
                        ' This finds root-level matches directly in the tree's generator; in the
                        ' example it returns Nothing because C is not a root.
                        item = CType(CType(sender, BindableTreeItemWrapperSelectedItemBehavior).AssociatedObject.ItemContainerGenerator.ContainerFromItem(selectedElem(matchIndex)), TreeViewItem)

                        If item Is Nothing Then
                            ' This looks inside the matching root's container, whose
                            ' children exist once that root has generated them.
                            item = CType(CType(CType(sender, BindableTreeItemWrapperSelectedItemBehavior).AssociatedObject.ItemContainerGenerator.ContainerFromIndex(matchIndex), TreeViewItem).ItemContainerGenerator.ContainerFromItem(selectedElem(matchIndex)), TreeViewItem)
                        End If

                        ' If the root's container has not generated its children yet, item stays
                        ' Nothing and nothing is selected.
                        If Not item Is Nothing Then
                            item.SetValue(TreeViewItem.IsSelectedProperty, True)
                            item.SetValue(TreeViewItem.IsExpandedProperty, True)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The search uses the first projected entry from GetItem, so searchedItem is set only when
    ''' parent's first item is the target or directly holds it.
    ''' </summary>
    Private Shared Function GetContainerFromItem(ByVal parent As ItemsControl, ByVal item As Object) As TreeViewItem
        Dim foundItems = GetItem(parent.Items, CType(item, TreeItemWrapper))
        Dim searchedItem As Object = If(foundItems.Count > 0, foundItems(0), Nothing)

        If searchedItem Is Nothing Then
            Return Nothing
        Else
            Dim itemContainer = parent.ItemContainerGenerator.ContainerFromItem(searchedItem)

            If itemContainer Is Nothing Then
                For i As Integer = 0 To parent.Items.Count - 1
                    Dim parentContainer = TryCast(parent.ItemContainerGenerator.ContainerFromIndex(i), ItemsControl)
                    Dim containerForItem As TreeViewItem = Nothing

                    ' For a child whose containers are not generated yet, a StatusChanged handler
                    ' retries the search later. Its result lands after this method has returned,
                    ' so the loop moves on.
                    If parentContainer IsNot Nothing AndAlso parentContainer.ItemContainerGenerator.Status <> GeneratorStatus.ContainersGenerated Then
                        AddHandler parentContainer.ItemContainerGenerator.StatusChanged, Sub(o, e)
                                                                                             containerForItem = GetContainerFromItem(parentContainer, searchedItem)
                                                                                         End Sub
                    Else
                        containerForItem = GetContainerFromItem(parentContainer, searchedItem)
                    End If

                    If containerForItem IsNot Nothing Then
                        Return containerForItem
                    End If
                Next
            End If

            Return TryCast(itemContainer, TreeViewItem)
        End If
    End Function

    ''' <summary>
    ''' Returns one entry per item, in order: the item itself, its equal direct child, or Nothing.
    ''' Cast throws if any item is not a TreeItemWrapper, and Single throws if Nodes holds more than
    ''' one equal entry.
    ''' </summary>
    Private Shared Function GetItem(ByVal items As ItemCollection, realObj As TreeItemWrapper) As IEnumerable(Of TreeItemWrapper)
        Return items.Cast(Of TreeItemWrapper)().[Select](
                    Function(itm)
                        Dim singleItem As TreeItemWrapper = itm
                        If singleItem.Equals(realObj) Then
                            Return singleItem
                        Else
                            If singleItem.Nodes.Contains(realObj) Then
                                Return singleItem.Nodes.Single(Function(singleItm) singleItm.Equals(realObj))
                            Else
                                Return Nothing
                            End If
                        End If
                    End Function)
    End Function

    Protected Overrides Sub OnAttached()
        MyBase.OnAttached()
        AddHandler Me.AssociatedObject.SelectedItemChanged, New RoutedPropertyChangedEventHandler(Of Object)(AddressOf OnTreeViewSelectedItemChanged)
    End Sub

    Protected Overrides Sub OnDetaching()
        MyBase.OnDetaching()

        If Me.AssociatedObject IsNot Nothing Then
            ' A new delegate to the same method and instance compares equal to the one added in
            ' OnAttached, so this call removes it.
            RemoveHandler Me.AssociatedObject.SelectedItemChanged, New RoutedPropertyChangedEventHandler(Of Object)(AddressOf OnTreeViewSelectedItemChanged)
        End If
    End Sub

    Private Sub OnTreeViewSelectedItemChanged(ByVal sender As Object, ByVal e As RoutedPropertyChangedEventArgs(Of Object))
    End Sub
End Class
