' Maps SQL-style flag values to Booleans for display: "0" becomes False, "1" or "-1" True, and
' anything else passes through unchanged.
Imports System.Globalization
Imports System.Windows.Data
Public Class SQLBooleanConverter
    Implements IValueConverter
    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        If value = "0" Then
            Return False
        ElseIf value = "1" Or value = "-1" Then
            Return True
        Else
            Return value
        End If
    End Function

    ''' <summary>
    ''' True is written back as -1, not 1, and null passes through, so a "1" read in comes back as
    ''' -1.
    ''' </summary>
    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        If value Is Nothing Then
            Return Nothing
        Else
            If value = False Then
                Return 0
            Else
                Return -1
            End If
        End If
    End Function
End Class
