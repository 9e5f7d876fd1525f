' Hit-testing helpers for items controls: one finds the item container under a point, and the
' other tells whether a point lies in the upper half of an element.
Imports System.Linq.Enumerable
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Namespace Common
    Friend NotInheritable Class UIHelper

        Private Sub New()
        End Sub

        Friend Shared Function GetUIElement(container As ItemsControl, position As System.Windows.Point) As UIElement
            Dim element = TryCast(container.InputHitTest(position), UIElement)
            If element IsNot Nothing Then
                ' Walks up the visual tree from the hit element until it reaches one that the
                ' container generated for an item. The walk ends with Nothing at a parent that is
                ' not a UIElement, or at the root.
                Do While element IsNot Nothing
                    If container.ItemContainerGenerator.ItemFromContainer(element) IsNot DependencyProperty.UnsetValue Then
                        Return element
                    End If
                    element = TryCast(VisualTreeHelper.GetParent(element), UIElement)
                Loop
            End If
            Return Nothing
        End Function

        Friend Shared Function IsPositionAboveElement(i As UIElement, relativePosition As Nullable(Of System.Windows.Point)) As Boolean
            If relativePosition.HasValue Then
                ' Y is compared with half of the element's own height, so the point must be in the
                ' element's coordinates. With ActualHeight 40, Y 19 counts as above and Y 20 does
                ' not. The element must be a FrameworkElement, or the cast throws.
                Dim height As Double = DirectCast(i, FrameworkElement).ActualHeight
                If relativePosition.Value.Y < height / 2 Then
                    Return True
                End If
            End If
            Return False
        End Function
    End Class

End Namespace
