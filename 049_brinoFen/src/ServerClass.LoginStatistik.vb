Option Compare Text

''' <summary>
''' The nightly clean-up and the login statistics that StartServer runs (ReOrgDEL,
''' altatecLoginStatistik, altatecLoginStatistikFirmen, ClearemisLoginStatistik).
''' emisloginstatistik holds one row per login to the emis portal (Datum, ALTATECNummer, Firma);
''' emisloginstatistikfirmen the counts per company that altatecLoginStatistikFirmen3 stores.
''' </summary>
Partial Public Class ServerClass

    ''' <summary>
    ''' Deletes the log entries that are flagged as removable by the reorganisation
    ''' (s_mail_log.KannDurchReOrgGeloeschtJN = -1) and older than 14 days, as the POP3 reader does.
    ''' </summary>
    Public Shared Sub ReOrgDEL()
        Dim sErr As String = altatecClass.ExecuteP("DELETE FROM `s_mail_log` WHERE `Uhrzeit` < @p0 AND `KannDurchReOrgGeloeschtJN`=-1;", "", DateAdd("d", -14, Date.Now))
        If sErr <> "" Then altatecClass.altatecWriteLine("ReOrgDEL | " & sErr, "drot", 0, True, CStr(0), "", "", "ReOrgDEL", False, True, False, "", "", 0L)
    End Sub

    ''' <summary>
    ''' Shows how many portal logins there were today and in the last 7 days.
    ''' </summary>
    Public Shared Sub altatecLoginStatistik()
        Dim sHeute As String = altatecClass.WertP("SELECT COUNT(*) FROM emisloginstatistik WHERE Datum >= @p0;", "", Date.Today)
        Dim sWoche As String = altatecClass.WertP("SELECT COUNT(*) FROM emisloginstatistik WHERE Datum >= @p0;", "", Date.Today.AddDays(-7))
        altatecClass.altatecWriteLine("Logins heute: " & sHeute & " | letzte 7 Tage: " & sWoche, "cyan", 0, True, CStr(0), "", "", "altatecLoginStatistik", False, True, False, "", "", 0L)
    End Sub

    ''' <summary>
    ''' Stores, per company, the number of portal logins of the last 1, 7, 30 and 365 days.
    ''' </summary>
    Public Shared Sub altatecLoginStatistikFirmen()
        For Each iTage As Integer In {1, 7, 30, 365}
            Dim sErr As String = ""
            Dim dt = altatecClass.TabelleP("SELECT COUNT(*) AS Anzahl, ALTATECNummer, Firma FROM emisloginstatistik WHERE Datum >= @p0 GROUP BY ALTATECNummer, Firma;",
                                           "", sErr, Date.Today.AddDays(-iTage))
            If sErr <> "" Then
                altatecClass.altatecWriteLine("altatecLoginStatistikFirmen | " & sErr, "drot", 0, True, CStr(0), "", "", "altatecLoginStatistik", False, True, False, "", "", 0L)
                Exit Sub
            End If
            For Each row As DataRow In dt.Rows
                altatecLoginStatistikFirmen3(row("Anzahl").ToString, row("ALTATECNummer").ToString, row("Firma").ToString, iTage)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Clears the logins that have been counted for good: those older than the longest span (365 days)
    ''' that altatecLoginStatistikFirmen counts. The stored per-company counts stay.
    ''' </summary>
    Public Shared Sub ClearemisLoginStatistik()
        Dim sErr As String = altatecClass.ExecuteP("DELETE FROM emisloginstatistik WHERE Datum < @p0;", "", Date.Today.AddDays(-365))
        If sErr <> "" Then altatecClass.altatecWriteLine("ClearemisLoginStatistik | " & sErr, "drot", 0, True, CStr(0), "", "", "altatecLoginStatistik", False, True, False, "", "", 0L)
    End Sub

End Class
