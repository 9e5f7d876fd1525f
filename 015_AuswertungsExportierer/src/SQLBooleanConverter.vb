' Passes values to the view unchanged. On the way back it maps False to 0, any other value to -1,
' and keeps null as null.
Imports System.Windows.Data
Imports System.Globalization

Public Class SQLBooleanConverter
    Implements IValueConverter

    Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Return value
    End Function

    Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        If (value Is Nothing) Then
            Return Nothing
        ElseIf (value = False) Then
            Return 0
        Else
            ' -1 is the integer value of True in Visual Basic.
            Return -1
        End If
    End Function
End Class
