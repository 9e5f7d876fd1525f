Option Compare Text

Imports System.Windows.Data
Imports System.Globalization
Imports System.Windows

''' <summary>
''' Lets a WPF binding turn a Boolean source value into a Visibility, so the bound element shows
''' only when the value is True.
''' </summary>
Public Class VisConv
    Implements IValueConverter

#Region "IValueConverter Members"

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        ' True maps to Visible and anything else to Collapsed. ConvertBack returns the Visibility
        ' unchanged.
        If value = True Then
            Return Visibility.Visible
        Else
            ' Collapsed, unlike Hidden, also removes the element from layout.
            Return Visibility.Collapsed
        End If
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return value
    End Function

#End Region
End Class
