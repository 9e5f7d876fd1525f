' Turns a bound selection into a Boolean, for example for IsEnabled: null gives False and any
' other object gives True.
Imports System.Windows.Data
Imports System.Globalization

Public Class DisableButtonOnNoSelectionConverter
    Implements IValueConverter

    Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        If (value Is Nothing) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' The body is empty, so Nothing is returned and the binding is meant to be one-way.
    ''' </summary>
    Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack

    End Function
End Class
