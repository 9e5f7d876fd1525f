Imports brinoFen
Imports quabeTro

''' <summary>
''' The dashboard widgets of the menu load the signed-in user's rows (the user bound as the "?"
''' parameter). Rows of another user and closed, read or later rows stay out.
''' </summary>
Public Class WidgetTests

    Private Shared ReadOnly Benutzer As String = "T006" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Private Shared ReadOnly Basis As Integer = 600000000 + New Random().Next(0, 9000000) * 10

    Shared Sub New()
        Einstellungen()
        altatecClass.getDBConn()
        altatecClass.Username = Benutzer
    End Sub

    <Fact>
    Public Sub AngeboteOfTheUserStillOpen()
        Sql("INSERT INTO angebotkopf (Nummer, FB1, AuftragstextIntern, `User`, Vertreter, Abgeschlossen) VALUES (@p0, 'Firma A', 'offen', @p1, '', 0), (@p2, 'Firma B', 'zu', @p1, '', 1), (@p3, 'Firma C', 'fremd', 'anderer', @p1, 0);", Basis, Benutzer, Basis + 1, Basis + 2)

        Dim bearbeiter = Widget.LoadAngeboteData("Bearbeiter")
        Dim vertreter = Widget.LoadAngeboteData("Vertreter")

        Assert.Equal({Basis.ToString()}, bearbeiter.Select(Function(a) a.Nummer).ToArray())
        Assert.Equal("offen", bearbeiter(0).AuftragstextIntern)
        Assert.Equal({(Basis + 2).ToString()}, vertreter.Select(Function(a) a.Nummer).ToArray())
        Assert.Null(Widget.LoadAngeboteData(""))
    End Sub

    <Fact>
    Public Sub AnrufeShowTheTimeInPlaceOfMidnight()
        Sql("INSERT INTO telefoneinheiten (`User`, Datum, Zeit, Kundenname, ASP, AL, BemerkungNeu) VALUES (@p0, '2026-03-04 00:00:00', '09:15:00', 'Anrufer GmbH', 'Frau X', 'AL1', 'Rückruf');", Benutzer)

        Dim anrufe = Widget.LoadAnrufeData()

        Assert.Single(anrufe)
        Assert.Equal("Anrufer GmbH", anrufe(0).Firma)
        Assert.Contains("09:15:00", anrufe(0).Uhrzeit)
        Assert.DoesNotContain("00:00:00", anrufe(0).Uhrzeit)
    End Sub

    <Fact>
    Public Sub ServicereportsCreatedByTheUserAndOpen()
        Sql("INSERT INTO tkb (Bearbeiter, Betreff, FB1, ErstelltVon, abgeschlossen) VALUES ('B', @p1, 'F', @p0, 0), ('B', 'erledigt', 'F', @p0, 1);", Benutzer, "Wartung " & Benutzer)

        Dim reports = Widget.LoadServiceReportData()

        Assert.Equal({"Wartung " & Benutzer}, reports.Select(Function(r) r.Betreff).ToArray())
    End Sub

    <Fact>
    Public Sub EmailsUnreadInTheInboxWithTheCompany()
        Sql("INSERT INTO adressen (ALTATECNummer, FB1) VALUES (@p0, 'Mailfirma');", Basis)
        Sql("INSERT INTO korrespondenz (Nummer, ALTATECNummer, Betreff, Uhrzeit, KZ, Anwender, ePfad, UnGelesenJN) VALUES (@p0, @p1, 'neu', '2026-03-04 10:11:12', 'EE', @p2, 'Posteingang', -1), (@p3, @p1, 'gelesen', '2026-03-04 10:11:12', 'EE', @p2, 'Posteingang', 0);", Basis, Basis, Benutzer, Basis + 1)

        Dim mails = Widget.LoadEmailsData()

        Assert.Equal({"neu"}, mails.Select(Function(m) m.Betreff).ToArray())
        Assert.Equal("Mailfirma", mails(0).Firma)
    End Sub

    <Fact>
    Public Sub NewsOfYesterdayAndToday()
        Dim betreff = "Nachricht " & Benutzer
        Sql("INSERT INTO gruppen (Gruppe, SMTPUsername, Homepage, TStamp) VALUES ('News', @p0, 'http://news.example/1', NOW()), ('News', @p1, 'http://news.example/2', NOW() - INTERVAL 5 DAY);", betreff, betreff & " alt")

        Try
            Dim news = Widget.LoadNewsData()

            Assert.Contains(news, Function(n) n.Betreff = betreff AndAlso n.Homepage = "http://news.example/1")
            Assert.DoesNotContain(news, Function(n) n.Betreff = betreff & " alt")
        Finally
            ' The list holds at most 50 news: the rows of this run go again.
            Sql("DELETE FROM gruppen WHERE Gruppe='News' AND SMTPUsername IN (@p0, @p1);", betreff, betreff & " alt")
        End Try
    End Sub

    <Fact>
    Public Sub AuftraegeOpenAndUndeliveredOfTheRepresentative()
        Sql("INSERT INTO auftrag0 (Nummer, Auftragstext1, FB1, Vertreter, Bearbeiter, Mandant, Abgeschlossen, Geliefert) VALUES (@p0, 'offen', 'Kunde A', @p3, 'x', 'Mandant 2', 0, 0), (@p1, 'geliefert', 'Kunde B', @p3, 'x', '', 0, 1), (@p2, 'zu', 'Kunde C', @p3, 'x', '', 1, 0);", Basis, Basis + 1, Basis + 2, Benutzer)

        Dim auftraege = Widget.LoadAuftraegeData("Vertreter")

        Assert.Equal({Basis.ToString()}, auftraege.Select(Function(a) a.Nummer).ToArray())
        Assert.Equal("Kunde A", auftraege(0).FB1)
        Assert.Equal("Mandant 2", auftraege(0).Mandant)
        Assert.Empty(Widget.LoadAuftraegeData("Bearbeiter"))
    End Sub

    <Fact>
    Public Sub WiedervorlagenDueAndNotDone()
        Sql("INSERT INTO wiedervorlage (an_mitarbeiter, Kunden_Name_1, `text`, Ue50, erledigt, errinnern_am) VALUES (@p0, 'fällig', 'anrufen', '1', 0, NOW() - INTERVAL 1 HOUR), (@p0, 'später', 'x', '', 0, NOW() + INTERVAL 1 DAY), (@p0, 'erledigt', 'x', '', 1, NOW() - INTERVAL 1 HOUR);", Benutzer)

        Dim wv = Widget.LoadWiedervorlagenData()

        Assert.Equal({"fällig"}, wv.Select(Function(w) w.Firma).ToArray())
        Assert.Equal("anrufen", wv(0).Text)
    End Sub

    <Fact>
    Public Sub TermineOfTodayNotYetReminded()
        Sql("INSERT IGNORE INTO terminplanergruppen (GNummer, Gruppenname) VALUES ('1', 'Interne Termine');")
        Sql("INSERT INTO terminplaner (Datum, Von, Bis, Anwender, Betreff, Kategorie, SchonErinnertJN) VALUES (CURDATE(), '09:00', '10:00', @p0, 'heute', '1', 0), (CURDATE() + INTERVAL 1 DAY, '09:00', '10:00', @p0, 'morgen', '1', 0), (CURDATE(), '11:00', '12:00', @p0, 'erinnert', '1', 1);", Benutzer)

        Dim termine = Widget.LoadTermineData()

        Assert.Equal({"heute"}, termine.Select(Function(t) t.Betreff).ToArray())
        Assert.Equal("09:00 - 10:00", termine(0).VonBis)
    End Sub

    <Fact>
    Public Sub TicketsWithAColouredStatusAndNotFinished()
        Dim status = "Offen " & Benutzer
        Sql("INSERT INTO gruppen (Gruppe, Gruppenname, GruppennameE) VALUES ('Ticketstatus', @p0, '255');", status)
        Sql("INSERT INTO ticket (FB, Betreff, Angelegt_Am, `STATUS`) VALUES ('Kunde', @p0, '2000-01-01', @p1), ('Kunde', @p2, '2000-01-01', 'Abgeschlossen');", "Ticket " & Benutzer, status, "Zu " & Benutzer)

        Try
            Dim tickets = Widget.LoadTicketsData()

            Assert.Contains(tickets, Function(t) t.Betreff = "Ticket " & Benutzer AndAlso t.OLEFarbe = "255")
            Assert.DoesNotContain(tickets, Function(t) t.Betreff = "Zu " & Benutzer)
        Finally
            ' The list holds the 50 oldest open tickets: the rows of this run go again.
            Sql("DELETE FROM ticket WHERE Betreff IN (@p0, @p1);", "Ticket " & Benutzer, "Zu " & Benutzer)
            Sql("DELETE FROM gruppen WHERE Gruppenname=@p0;", status)
        End Try
    End Sub
End Class
