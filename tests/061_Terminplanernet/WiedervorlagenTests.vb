Imports brinoFen
Imports Terminplaner.net

Public Class WiedervorlagenTests

    Public Sub New()
        TestDatenbank.Konfig()
    End Sub

    <Fact>
    Public Sub Offene_Wiedervorlagen_des_Tages_fuer_die_Liste_im_Hauptfenster()
        Dim ich As String = Anwender("t061w"), kollege As String = Anwender("t061k")
        Dim tag As New Date(2031, 5, 7)
        Dim angemeldet = altatecClass.Username
        Try
            altatecClass.Username = ich
            Sql("INSERT INTO wiedervorlage (an_mitarbeiter, `text`, erledigt, errinnern_am, ALTATECNummer, Kunden_Name_1) VALUES (@p0, 'Angebot nachfassen', 0, @p1, 4711, 'Muster GmbH')", ich, tag.AddHours(9))
            Sql("INSERT INTO wiedervorlage (an_mitarbeiter, `text`, erledigt, errinnern_am) VALUES (@p0, 'erledigt', -1, @p1)", ich, tag.AddHours(10))
            Sql("INSERT INTO wiedervorlage (an_mitarbeiter, `text`, erledigt, errinnern_am) VALUES (@p0, 'morgen', 0, @p1)", ich, tag.AddDays(1))
            Sql("INSERT INTO wiedervorlage (an_mitarbeiter, `text`, erledigt, errinnern_am) VALUES (@p0, 'Rueckruf', 0, @p1)", kollege, tag.AddHours(11))

            Dim model As New WiedervorlagenTabelleModel
            Dim eigene = model.WiederVorlagenAuslesen(ich, tag, tag, False)
            Dim eintrag = Assert.Single(eigene)
            Assert.Equal("Angebot nachfassen", eintrag.WV)
            Assert.Equal("Muster GmbH", eintrag.Firmenbezeichnung)
            Assert.Equal(4711L, eintrag.ALTATECNummer)
            Assert.Same(eigene, model.vorlagenListe)

            ' Another user's follow-ups are listed only when the setting allows it.
            Assert.Empty(model.WiederVorlagenAuslesen(kollege, tag, tag, False))
            Assert.Equal("Rueckruf", Assert.Single(model.WiederVorlagenAuslesen(kollege, tag, tag, True)).WV)
        Finally
            altatecClass.Username = angemeldet
            Sql("DELETE FROM wiedervorlage WHERE an_mitarbeiter IN (@p0, @p1)", ich, kollege)
        End Try
    End Sub

End Class
