' One-way converter that turns a group name into a fill brush for that group. It uses the same
' four names as GroupBorderColorConverter but gives each its own colour, and an unknown name
' yields Brushes.Transparent so nothing is painted.
Imports System.Globalization
Imports System.Windows.Data
Imports System.Windows.Media
Imports brinoFen.GardeBex

Public Class GroupColorConverter
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert
        If value = "ALTATEC-CRM" Then
            Return LantelixThemeManager.ToBrush("#2983F0")
        ElseIf value = "ALTATEC-Auftrag" Then
            Return LantelixThemeManager.ToBrush("#00A100")
        ElseIf value = "ALTATEC-Sonstiges" Then
            Return LantelixThemeManager.ToBrush("#9b59b6")
        ElseIf value = "ALTATEC-Tools" Then
            Return LantelixThemeManager.ToBrush("#e67e22")
        Else
            Return Brushes.Transparent
        End If
    End Function

    ''' <summary>
    ''' Converting back throws, so use this converter only in one-way bindings.
    ''' </summary>
    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException()
    End Function

End Class
