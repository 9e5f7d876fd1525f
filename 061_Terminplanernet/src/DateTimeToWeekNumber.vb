' Converts a DateTime to its week number with the Gregorian calendar, the FirstFourDayWeek rule
' and Sunday as first day. The culture parameter is ignored. Non-date values are returned
' unchanged. The public Convert and ConvertBack are not interface members; the private
' IValueConverter_ methods implement the interface, and Convert forwards to the public method.
Imports System
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Markup

Public Class DateTimeToWeekNumber
    Implements IValueConverter
    Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object
        If TypeOf value Is DateTime Then
            Dim dateTime1 As DateTime = DirectCast(value, DateTime)
            Return (New GregorianCalendar()).GetWeekOfYear(dateTime1, CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Sunday)
        Else
            Return value
        End If
    End Function

    Private Function IValueConverter_Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Return Convert(value, targetType, parameter, culture)
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Like the public ConvertBack, the interface implementation throws, so the binding works one
    ''' way only.
    ''' </summary>
    Private Function IValueConverter_ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException()
    End Function
End Class
