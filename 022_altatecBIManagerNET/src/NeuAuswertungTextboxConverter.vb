' Picks a background brush from a Boolean: True yields BrinoFen.AltatecFarben.AltatecDunkelGelb
' and anything else a white brush; ConvertBack returns the value unchanged, so it suits one-way
' bindings.
Imports System.Windows.Data
Imports System.Windows.Media
Imports System.Globalization
Public Class NeuAuswertungTextboxConverter
    Implements IValueConverter
    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        If value = True Then
            Return BrinoFen.AltatecFarben.AltatecDunkelGelb
        End If
        Return Brushes.White
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return value
    End Function
End Class
