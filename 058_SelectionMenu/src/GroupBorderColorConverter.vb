' One-way converter that maps a group name to a border brush. Each of four known group names gets
' its own hex colour through LantelixThemeManager.ToBrush, and any other value gets
' Brushes.Transparent. It works alongside GroupColorConverter, which keys on the same four names.
Imports System.Globalization
Imports System.Windows.Data
Imports System.Windows.Media
Imports brinoFen.GardeBex

Public Class GroupBorderColorConverter
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert
        If value = "ALTATEC-CRM" Then
            Return LantelixThemeManager.ToBrush("#0064DE")
        ElseIf value = "ALTATEC-Auftrag" Then
            Return LantelixThemeManager.ToBrush("#006E00")
        ElseIf value = "ALTATEC-Sonstiges" Then
            Return LantelixThemeManager.ToBrush("#831FAD")
        ElseIf value = "ALTATEC-Tools" Then
            Return LantelixThemeManager.ToBrush("#d35400")
        Else
            Return Brushes.Transparent
        End If
    End Function

    ''' <summary>
    ''' Binding back is not supported, so a TwoWay or OneWayToSource binding through this converter
    ''' throws.
    ''' </summary>
    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException()
    End Function

End Class
