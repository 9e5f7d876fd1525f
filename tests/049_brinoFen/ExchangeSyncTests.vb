Imports brinoFen

''' <summary>
''' The Exchange sync runs a mailbox of s_exchange_sync only when its key (FSchluessel) decodes to
''' the mailbox's own address; every other mailbox is refused and logged.
''' </summary>
<Collection("brinoFen")>
Public Class ExchangeSyncTests

    <Fact>
    Public Sub MailboxWithoutItsKeyIsRefused()
        TestDatabase.Konfig()
        Dim tag = Guid.NewGuid().ToString("N").Substring(0, 12)
        Dim fremd = "t049fremd-" & tag & "@example.test"
        Dim ohne = "t049ohne-" & tag & "@example.test"
        Sql("INSERT INTO s_exchange_sync (Anwender, Emailadresse, FSchluessel, Termine, URL) VALUES (@p0, @p1, @p2, -1, 'http://127.0.0.1:1/EWS/Exchange.asmx')",
                             "t049", fremd, altatecClass.Verschlüsseln("jemand-anderes@example.test", 1))
        Sql("INSERT INTO s_exchange_sync (Anwender, Emailadresse, FSchluessel, Termine, URL) VALUES (@p0, @p1, '', -1, 'http://127.0.0.1:1/EWS/Exchange.asmx')", "t049", ohne)
        Try
            altatecExchangeSyncStart.Termine_altatecExchangeSyncStarten(True, TestDatabase.DBNummer)

            For Each adresse In {fremd, ohne}
                Assert.Equal(1L, CLng(ErsterWert("SELECT COUNT(*) FROM s_mail_log WHERE Messages LIKE @p0", "%'" & adresse & "' Nicht OK!%")))
                Assert.Equal(0L, CLng(ErsterWert("SELECT COUNT(*) FROM s_mail_log WHERE Messages LIKE @p0", "%'" & adresse & "' OK!%")))
            Next
        Finally
            Sql("DELETE FROM s_exchange_sync WHERE Emailadresse IN (@p0, @p1)", fremd, ohne)
            Sql("DELETE FROM s_mail_log WHERE Messages LIKE @p0", "%" & tag & "%")
        End Try
    End Sub
End Class
