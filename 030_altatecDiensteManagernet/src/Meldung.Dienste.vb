Imports System.Text.RegularExpressions

''' <summary>
''' The service log of the Dienstemanager: 028's Meldung (linked into this program) with the rows of
''' one service. The program's own copy, Meldung.vb, stays out of the build.
''' </summary>
Partial Public Class Meldung

    ''' <summary>
    ''' Maps a Windows service name (ServiceCollection) to the App value that service writes to the log.
    ''' </summary>
    Public ServerDictionary As New Dictionary(Of String, String)

    Public Sub New()
        ServerDictionary.Add("altatecSMTPMailService", "altatecSMTPMailer.net")
        ServerDictionary.Add("altatecSMTPMailServiceSerie", "altatecSMTPMailerSRV_Serie.net")
        ServerDictionary.Add("altatecServerSRV.net", "altatecServerSRV.net")
        ServerDictionary.Add("altatecPOP3ReaderService", "altatecPOP3Reader.net")
        ServerDictionary.Add("altatecExchangeSyncService", "altatecExchangeSync.net")
        ServerDictionary.Add("valmeVanDienst", "valmeVanDienst.net")
        ServerDictionary.Add("altatecAutostarterService", "altatecAutostarterService.net")
    End Sub

    ''' <summary>
    ''' The 200 newest log rows of a service: App is its ServerDictionary value, srvName or srvName2.
    ''' </summary>
    Public Function LadeMeldungen(serviceName As String, srvName As String, Optional srvName2 As String = "") As List(Of Meldung)
        Filter_Anwendung = serviceName
        Dim retVal As New List(Of Meldung)
        If Not ServerDictionary.ContainsKey(Filter_Anwendung) Then Return retVal
        Filter_Anwendung = ServerDictionary(Filter_Anwendung)

        Dim error_string As String = ""
        Dim SQL As String = "SELECT Nummer, Betreff, Messages, Computer, Uhrzeit, User, App, Modul FROM s_mail_log WHERE "
        SQL &= "App LIKE '" & Filter_Anwendung & "' Or App LIKE '" & srvName & "' " & If(String.IsNullOrEmpty(srvName2), "", "Or App LIKE '" & srvName2 & "' ")
        SQL &= "ORDER BY Nummer DESC LIMIT 200;"

        Dim ausdruck As String = "[^\s]+(\s)+(LIKE)(\s)+('" & COMBO_DEFAULT & "')"
        Dim regex As New Regex(ausdruck)
        For Each xy As Match In regex.Matches(SQL)
            SQL = SQL.Replace(xy.Value, "true")
        Next
        Dim dt As DataTable = brinoFen.altatecClass.getDataTable(SQL, error_string, "")
        If dt IsNot Nothing Then
            Count = dt.Rows.Count
            For Each dr As DataRow In dt.Rows
                retVal.Add(New Meldung With {
                           .Nummer = dr("Nummer"),
                           .Betreff = dr("Betreff"),
                           .Bemerkung = brinoFen.altatecClass.DBNullConverterString(dr("Messages")),
                           .Computer = brinoFen.altatecClass.DBNullConverterString(dr("Computer")),
                           .Uhrzeit = CDate(dr("Uhrzeit")),
                           .Anwender = brinoFen.altatecClass.DBNullConverterString(dr("User")),
                           .Anwendung = brinoFen.altatecClass.DBNullConverterString(dr("App")),
                           .Modul = brinoFen.altatecClass.DBNullConverterString(dr("Modul"))
                       })
            Next
        End If
        Return retVal
    End Function

End Class
