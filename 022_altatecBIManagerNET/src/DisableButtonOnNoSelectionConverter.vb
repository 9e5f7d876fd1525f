' Turns a binding value into an enabled flag: any non-null value, such as a selected item, gives
' True and null gives False; ConvertBack hands the value back unchanged.
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Globalization
Public Class DisableButtonOnNoSelectionConverter
    Implements IValueConverter
    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert

        If value Is Nothing Then
            Return False
        End If
        Return True
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return value
    End Function
End Class
