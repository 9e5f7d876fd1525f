' Same week-number conversion as the top-level converter, inside its own namespace. DateTime
' values use the Gregorian calendar, FirstFourDayWeek and a Sunday start, ignoring the culture.
' Other values pass through.
Imports System
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Markup

Namespace RadScheduleView_DisplayMonthNames

Public Class DateTimeToWeekNumber
    Implements IValueConverter


    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        If TypeOf value Is DateTime Then
            Dim date__1 As DateTime = DirectCast(value, DateTime)
            Return (New GregorianCalendar()).GetWeekOfYear(date__1, CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Sunday)
        Else
            Return value
        End If
    End Function

    ''' <summary>
    ''' Converting back always throws, so bindings using this converter must be one-way.
    ''' </summary>
    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException()
    End Function
End Class
End Namespace
