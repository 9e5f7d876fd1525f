' Negates a Boolean in both directions, so a two-way binding writes back the opposite of what it
' shows.
Imports System.Windows.Data
Imports System.Globalization

Public Class NotBooleanConverter
    Implements IValueConverter

    Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        ' Not runs late-bound on the object, so the input is expected to be a Boolean.
        Return Not value
    End Function

    Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return Not value
    End Function
End Class
