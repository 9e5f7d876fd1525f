' Hides a bound element when the value's text starts with "tinyint" and shows it for anything
' else, including null or empty values.
Imports System.Windows.Data
Imports System.Globalization
Imports System.Windows

Public Class CollapseLabelConverter
    Implements IValueConverter

    Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        If (Not String.IsNullOrEmpty(value) AndAlso value.ToString.StartsWith("tinyint")) Then
            Return Visibility.Collapsed
        End If
        Return Visibility.Visible
    End Function

    ''' <summary>
    ''' Binding back carries no meaning here; an empty string is returned whatever the input.
    ''' </summary>
    Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return ""
    End Function
End Class
