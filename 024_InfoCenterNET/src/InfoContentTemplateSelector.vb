' Picks the detail DataTemplate for a tree item by the exact type of the entity that its
' TreeItemWrapper holds, and switches entities to update mode on the way. The resources are looked
' up from the container upward. Any other type gets an empty template.
Imports System.Windows
Imports System.Windows.Controls
Imports brinoFen.System
Imports brinoFen.Entities

Public Class InfoContentTemplateSelector
    Inherits DataTemplateSelector

    Public Overrides Function SelectTemplate(item As Object, container As DependencyObject) As DataTemplate

        If item IsNot Nothing Then
            ' The cast throws when the item isn't a TreeItemWrapper.
            Dim itm As Entities.TreeItemWrapper = CType(item, Entities.TreeItemWrapper)

            If item IsNot Nothing Then

                ' Only types whose direct base is EntityBase are switched to update mode. Deeper
                ' subclasses are skipped.
                If itm.Item.GetType.BaseType = GetType(EntityBase) Then

                    CType(itm.Item, EntityBase).WriteMode = brinoFen.EntityWriteMode.Update
                End If

                If itm.Item.GetType = GetType(Fernwartung) Then
                    Return CType(container, FrameworkElement).FindResource("FernwartungDataTemplate")
                ElseIf itm.Item.GetType = GetType(Ordner) Then
                    Return CType(container, FrameworkElement).FindResource("OrdnerDataTemplate")

                ElseIf itm.Item.GetType = GetType(Infodb) Then
                    Return CType(container, FrameworkElement).FindResource("InfodbDataTemplate")

                ElseIf itm.Item.GetType = GetType(Dateianhang) Then
                    Return CType(container, FrameworkElement).FindResource("DateianhangDataTemplate")

                End If

            End If

        End If

        ' Reached for null items and for entity types not listed above.
        Return New DataTemplate

    End Function

End Class
