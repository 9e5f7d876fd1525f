Imports brinoFen

''' <summary>
''' FENVAVEL's NAV imports and exports on this machine's MariaDB: the imports fill their fenvavel_*
''' table from a semicolon-separated export file, the export writes "Kundennummer;kunden_klasse;sb".
''' </summary>
<Collection("brinoFen")>
Public Class FENVAVELTests

    Private Shared ReadOnly Tag As String = "fv" & Process.GetCurrentProcess().Id

    ''' <summary>The import's table with text columns, where the schema has none.</summary>
    Private Shared Sub TabelleAnlegen(ByVal sTabelle As String, ParamArray spalten() As String)
        Sql("CREATE TABLE IF NOT EXISTS `" & sTabelle & "` (Nr INT AUTO_INCREMENT PRIMARY KEY, " & String.Join(", ", spalten.Select(Function(s) "`" & s & "` VARCHAR(255)")) & ");")
    End Sub

    Private Shared Function Spalte(ByVal sSQL As String) As String()
        Return Tabelle(sSQL).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray()
    End Function

    ''' <summary>
    ''' An export file that ends in an empty line is imported whole, and a missing file leaves the
    ''' delivery addresses of the last import in place.
    ''' </summary>
    <Fact>
    Public Sub Lieferadressen_TrailingEmptyLineIsSkipped_MissingFileKeepsTheTable()
        TestDatabase.Konfig()
        TabelleAnlegen("fenvavel_lieferadressen", "Kundennummer", "Code", "Name1", "Name2", "Strasse", "Strasse2", "Land", "PLZ", "Ort",
                       "Kontakt", "Telefon", "Telefax", "Telex", "TelexNamengeber", "Email", "Internet", "Lieferbedingungen", "Zusteller",
                       "Transitstelle", "KorrigiertAM", "Lagerort", "Bundesregion", "Steuergebiet", "Steuerpflichtig", "Zustellertransportarten",
                       "Servicegebiet", "StandardLieferadresse", "LieferungInfo", "UPSLieferinfo1", "UPSLieferinfo2", "LieferungInfo2", "Version")
        Dim sDatei = IO.Path.Combine(TestDatabase.RunFolder(), "NavKundenLA.TXT")
        Dim felder = String.Join(";", Enumerable.Range(1, 30).Select(Function(i) "F" & i))
        IO.File.WriteAllText(sDatei, "10001;" & felder & vbCrLf & "10002;" & felder & vbCrLf & vbCrLf)
        Try
            FENVAVEL.gFENVAVEL_NaviKundenLAPfad = sDatei
            FENVAVEL.FENVAVEL_Lieferadressen()
            Assert.Equal({"10001", "10002"}, Spalte("SELECT Kundennummer FROM fenvavel_lieferadressen ORDER BY Kundennummer;"))

            FENVAVEL.gFENVAVEL_NaviKundenLAPfad = sDatei & ".fehlt"
            FENVAVEL.FENVAVEL_Lieferadressen()
            Assert.Equal({"10001", "10002"}, Spalte("SELECT Kundennummer FROM fenvavel_lieferadressen ORDER BY Kundennummer;"))
        Finally
            IO.File.Delete(sDatei)
        End Try
    End Sub

    ''' <summary>
    ''' A blank supplier-order line and one that fails after its row was started (too few fields)
    ''' are skipped whole: no half-filled row is stored, and the next line is imported.
    ''' </summary>
    <Fact>
    Public Sub LieferantenOrder_BlankAndShortLinesAreSkippedWithoutAHalfRow()
        TestDatabase.Konfig()
        TabelleAnlegen("fenvavel_kredorder", "KreditorNr", "BestrellNr", "Zeilennummer", "Artikelnummer", "Artikelbezeichnung", "Menge",
                       "Gebindeart", "Verpackungsart", "Verpackungsart2", "gelieferteMenge", "EKPreisWaehrung", "Einkaeufer",
                       "erwartetesWareneingangsdatum", "EKPreis", "Herkunft", "ProduktionsNr", "Bestelltyp", "Einheitcode", "Einzelpreis", "gesMenge")
        Dim sDatei = IO.Path.Combine(TestDatabase.RunFolder(), "NaviKredOrder.TXT")
        IO.File.WriteAllLines(sDatei, {"", "70010;B1;1;A1;kurz", "70010;B2;1;A2;" & String.Join(";", Enumerable.Range(1, 16).Select(Function(i) "W" & i))})
        Try
            FENVAVEL.gFENVAVEL_NaviKredOrderPfad = sDatei
            FENVAVEL.FENVAVEL_NAV_Lieferanten_Order()
            Assert.Equal({"B2"}, Spalte("SELECT BestrellNr FROM fenvavel_kredorder ORDER BY BestrellNr;"))
        Finally
            IO.File.Delete(sDatei)
        End Try
    End Sub

    ''' <summary>
    ''' The customer export leaves out an address whose customer number is 0.
    ''' </summary>
    <Fact>
    Public Sub KundenDatenExport_LeavesOutCustomerNumberZero()
        TestDatabase.Konfig()
        Sql("CREATE TABLE IF NOT EXISTS fenvavel_adressenzusatz (ALTATECNummer INT PRIMARY KEY, kunden_klasse VARCHAR(255), sb VARCHAR(255));")
        Dim nr As Integer = 940000 + New Random().Next(9999)
        Dim sDatei = IO.Path.Combine(TestDatabase.RunFolder(), "SB_Export.TXT")
        Sql("INSERT INTO adressen (ALTATECNummer, Kundennummer, FB1) VALUES (@p0, 0, 'Keine Kundin'), (@p1, @p1, 'Kunde GmbH');", nr, nr + 1)
        Sql("INSERT INTO fenvavel_adressenzusatz (ALTATECNummer, kunden_klasse, sb) VALUES (@p0, @p2, 'S0'), (@p1, @p2, 'S1');", nr, nr + 1, Tag)
        Try
            FENVAVEL.gFENVAVEL_NaviExportVISSSB = sDatei
            FENVAVEL.FENVAVEL_KundenDatenExport()
            Assert.Equal({(nr + 1) & ";" & Tag & ";S1"}, IO.File.ReadAllLines(sDatei).Where(Function(z) z.Contains(";" & Tag & ";")).ToArray())
        Finally
            IO.File.Delete(sDatei)
            Sql("DELETE FROM fenvavel_adressenzusatz WHERE ALTATECNummer IN (@p0, @p1);", nr, nr + 1)
            Sql("DELETE FROM adressen WHERE ALTATECNummer IN (@p0, @p1);", nr, nr + 1)
        End Try
    End Sub

End Class
