Imports System.Globalization
Imports System.Windows.Data

''' <summary>
''' The add commands of the quick bar work on a folder only: True for an Ordner, False for every
''' other entry and for Nothing.
''' </summary>
Public Class OrdnerCommandsEnabledConverter
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert
        Return TypeOf value Is brinoFen.Entities.Ordner
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Return Nothing
    End Function
End Class
