Imports System.Globalization

''' <summary>
''' Background of an entry by its title: an entry without a title is marked, any other stays transparent.
''' </summary>
Public Class NoTitleBackgroundConverter
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        If value Is Nothing OrElse String.IsNullOrWhiteSpace(value.ToString()) Then Return Brushes.MistyRose
        Return Brushes.Transparent
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return Binding.DoNothing
    End Function
End Class
