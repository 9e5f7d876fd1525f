Imports brinoFen
Imports GaldeNix.MonatlicherImport

''' <summary>
''' The monthly CSV import (MonthImport.Start) on this machine's MariaDB: every record becomes a
''' gruppen row, a known customer number is joined to its address, an unknown one gets a new
''' address with a contact. Customer numbers carry the process id, so parallel runs do not meet.
''' </summary>
Public Class MonthImportTests

    Private Shared ReadOnly Kd As Long = 41000000L + Process.GetCurrentProcess().Id Mod 100000 * 10

    Public Sub New()
        If altatecClass.DB_ConnString = "" Then altatecClass.InitAltatec(True)
    End Sub

    <Fact>
    Public Sub CsvMonth_IsImportedIntoGruppen_AndUnknownCustomerGetsAnAddress()
        Dim bekannt = Kd + 1, neu = Kd + 2
        Dim nr As Long = altatecClass.getZählerID("Adressenzaehler") + 1000000
        Sql("INSERT INTO adressen (ALTATECNummer, Kundennummer, FB1) VALUES (@p0, @p1, 'Bekannt GmbH')", nr, bekannt)
        Dim csv = Path.Combine(Path.GetTempPath(), "monat" & Kd & ".csv")
        ' A header line, then one record per line of 11 cells (the trailing ; leaves the 11th empty).
        File.WriteAllText(csv, String.Join(vbCrLf, {
            "Kundennummer;Kunde;PLZ Ort;Rechnung;Datum;Artikel;Bezeichnung;Menge;VK;Provision;",
            bekannt & ";Bekannt GmbH;80331 München;R" & Kd & "a;2026-11-15;A1;Schraube;1,5;10,25;3;",
            neu & ";Neu & Söhne;Ulm;R" & Kd & "b;2026-11-16;A2;Mutter;2;4;0,5;"}) & vbCrLf, Text.Encoding.Default)
        Try
            Dim import As New MonthImport(csv) With {.Adressgruppe = "Import" & Kd}
            Dim fertig As Boolean = False
            AddHandler import.FullImportFinished, Sub() fertig = True
            import.Start()

            Assert.True(fertig)
            Assert.Empty(import.ErrorObjects)
            Dim dt = Tabelle("SELECT * FROM gruppen WHERE Gruppe='Betriebsverwaltung Import' AND SonstigesMemo02 LIKE @p0 ORDER BY SonstigesMemo02", "R" & Kd & "%")
            Assert.Equal(2, dt.Rows.Count)
            Dim a = dt.Rows(0)
            Assert.Equal(bekannt.ToString, a("Gruppennummer").ToString)
            Assert.Equal(nr, CLng(a("Gruppennummer3")))
            Assert.Equal("Bekannt GmbH", a("Name1"))
            Assert.Equal("80331", a("PLZ"))
            Assert.Equal("München", a("Ort"))
            Assert.Equal(New Date(2026, 11, 15), CDate(a("Datum2")))
            Assert.Equal("A1", a("SonstigesMemo03"))
            Assert.Equal("Schraube", a("SonstigesMemo04"))
            Assert.Equal(1.5, CDbl(a("dblSonstiges01")))
            Assert.Equal(10.25, CDbl(a("dblSonstiges02")))
            Assert.Equal(3.0, CDbl(a("dblSonstiges03")))

            ' The unknown customer: a new address (MatchCode upper-cased, the chosen group) and its contact.
            Dim b = dt.Rows(1)
            Assert.Equal("", b("PLZ"))
            Assert.Equal("Ulm", b("Ort"))
            Dim adr = Tabelle("SELECT * FROM adressen WHERE Kundennummer=@p0", neu)
            Assert.Equal(1, adr.Rows.Count)
            Assert.Equal(CLng(adr.Rows(0)("ALTATECNummer")), CLng(b("Gruppennummer3")))
            Assert.Equal("NEU & SÖHNE", adr.Rows(0)("MatchCode"))
            Assert.Equal("Import" & Kd, adr.Rows(0)("Adressgruppe"))
            Assert.Equal(1, Tabelle("SELECT * FROM ansprechpartner WHERE ALTATECNummer=@p0", CLng(b("Gruppennummer3"))).Rows.Count)
        Finally
            File.Delete(csv)
            Sql("DELETE FROM gruppen WHERE Gruppennummer IN (@p0, @p1)", CStr(bekannt), CStr(neu))
            Sql("DELETE FROM adressen WHERE Kundennummer IN (@p0, @p1)", bekannt, neu)
        End Try
    End Sub

    <Fact>
    Public Sub RowWithTextInQuantity_IsReportedAndTheRestOfTheMonthIsImported()
        Dim kunde = Kd + 3
        Dim nr As Long = altatecClass.getZählerID("Adressenzaehler") + 1000000
        Sql("INSERT INTO adressen (ALTATECNummer, Kundennummer, FB1) VALUES (@p0, @p1, 'Zähl KG')", nr, kunde)
        Dim csv = Path.Combine(Path.GetTempPath(), "monatfehler" & Kd & ".csv")
        ' The first record's Menge holds text; the second record is in order.
        File.WriteAllText(csv, String.Join(vbCrLf, {
            "Kundennummer;Kunde;PLZ Ort;Rechnung;Datum;Artikel;Bezeichnung;Menge;VK;Provision;",
            kunde & ";Zähl KG;89073 Ulm;R" & Kd & "c;2026-11-17;A3;Scheibe;zwei;1;2;",
            kunde & ";Zähl KG;89073 Ulm;R" & Kd & "d;2026-11-18;A4;Niete;4;2,5;1;"}) & vbCrLf, Text.Encoding.Default)
        Try
            Dim import As New MonthImport(csv) With {.Adressgruppe = "Import" & Kd}
            Dim fertig As Boolean = False
            AddHandler import.FullImportFinished, Sub() fertig = True
            import.Start()

            Assert.True(fertig)
            Assert.False(import.IsBusy)
            Assert.Equal("R" & Kd & "c", Assert.Single(import.ErrorObjects).Rechnungsnummer)
            Dim d = Tabelle("SELECT * FROM gruppen WHERE Gruppe='Betriebsverwaltung Import' AND SonstigesMemo02=@p0", "R" & Kd & "d")
            Assert.Equal(1, d.Rows.Count)
            Assert.Equal(nr, CLng(d.Rows(0)("Gruppennummer3")))
            Assert.Equal(4.0, CDbl(d.Rows(0)("dblSonstiges01")))
            Assert.Equal(2.5, CDbl(d.Rows(0)("dblSonstiges02")))
        Finally
            File.Delete(csv)
            Sql("DELETE FROM gruppen WHERE Gruppennummer=@p0", CStr(kunde))
            Sql("DELETE FROM adressen WHERE Kundennummer=@p0", kunde)
        End Try
    End Sub

End Class
