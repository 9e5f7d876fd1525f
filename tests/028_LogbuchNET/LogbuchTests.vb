Imports brinoFen
Imports Logbuch.NET

''' <summary>
''' The log book's jobs on this machine's MariaDB (the window is WPF and does not load under Mono): the
''' rows of s_mail_log through the filters the window binds (subject, computer, user, module, application,
''' time span), the values offered in the filter boxes and the Delete key. Rows carry this run's tag as
''' their computer name.
''' </summary>
Public Class LogbuchTests

    Private Shared ReadOnly Tag As String = "t028" & Guid.NewGuid().ToString("N").Substring(0, 10)

    Shared Sub New()
        Einstellungen()
        altatecClass.getDBConn()
    End Sub

    Private Shared Sub Log(betreff As String, text As String, user As String, app As String, modul As String, Optional uhrzeit As Date? = Nothing)
        Sql("INSERT INTO s_mail_log (Betreff, Messages, Computer, Uhrzeit, `User`, App, Modul) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)",
                betreff, text, Tag, If(uhrzeit, Now), user, app, modul)
    End Sub

    Private Shared Function Texte(m As Meldung, ladeFehler As Boolean) As String()
        Return m.LadeMeldungen(ladeFehler).Select(Function(z) z.Bemerkung).OrderBy(Function(t) t).ToArray()
    End Function

    <Fact>
    Public Sub Filters_SelectTheRows_AndErrorsShowOnlyAfterUnlocking()
        Log("Nachricht", "a", "Anna", "priteVel.net", "POP3")
        Log("Nachricht", "b", "O'Brien", "priteVel.net", "POP3")
        Log("Nachricht", "c", "Anna", "normeRel.net", "Start")
        Log("Fehler", "d", "Anna", "priteVel.net", "POP3")
        Log("Nachricht", "e", "Anna", "priteVel.net", "POP3", Now.AddDays(-3))
        Try
            ' As the window starts: every box at "-Alle-", today, computer chosen.
            Dim m As New Meldung With {.Filter_Computer = Tag}
            Assert.Equal({"a", "b", "c"}, Texte(m, False))
            Assert.Equal(3L, m.Count)

            m.Filter_Anwendung = "priteVel.net"
            Assert.Equal({"a", "b"}, Texte(m, False))
            m.Filter_Anwender = "O'Brien"
            Assert.Equal({"b"}, Texte(m, False))
            m.Filter_Anwender = Meldung.COMBO_DEFAULT
            m.Filter_Anwendung = Meldung.COMBO_DEFAULT
            m.Filter_Modul = "Start"
            Assert.Equal({"c"}, Texte(m, False))
            m.Filter_Modul = Meldung.COMBO_DEFAULT

            ' Errors come only with the unlocked subject list (FehlerLadenJN).
            Dim entsperrt As New Meldung With {.Filter_Computer = Tag}
            Assert.Equal({"a", "b", "c", "d"}, Texte(entsperrt, True))
            entsperrt.Filter_Betreff = "Fehler"
            Assert.Equal({"d"}, Texte(entsperrt, True))

            ' The time span.
            m.Filter_von = Now.Date.AddDays(-4)
            Assert.Equal({"a", "b", "c", "e"}, Texte(m, False))
        Finally
            Sql("DELETE FROM s_mail_log WHERE Computer = @p0", Tag)
        End Try
    End Sub

    <Fact>
    Public Sub FilterBoxes_OfferAllAndTheStoredValues_AndDeleteRemovesTheSelectedRow()
        Log("Nachricht", "x", "T028", "Logbuch.NET", "Test")
        Log("Nachricht", "y", "T028", "Logbuch.NET", "Test")
        Try
            Dim computer = Meldung.GibFeldInhalte("Computer")
            Assert.Equal(Meldung.COMBO_DEFAULT, computer(0))
            Assert.Contains(Tag, computer)

            Dim m As New Meldung With {.Filter_Computer = Tag}
            Dim zeilen = m.LadeMeldungen(False)
            zeilen.Single(Function(z) z.Bemerkung = "x").DeleteLog()
            Assert.Equal({"y"}, Texte(m, False))

            ' A row that was never loaded deletes nothing.
            Call New Meldung().DeleteLog()
            Assert.Equal({"y"}, Texte(m, False))
        Finally
            Sql("DELETE FROM s_mail_log WHERE Computer = @p0", Tag)
        End Try
    End Sub

    ' A row logged in today's last minute and a row without user, application or module show in the default view;
    ' an underscore in a chosen computer name matches only itself.
    <Fact>
    Public Sub LateAndIncompleteRowsShow_AndUnderscoreIsNoWildcard()
        Log("Nachricht", "spaet", "Anna", "priteVel.net", "POP3", Now.Date.AddHours(23).AddMinutes(59).AddSeconds(30))
        Sql("INSERT INTO s_mail_log (Betreff, Messages, Computer, Uhrzeit) VALUES ('Nachricht', 'ohne', @p0, @p1)", Tag, Now)
        Sql("INSERT INTO s_mail_log (Betreff, Messages, Computer, Uhrzeit) VALUES ('Nachricht', 'u', @p0, @p2), ('Nachricht', 'x', @p1, @p2)", Tag & "_1", Tag & "x1", Now)
        Try
            Assert.Equal({"ohne", "spaet"}, Texte(New Meldung With {.Filter_Computer = Tag}, False))
            Assert.Equal({"u"}, Texte(New Meldung With {.Filter_Computer = Tag & "_1"}, False))
        Finally
            Sql("DELETE FROM s_mail_log WHERE Computer IN (@p0, @p1, @p2)", Tag, Tag & "_1", Tag & "x1")
        End Try
    End Sub
End Class
