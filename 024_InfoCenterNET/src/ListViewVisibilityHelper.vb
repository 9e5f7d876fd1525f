' Finds, in item order, the first ListView row whose container does not lie at least partly inside
' a given element. IsItemVisible does the geometric test, and GetVisibleItemsFromListView walks
' the items.
Imports System.Windows.Controls
Imports System.Windows

Public Class ListViewVisibilityHelper

    Private Shared Function IsItemVisible(ByVal element As FrameworkElement, _
                                                 ByVal container As FrameworkElement) As Boolean
        If element Is Nothing OrElse Not element.IsVisible Then
            Return False
        End If
        Dim bounds As Rect = element.TransformToAncestor(container).TransformBounds(New Rect(0.0R, 0.0R, element.ActualWidth, element.ActualHeight))
        Dim rect = New Rect(0.0R, 0.0R, container.ActualWidth, container.ActualHeight)
        ' An item counts as visible if either its top-left or its bottom-right corner lies in the
        ' container, so a row cut off at one edge still passes.
        Return rect.Contains(bounds.TopLeft) OrElse rect.Contains(bounds.BottomRight)
    End Function

    Public Shared Function GetVisibleItemsFromListView(ByVal listView As ListView, ByVal parentToTestVisibility As FrameworkElement) As Integer
        For itemIndex As Integer = 0 To listView.Items.Count - 1
            ' ContainerFromItem yields Nothing for rows without a generated container, and
            ' IsItemVisible treats Nothing as not visible.
            If Not IsItemVisible(DirectCast(listView.ItemContainerGenerator.ContainerFromItem(listView.Items(itemIndex)), ListViewItem), parentToTestVisibility) Then
                Return itemIndex
            End If
        Next
        ' -1 means every item passed the test; an empty list also returns -1.
        Return -1
    End Function
End Class
