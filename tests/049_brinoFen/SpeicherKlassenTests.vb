Imports brinoFen

''' <summary>
''' The shared save classes (altatecSET_GRP, altatecSET_TP) and the postal-code radius search
''' (WGS84Point), read back from MariaDB.
''' </summary>
<Collection("brinoFen")>
Public Class SpeicherKlassenTests

    ''' <summary>
    ''' A group saved after one with a name (Name1) does not take the name over.
    ''' </summary>
    <Fact>
    Public Sub GruppeNimmtNameDerVorigenNichtMit()
        TestDatabase.Konfig()
        Dim gruppe = "T049" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Try
            With altatecSET_GRP.Instance
                .sGruppe = gruppe
                .sGruppenname = "Erste"
                .sName1 = "Bob"
                .RunSaveGRP()
            End With
            With altatecSET_GRP.Instance
                .sGruppe = gruppe
                .sGruppenname = "Zweite"
                .RunSaveGRP()
            End With

            Assert.Equal("", CStr(ErsterWert("SELECT Name1 FROM gruppen WHERE Gruppe = @p0 AND Gruppenname = 'Zweite'", gruppe)))
        Finally
            Sql("DELETE FROM gruppen WHERE Gruppe = @p0", gruppe)
        End Try
    End Sub

    ''' <summary>
    ''' An appointment whose log text is Nothing is saved under the number RunSaveTP returns.
    ''' </summary>
    <Fact>
    Public Sub TerminOhneLogTextBekommtSeineNummer()
        TestDatabase.Konfig()
        Dim a = "t049" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Try
            Sql("UPDATE zaehlerid SET terminplaner = GREATEST(terminplaner, (SELECT COALESCE(MAX(Nummer), 0) FROM terminplaner)) WHERE Nummer = 1")
            Dim nummer As String
            With altatecSET_TP.Instance
                .dDatum = Date.Today
                .sVon = "09:00"
                .sBis = "10:00"
                .sAnwender = a
                .sBetreff = "Ohne Log"
                .sKategorie = "1"
                .dDatumVon = Date.Today.AddHours(9)
                .dDatumBis = Date.Today.AddHours(10)
                .sLOG = Nothing
                nummer = .RunSaveTP()
            End With

            Assert.NotEqual("0", nummer)
            Assert.Equal("Ohne Log", CStr(ErsterWert("SELECT Betreff FROM terminplaner WHERE Nummer = @p0 AND Anwender = @p1", CLng(nummer), a)))
        Finally
            Sql("DELETE FROM terminplaner WHERE Anwender = @p0", a)
        End Try
    End Sub

    ''' <summary>
    ''' At 60° north a code 9 km east of the centre lies within a 10 km radius and is listed.
    ''' </summary>
    <Fact>
    Public Sub UmkreisImNordenFindetPLZOestlichImRadius()
        TestDatabase.Konfig()
        Dim land = "T" & New Random().Next(100000, 999999)
        Try
            Sql("INSERT INTO s_wgs84 (COUNTRYCODE, ZIPCODE, LATITUDE, LONGITUDE) VALUES (@p0, '0150', 60.0, 10.0), (@p0, '0160', 60.0, 10.16)", land)

            WGS84Point.getAllWGS84ByRadiusInKilometers(60.0, 10.0, 10, land, "0150")

            Assert.Contains("0160", WGS84Point.sPLZList.Split(","c))
        Finally
            Sql("DELETE FROM s_wgs84 WHERE COUNTRYCODE = @p0", land)
        End Try
    End Sub

End Class
