Imports System.Globalization
Imports System.Windows.Data

''' <summary>
''' Visibility of a date/time picker in TableTypeControl, from {IsDefinition, ControlPanel.Tag ("Type|EntryCount")}:
''' shown for date and time columns, collapsed for every other type.
''' </summary>
Public Class TimePickerSelectionSwapButtonVisibilityConverter
    Implements IMultiValueConverter

    Public Function Convert(values() As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IMultiValueConverter.Convert
        Dim typ As String = If(values IsNot Nothing AndAlso values.Length > 1 AndAlso TypeOf values(1) Is String, CStr(values(1)).Split("|"c)(0).ToLower, "")
        If typ.StartsWith("date") OrElse typ.StartsWith("time") Then Return Visibility.Visible
        Return Visibility.Collapsed
    End Function

    Public Function ConvertBack(value As Object, targetTypes() As Type, parameter As Object, culture As CultureInfo) As Object() Implements IMultiValueConverter.ConvertBack
        Throw New NotSupportedException()
    End Function
End Class
