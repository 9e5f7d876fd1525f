Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Interactivity
Imports System.Windows.Media

Namespace Behavior
    ''' <summary>
    ''' Exposes the protected BringIndexIntoView so a container can be realized by index.
    ''' </summary>
    Public Class MyVirtualizingStackPanel
        Inherits VirtualizingStackPanel

        Public Sub BringIntoView(ByVal index As Integer)
            MyBase.BringIndexIntoView(index)
        End Sub
    End Class

    Public Class DatabasePullRequestBehavior
        Inherits Behavior(Of TreeView)
        Private _lastALTATECNummer As New Integer


        Protected Overrides Sub OnAttached()
            MyBase.OnAttached()
            ' Both events go to this behavior instance.
            AddHandler Me.AssociatedObject.SizeChanged, New SizeChangedEventHandler(AddressOf Me.ScrollingRequest)
            AddHandler Me.AssociatedObject.MouseLeave, New MouseEventHandler(AddressOf Me.ScrollingRequest2)
        End Sub
        Private Sub GetLastItem()
        End Sub
        ' Function returns a container associated with an object
        ' searches recursively in a children
        ' Returns null if a match is not found
        Private Function GetTreeViewItem(
            ByVal container As ItemsControl,
            ByVal item As Object) As TreeViewItem

            ' Depth-first search that matches the DataContext by reference. It expands each
            ' container on the way and collapses subtrees that did not hold the item, so only the
            ' path to a match stays expanded. A match on the TreeView itself returns Nothing,
            ' because it is not a TreeViewItem.
            If container IsNot Nothing Then
                If container.DataContext Is item Then

                    Return TryCast(container, TreeViewItem)
                End If

                ' Expand the current container
                If TypeOf container Is TreeViewItem AndAlso
                   Not DirectCast(container, TreeViewItem).IsExpanded Then

                    container.SetValue(TreeViewItem.IsExpandedProperty, True)
                End If

                ' Try to generate the ItemsPresenter and the ItemsPanel.
                ' by calling ApplyTemplate.  Note that in the 
                ' virtualizing case even if the item is marked 
                ' expanded we still need to do this step in order to 
                ' regenerate the visuals because they may have been virtualized away.

                container.ApplyTemplate()
                ' DirectCast throws if the template names something other than an ItemsPresenter
                ' "ItemsHost".
                Dim itemsPresenter =
                   DirectCast(container.Template.FindName("ItemsHost", container), ItemsPresenter)
                If itemsPresenter IsNot Nothing Then
                    itemsPresenter.ApplyTemplate()
                Else
                    ' The Tree template has not named the ItemsPresenter, 
                    ' so walk the descendents and find the child.
                    itemsPresenter = FindVisualChild(Of ItemsPresenter)(container)
                    If itemsPresenter Is Nothing Then
                        ' Forces a layout pass so the template visuals exist before the second
                        ' search.
                        container.UpdateLayout()

                        itemsPresenter = FindVisualChild(Of ItemsPresenter)(container)
                    End If
                End If

                ' This needs a presenter with at least one visual child. GetChild throws when
                ' itemsPresenter is Nothing or has no child.
                Dim itemsHostPanel = DirectCast(VisualTreeHelper.GetChild(itemsPresenter, 0), Panel)

                ' Ensure that the generator for this panel has been created.
                Dim children = itemsHostPanel.Children

                ' The index path is used only when the host panel is a MyVirtualizingStackPanel;
                ' other panels use the per-container branch.
                Dim realizingPanel = TryCast(itemsHostPanel, MyVirtualizingStackPanel)

                For i As Integer = 0 To container.Items.Count - 1
                    Dim subContainer As TreeViewItem

                    If realizingPanel IsNot Nothing Then

                        ' Ask the virtualizing panel to bring the item into view so 
                        ' that the container will be generated.
                        realizingPanel.BringIntoView(i)

                        subContainer =
                           DirectCast(container.ItemContainerGenerator.
                           ContainerFromIndex(i), TreeViewItem)
                    Else

                        ' Search the next level for the object.
                        subContainer =
                           DirectCast(container.ItemContainerGenerator.
                           ContainerFromIndex(i), TreeViewItem)

                        ' Got to this point, the subcontainer has not been generated
                        ' because the parent was collapsed
                        ' bring into view will realize the visual object
                        subContainer.BringIntoView()
                    End If
                    If subContainer IsNot Nothing Then

                        ' Search the next level for the object.
                        Dim resultContainer = GetTreeViewItem(subContainer, item)
                        If resultContainer IsNot Nothing Then
                            Return resultContainer
                        Else

                            ' The object is not under this TreeViewqItem
                            ' so collapse it.
                            subContainer.IsExpanded = False
                        End If
                    End If
                Next
            End If

            Return Nothing
        End Function

        ' Search for an element of a certain type in the visual tree.
        Private Function FindVisualChild(Of T As Visual)(
            ByVal visual As Visual) As T

            ' Pre-order search: each child is tested before its descendants, and the starting
            ' visual itself is never tested.
            For i As Integer = 0 To VisualTreeHelper.GetChildrenCount(visual) - 1
                Dim child =
                    DirectCast(VisualTreeHelper.GetChild(visual, i), Visual)

                If child IsNot Nothing Then
                    Dim correctlyTyped = TryCast(child, T)

                    If correctlyTyped IsNot Nothing Then
                        Return correctlyTyped
                    End If

                    Dim descendent = FindVisualChild(Of T)(child)

                    If descendent IsNot Nothing Then
                        Return descendent
                    End If
                End If
            Next
            Return Nothing
        End Function

        Private Sub ScrollingRequest(sender As Object, e As SizeChangedEventArgs)
        End Sub

        Private Sub ScrollingRequest2(sender As Object, e As MouseEventArgs)
        End Sub
    End Class

End Namespace
