' Appends a colon to the bound value for a label, so "Name" becomes "Name:" and a null value gives
' just ":".
Imports System.Windows.Data
Imports System.Globalization

Public Class TitleConverter
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Return value & ":"
    End Function

    ''' <summary>
    ''' The body is empty, so the binding is one-way only.
    ''' </summary>
    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack

    End Function
End Class
