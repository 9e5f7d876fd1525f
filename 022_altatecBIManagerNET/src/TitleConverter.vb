' Appends a colon to the bound value for use as a label, so "Name" becomes "Name:"; ConvertBack
' returns the value unchanged, colon included.
Imports System.Globalization
Imports System.Windows.Data
Public Class TitleConverter
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Return value & ":"
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return value
    End Function
End Class
