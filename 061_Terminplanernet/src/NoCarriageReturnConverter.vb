' Flattens text for one-line display by turning every double CR-LF into "; "; single line breaks
' stay, and ConvertBack always returns an empty string.
Imports System.Windows.Data
Imports System.Windows
Imports System.Globalization


Public Class NoCarriageReturnConverter
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Return CStr(value).Replace(vbCrLf + vbCrLf, "; ")
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return ""
    End Function

End Class
