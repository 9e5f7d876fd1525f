' Chooses a brush from a Boolean: True gives brinoFen.AltatecFarben.AltatecDunkelGelb and anything
' else gives white.
Imports System.Windows.Data
Imports System.Globalization
Imports System.Windows.Media

Public Class NeuAuswertungTextboxConverter
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        ' The comparison is late-bound, so a null value counts as False and gives white.
        If value = True Then
            Return brinoFen.AltatecFarben.AltatecDunkelGelb
        Else
            Return Brushes.White
        End If
    End Function

    ''' <summary>
    ''' The body is empty, so the binding is one-way only.
    ''' </summary>
    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack

    End Function
End Class
