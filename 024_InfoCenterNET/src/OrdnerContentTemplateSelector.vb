' Picks the template for each entry in a folder's item list by the exact type of the wrapped
' entity. It matches InfoContentTemplateSelector, except that folders get
' "OrdnerListViewDataTemplate". Entities whose direct base is EntityBase are first set to update
' mode.
Imports System.Windows
Imports System.Windows.Controls
Imports brinoFen.System
Imports brinoFen.Entities

Public Class OrdnerContentTemplateSelector
    Inherits DataTemplateSelector

    Public Overrides Function SelectTemplate(item As Object, container As DependencyObject) As DataTemplate
        ' The assignment casts item. Nothing stays Nothing and falls through to the empty
        ' template.
        Dim OrderListViewItem As Entities.TreeItemWrapper = item


        If OrderListViewItem IsNot Nothing Then

            If OrderListViewItem.Item.GetType.BaseType = GetType(EntityBase) Then
                CType(OrderListViewItem.Item, EntityBase).WriteMode = brinoFen.EntityWriteMode.Update
            End If


            If OrderListViewItem.Item.GetType = GetType(Fernwartung) Then
                Return CType(container, FrameworkElement).FindResource("FernwartungDataTemplate")
            ElseIf OrderListViewItem.Item.GetType = GetType(Ordner) Then
                Return CType(container, FrameworkElement).FindResource("OrdnerListViewDataTemplate")
            ElseIf OrderListViewItem.Item.GetType = GetType(Infodb) Then
                Return CType(container, FrameworkElement).FindResource("InfodbDataTemplate")
            ElseIf OrderListViewItem.Item.GetType = GetType(Dateianhang) Then
                ' The attachment is opened only when the user asks (its OpenCommand), not here.
                Return CType(container, FrameworkElement).FindResource("DateianhangDataTemplate")

            End If


        End If

        ' Reached for null items and for unlisted entity types.
        Return New DataTemplate

    End Function

End Class
