' Chooses a preview DataTemplate from the exact runtime type of a tree row's wrapped Item, looking
' up the named templates from the container's resources.
Imports System.Windows
Imports brinoFen

Public Class TreeItemWrapperPreviewTemplateSelectorvb
    Inherits System.Windows.Controls.DataTemplateSelector

    Public Overrides Function SelectTemplate(item As Object, container As DependencyObject) As DataTemplate
        If item IsNot Nothing Then
            ' Any item that is not a TreeItemWrapper throws InvalidCastException here.
            Dim templateItem = CType(item, Entities.TreeItemWrapper)
            If item IsNot Nothing Then
                If templateItem.Item.GetType() = GetType(brinoFen.Entities.Fernwartung) Then
                    ' FindResource searches the container and its ancestors, and it throws if the
                    ' key is not found.
                    Return CType(CType(container, FrameworkElement).FindResource("FernwartungDataTemplate"), DataTemplate)
                ElseIf templateItem.Item.GetType() = GetType(brinoFen.Entities.Ordner) Then
                    ' Folders get no preview template.
                    Return Nothing
                ElseIf templateItem.Item.GetType() = GetType(brinoFen.Entities.Infodb) Then
                    Return CType(CType(container, FrameworkElement).FindResource("InfodbDataTemplate"), DataTemplate)
                ElseIf templateItem.Item.GetType() = GetType(brinoFen.Entities.Dateianhang) Then
                    Return CType(CType(container, FrameworkElement).FindResource("DateianhangDataTemplate"), DataTemplate)
                End If
            End If
        End If
        ' Item types without a branch get an empty template.
        Return New DataTemplate
    End Function
End Class
