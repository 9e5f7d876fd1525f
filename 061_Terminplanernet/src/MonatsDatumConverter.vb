' Multi-binding converter that shows the first value, two spaces, then the week number of the
' second value read as a date.
Imports System.Windows.Data
Imports System.Globalization


Public Class MonatsDatumConverter
    Implements IMultiValueConverter

    ''' <summary>
    ''' Uses the current culture's calendar and week rule but always starts weeks on Monday.
    ''' </summary>
    Public Shared Function GetWeekNr(_date As DateTime) As Integer
        Dim cInfo As DateTimeFormatInfo = DateTimeFormatInfo.CurrentInfo
        Return cInfo.Calendar.GetWeekOfYear(_date, cInfo.CalendarWeekRule, DayOfWeek.Monday)
    End Function

    Public Function Convert(ByVal values As Object(), ByVal targetType As Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IMultiValueConverter.Convert
        Try
            Dim time As DateTime
            ' If parsing fails, time stays DateTime.MinValue, a Monday, so week 1 is shown. Any
            ' exception, such as too few values, yields an empty string.
            DateTime.TryParse(values(1), time)
            Return values(0) & "  " & GetWeekNr(time)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetTypes() As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object() Implements System.Windows.Data.IMultiValueConverter.ConvertBack
        Return DirectCast(value, Object())
    End Function

End Class
