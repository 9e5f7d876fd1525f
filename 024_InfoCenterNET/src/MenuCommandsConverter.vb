' Turns a tree row's wrapped entity into a menu-command resource for binding. Ordner entities are
' mapped by their folder kind to one of four resource entries, and Dateianhang gets Nothing. Any
' other entity type gets the NotOrdnerMenuCommand entry. A Nothing value, and Ordner kinds without
' a Case, fall through to an empty DataTemplate.
Imports System.Windows
Imports System.Windows.Data
Imports brinoFen

Public Class MenuCommandsConverter
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As Globalization.CultureInfo) As Object Implements IValueConverter.Convert
        If value IsNot Nothing Then
            ' The bound value is the row's TreeItemWrapper, whose Item is the entity. Any other
            ' shape throws InvalidCastException.
            Dim currentItem = CType(value, Entities.TreeItemWrapper)
            If currentItem IsNot Nothing Then
                ' GetType() equality matches the exact runtime type only, so a subclass of Ordner
                ' would take the NotOrdnerMenuCommand branch.
                If currentItem.Item.GetType() = GetType(brinoFen.Entities.Ordner) Then
                    Select Case CType(currentItem.Item, brinoFen.Entities.Ordner).GetOrdnerType
                        Case OrdnerType.Hauptordner, OrdnerType.AllgemeineInformationen
                            Return My.Resources.Resources.ResourceManager.GetObject("KundenordnerMenuCommand")
                        Case OrdnerType.Dokumente
                            Return My.Resources.Resources.ResourceManager.GetObject("DocOrdnerMenuCommand")
                        Case OrdnerType.Root
                            Return My.Resources.Resources.ResourceManager.GetObject("RootOrdnerMenuCommand")
                        Case OrdnerType.Normal
                            Return My.Resources.Resources.ResourceManager.GetObject("OrdnerMenuCommand")
                    End Select
                ElseIf currentItem.Item.GetType() = GetType(brinoFen.Entities.Dateianhang) Then
                    Return Nothing
                Else
                    Return My.Resources.Resources.ResourceManager.GetObject("NotOrdnerMenuCommand")
                End If
            End If
        End If
        ' Reached for a Nothing value or for an Ordner kind that has no Case above.
        Return New DataTemplate
    End Function

    ''' <summary>
    ''' The binding is one-way, so nothing is converted back.
    ''' </summary>
    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class
