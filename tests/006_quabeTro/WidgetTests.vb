Imports MySql.Data.MySqlClient
Imports brinoFen
Imports quabeTro

''' <summary>
''' The dashboard widgets of the menu load the signed-in user's rows (the user bound as the "?"
''' parameter). Rows of another user and closed or read rows stay out. Tickets, orders, appointments
''' and follow-ups hold WPF brushes and cannot load under Mono.
''' </summary>
Public Class WidgetTests

    Private Shared ReadOnly Benutzer As String = "T006" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Private Shared ReadOnly Basis As Integer = 600000000 + New Random().Next(0, 9000000) * 10

    Shared Sub New()
        For Each s In {({"ODBCSERVER", "127.0.0.1"}), ({"ODBCPORT", "3306"}), ({"ODBCDBName", "ALTATEC"}), ({"ODBCUser", "altatec"}), ({"ODBCKennwort", ""})}
            SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", s(0), s(1))
        Next
        altatecClass.getDBConn()
        altatecClass.Username = Benutzer
    End Sub

    Private Shared Sub Execute(sql As String, ParamArray values() As Object)
        Using con As New MySqlConnection(altatecClass.getDBConn())
            con.Open()
            Using cmd As New MySqlCommand(sql, con)
                For i = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AngeboteOfTheUserStillOpen()
        Execute("INSERT INTO angebotkopf (Nummer, FB1, AuftragstextIntern, `User`, Vertreter, Abgeschlossen) VALUES (@p0, 'Firma A', 'offen', @p1, '', 0), (@p2, 'Firma B', 'zu', @p1, '', 1), (@p3, 'Firma C', 'fremd', 'anderer', @p1, 0);", Basis, Benutzer, Basis + 1, Basis + 2)

        Dim bearbeiter = Widget.LoadAngeboteData("Bearbeiter")
        Dim vertreter = Widget.LoadAngeboteData("Vertreter")

        Assert.Equal({Basis.ToString()}, bearbeiter.Select(Function(a) a.Nummer).ToArray())
        Assert.Equal("offen", bearbeiter(0).AuftragstextIntern)
        Assert.Equal({(Basis + 2).ToString()}, vertreter.Select(Function(a) a.Nummer).ToArray())
        Assert.Null(Widget.LoadAngeboteData(""))
    End Sub

    <Fact>
    Public Sub AnrufeShowTheTimeInPlaceOfMidnight()
        Execute("INSERT INTO telefoneinheiten (`User`, Datum, Zeit, Kundenname, ASP, AL, BemerkungNeu) VALUES (@p0, '2026-03-04 00:00:00', '09:15:00', 'Anrufer GmbH', 'Frau X', 'AL1', 'Rückruf');", Benutzer)

        Dim anrufe = Widget.LoadAnrufeData()

        Assert.Single(anrufe)
        Assert.Equal("Anrufer GmbH", anrufe(0).Firma)
        Assert.Contains("09:15:00", anrufe(0).Uhrzeit)
        Assert.DoesNotContain("00:00:00", anrufe(0).Uhrzeit)
    End Sub

    <Fact>
    Public Sub ServicereportsCreatedByTheUserAndOpen()
        Execute("INSERT INTO tkb (Bearbeiter, Betreff, FB1, ErstelltVon, abgeschlossen) VALUES ('B', @p1, 'F', @p0, 0), ('B', 'erledigt', 'F', @p0, 1);", Benutzer, "Wartung " & Benutzer)

        Dim reports = Widget.LoadServiceReportData()

        Assert.Equal({"Wartung " & Benutzer}, reports.Select(Function(r) r.Betreff).ToArray())
    End Sub

    <Fact>
    Public Sub EmailsUnreadInTheInboxWithTheCompany()
        Execute("INSERT INTO adressen (ALTATECNummer, FB1) VALUES (@p0, 'Mailfirma');", Basis)
        Execute("INSERT INTO korrespondenz (Nummer, ALTATECNummer, Betreff, Uhrzeit, KZ, Anwender, ePfad, UnGelesenJN) VALUES (@p0, @p1, 'neu', '2026-03-04 10:11:12', 'EE', @p2, 'Posteingang', -1), (@p3, @p1, 'gelesen', '2026-03-04 10:11:12', 'EE', @p2, 'Posteingang', 0);", Basis, Basis, Benutzer, Basis + 1)

        Dim mails = Widget.LoadEmailsData()

        Assert.Equal({"neu"}, mails.Select(Function(m) m.Betreff).ToArray())
        Assert.Equal("Mailfirma", mails(0).Firma)
    End Sub

    <Fact>
    Public Sub NewsOfYesterdayAndToday()
        Dim betreff = "Nachricht " & Benutzer
        Execute("INSERT INTO gruppen (Gruppe, SMTPUsername, Homepage, TStamp) VALUES ('News', @p0, 'http://news.example/1', NOW()), ('News', @p1, 'http://news.example/2', NOW() - INTERVAL 5 DAY);", betreff, betreff & " alt")

        Dim news = Widget.LoadNewsData()

        Assert.Contains(news, Function(n) n.Betreff = betreff AndAlso n.Homepage = "http://news.example/1")
        Assert.DoesNotContain(news, Function(n) n.Betreff = betreff & " alt")
    End Sub
End Class
