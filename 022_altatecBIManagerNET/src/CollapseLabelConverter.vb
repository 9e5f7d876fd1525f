' Hides an element when the bound value names a tinyint type and shows it otherwise; ConvertBack
' only returns an empty string, so it suits one-way bindings.
Imports System.Globalization
Imports System.Windows.Data
Imports System.Windows
Public Class CollapseLabelConverter
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Dim sResult As Object

        ' A null or empty value stays visible, and the prefix test is case-sensitive, so
        ' "tinyint(1)" collapses.
        If (Not String.IsNullOrEmpty(value) AndAlso value.ToString.StartsWith("tinyint")) Then
            sResult = Visibility.Collapsed
        Else
            sResult = Visibility.Visible
        End If
        Return sResult
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return ""
    End Function
End Class
