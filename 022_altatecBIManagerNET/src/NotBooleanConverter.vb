' Inverts the bound value in both directions with a late-bound Not, so a True source shows False
' and a False target writes True back.
Imports System.Globalization
Imports System.Windows.Data
Public Class NotBooleanConverter
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Return Not value
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return Not value
    End Function
End Class
