' Maps null to Collapsed and any other value to Visible, so an element shows only while its bound
' value is set.
Imports System.Windows.Data
Imports System.Windows

Public Class ObjectToVisibilityConverter
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        If value Is Nothing Then
            Return Visibility.Collapsed
        End If
        Return Visibility.Visible
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack

        ' One-way converter: converting back yields Nothing.
        Return Nothing
    End Function
End Class
