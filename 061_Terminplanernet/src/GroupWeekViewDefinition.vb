' Month-style view whose visible range starts at the first day of the week containing the current
' date. firstDayOfWeek must have a value, or .Value throws.
Imports Telerik.Windows.Controls.ScheduleView
Imports System.Windows.Controls
Imports System.Globalization
Imports Telerik.Windows.Controls

Public Class GroupWeekViewDefinition
Inherits MonthViewDefinition

    Protected Overrides Function GetVisibleRangeStart(currentDate As DateTime, culture As CultureInfo, firstDayOfWeek As [DayOfWeek]?) As DateTime
        Return CalendarHelper.GetFirstDayOfWeek(currentDate, firstDayOfWeek.Value)
    End Function
End Class
