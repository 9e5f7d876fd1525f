''' <summary>
''' The time group of a mail (EmailItem.Zeitgruppe), titled as EmailgruppenPanel's groups: "Heute:", "Gestern:",
''' the weekday of this week, "Letzte Woche:", "Dieser Monat:", else "Älter:".
''' </summary>
Public Class RelativeDateValueConverter

    Public Shared Function Convert(ByVal datum As Date) As String
        Dim heute As Date = Date.Today
        Dim tag As Date = datum.Date
        If tag >= heute Then Return "Heute:"
        If tag = heute.AddDays(-1) Then Return "Gestern:"
        ' The week starts on Monday.
        Dim wochenAnfang As Date = heute.AddDays(-((CInt(heute.DayOfWeek) + 6) Mod 7))
        If tag >= wochenAnfang Then Return Globalization.CultureInfo.GetCultureInfo("de-DE").DateTimeFormat.GetDayName(tag.DayOfWeek) & ":"
        If tag >= wochenAnfang.AddDays(-7) Then Return "Letzte Woche:"
        If tag.Year = heute.Year AndAlso tag.Month = heute.Month Then Return "Dieser Monat:"
        Return "Älter:"
    End Function
End Class
