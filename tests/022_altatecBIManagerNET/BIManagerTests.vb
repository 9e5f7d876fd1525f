Imports brinoFen
Imports altatec.BIManager.NET
Imports altatec.BIManager.NET.Auswertungen

''' <summary>
''' The BI manager's jobs that do not live in its windows, on this machine's MariaDB: a report run through
''' its filter tags into Excel (the Excel stand-in), the per-user report whitelist, the .bi export and import,
''' the command-line export and the start rights. The windows (MainWindow, NutzerAnsicht, the filter dialog)
''' are WPF and cannot load under Mono. All tests run as one user (RechteLeser keeps its answers per process):
''' Recht24 yes, Recht18 and Recht7 (admin) no. Report names carry that user's name.
''' </summary>
Public Class BIManagerTests

    Private Shared ReadOnly Benutzer As String = "T022" & Guid.NewGuid().ToString("N").Substring(0, 8)

    Shared Sub New()
        Einstellungen()
        altatecClass.getDBConn()
        altatecClass.Username = Benutzer
        altatecClass.gWAVPfad = Path.Combine(Path.GetTempPath(), "t022-" & Benutzer) & Path.DirectorySeparatorChar
        Sql("INSERT INTO s_user (Username, AnwenderInaktiv, Recht7, Recht18, Recht24) VALUES (@p0, 0, 0, 0, 1)", Benutzer)
    End Sub

    ''' <summary>Stores a report as the admin view does (AuswertungenSQL.AuswertungAnlegen).</summary>
    Private Shared Function Anlegen(name As String, sql As String, Optional inaktiv As Boolean = False) As Auswertung
        Dim a As New Auswertung With {.Bezeichnung = Benutzer & name, .Modul = "Test" & Benutzer, .SQL = sql, .Beschreibung = "Test " & name, .Inaktiv = inaktiv, .Skalierung = 80}
        a.Nummer = AuswertungenSQL.AuswertungAnlegen(a)
        Assert.True(a.Nummer > 0)
        Return a
    End Function

    Private Shared Sub Aufraeumen()
        For Each r As DataRow In Tabelle("SELECT Bezeichnung FROM auswertungen WHERE Bezeichnung LIKE @p0", Benutzer & "%").Rows
            AuswertungenSQL.DeleteByName(r(0))
        Next
        Sql("DELETE FROM gruppen WHERE Gruppe = 'T022' AND Name1 = @p0", Benutzer)
    End Sub

    <Fact>
    Public Sub ReportWithFilterTag_RunsIntoExcel_WithCriteriaHeaderAndSumRow()
        For Each z In {({"Nord", "2.5"}), ({"Sued", "4"}), ({"Nordost", "8"})}
            Sql("INSERT INTO gruppen (Gruppe, Name1, Gruppenname, Gewicht) VALUES ('T022', @p0, @p1, @p2)", Benutzer, Benutzer & z(0), Val(z(1)))
        Next
        Try
            Dim a = Anlegen("Filter", "SELECT Gruppenname, Gewicht FROM gruppen WHERE Gruppe = 'T022' AND Gruppenname LIKE '%#|#1|Name#\#%' ORDER BY Gruppenname")
            For Each f In {New SpaltenFormatierung With {.AuswertungsNummer = a.Nummer, .SpaltenName = "A", .Ueberschrift = "Gruppe", .Spaltenbreite = 20},
                           New SpaltenFormatierung With {.AuswertungsNummer = a.Nummer, .SpaltenName = "B", .Ueberschrift = "Gewicht", .Spaltenbreite = 10, .DatenTyp = ExcelTypen.Bruch, .HatSummenFeld = True}}
                Assert.True(f.saveFormat(CommitType.Insert) > 0)
            Next

            ' What NutzerAnsicht.Call_WhereTagFenster does around its dialog: one column per tag, the typed
            ' value put in place of the tag.
            Dim sql As String = a.SQL
            Dim spalten = TagHelper.CreateSQLColumnsByTags(sql, AuswertungenSQL.GetTable(a))
            Dim spalte = Assert.Single(spalten)
            Assert.Equal("Name", spalte.Name)
            Assert.StartsWith("varchar", spalte.Type)
            spalte.Value = "nord"
            sql = TagHelper.IgnoreTags(TagHelper.ReplaceTag(spalte, sql))
            a.SQL = sql
            Dim wtr As New WhereTag_Result With {.SQL = sql, .Kriterien = New List(Of String()) From {New String() {spalte.Name, "%nord%"}}}

            Dim wb = New ExcelFunktionen().exportTableToExcel(a, wtr, False, False, SpaltenFormatierung.getFormat(a), False)

            Dim ws As Microsoft.Office.Interop.Excel.Worksheet = wb.Worksheets(1)
            Dim zelle = Function(r As Integer, c As Integer) ws.Cells(r, c).Value
            Assert.Equal(a.Bezeichnung, zelle(2, 1))
            Assert.Equal(Benutzer, zelle(5, 2))
            Assert.Equal("Name: nord", zelle(7, 2))
            Assert.Equal("Gruppe", zelle(9, 1))
            Assert.Equal("Gewicht", zelle(9, 2))
            ' The filter keeps Nord and Nordost; the sum goes below the last data row.
            Assert.Equal(Benutzer & "Nord", zelle(10, 1))
            Assert.Equal(Benutzer & "Nordost", zelle(11, 1))
            Assert.Equal(8.0, CDbl(zelle(11, 2)))
            Assert.Null(zelle(12, 1))
            Assert.Equal("=SUM(B10:B11)", ws.Cells(12, 2).Formula)
        Finally
            Aufraeumen()
        End Try
    End Sub

    <Fact>
    Public Sub PdfExport_WritesNumberedFilesIntoTheUserHome()
        Sql("INSERT INTO gruppen (Gruppe, Name1, Gruppenname) VALUES ('T022', @p0, @p1)", Benutzer, Benutzer & "Pdf")
        Try
            Dim a = Anlegen("Pdf", "SELECT Gruppenname FROM gruppen WHERE Gruppe = 'T022' AND Name1 = '" & Benutzer & "'")
            Dim home = altatecClass.getUserHome(Benutzer)
            Dim wtr As New WhereTag_Result With {.SQL = a.SQL}
            Call New ExcelFunktionen().exportAsPDF(a, wtr)
            Call New ExcelFunktionen().exportAsPDF(a, wtr)

            ' The first free name wins: a second export does not overwrite the first.
            Assert.Contains(Benutzer & "Pdf", File.ReadAllText(Path.Combine(home, "altatec.bi_0.pdf")))
            Assert.True(File.Exists(Path.Combine(home, "altatec.bi_1.pdf")))
        Finally
            Aufraeumen()
        End Try
    End Sub

    <Fact>
    Public Sub FilterTags_NewTagTakesTheFirstFreeNumber_AndAnEmptyFilterKeepsEveryRow()
        ' The admin's SQL editor (SQLTextboxBehavior) inserts the next free tag number.
        Assert.Equal("#|#2|Ort#\#", TagHelper.FindNextTag("SELECT * FROM t WHERE a = '#|#1|A#\#' AND b = '#|#3#\#'", "Ort"))
        Assert.Equal("#|#1#\#", TagHelper.FindNextTag("SELECT 1"))

        For Each z In {"Nord", "Sued"}
            Sql("INSERT INTO gruppen (Gruppe, Name1, Gruppenname) VALUES ('T022', @p0, @p1)", Benutzer, Benutzer & z)
        Next
        Try
            ' A tag left empty in the filter dialog becomes "true": no restriction.
            Dim sql = TagHelper.IgnoreTags("SELECT Gruppenname FROM gruppen WHERE Gruppe = 'T022' AND Name1 = '" & Benutzer & "' AND Gruppenname LIKE '%#|#1|Name#\#%'")
            Assert.DoesNotContain("#", sql)
            Assert.Equal(2, Tabelle(sql).Rows.Count)
        Finally
            Aufraeumen()
        End Try
    End Sub

    <Fact>
    Public Sub FilterTags_NumericBetween_MinCall_AndATitleWithParentheses_AreHandled()
        ' A BETWEEN of numbers before a quoted condition: the search for its AND comes to an end.
        Dim lauf = Threading.Tasks.Task.Run(Function() TagHelper.SimplifySQLBetween("SELECT a FROM t WHERE Menge BETWEEN 1 AND 5 AND Name = 'x'"))
        Assert.True(lauf.Wait(10000), "SimplifySQLBetween does not return")

        ' MIN( is no IN list, and an IN list without tags does not stop the later one with a tag.
        Assert.Equal("SELECT MIN(Preis) FROM t WHERE Gruppe IN ('A') AND Lager = '#|#1|Lager#\#'",
                     TagHelper.SimplifyIn("SELECT MIN(Preis) FROM t WHERE Gruppe IN ('A') AND Lager IN ('#|#1|Lager#\#')"))

        ' A tag whose title holds parentheses gets the typed value.
        Dim spalte As New SQLColumn With {.Type = "varchar", .TagFound = "#|#1|Preis (netto)#\#", .Value = "5"}
        Assert.Equal("SELECT a FROM t WHERE p = '5'", TagHelper.ReplaceTag(spalte, "SELECT a FROM t WHERE p = '#|#1|Preis (netto)#\#'"))
        ' A typed quote stays inside the literal.
        spalte.Value = "O'Neill"
        Assert.Equal("SELECT a FROM t WHERE p = 'O\'Neill'", TagHelper.ReplaceTag(spalte, "SELECT a FROM t WHERE p = '#|#1|Preis (netto)#\#'"))
    End Sub

    <Fact>
    Public Sub ReportNames_ALeadingSpaceStillGivesTheNewNumber_AndAnUnderscoreMatchesOnlyItself()
        Try
            Dim a As New Auswertung With {.Bezeichnung = " " & Benutzer & "Umsatz-2020", .Modul = "Test" & Benutzer, .SQL = "SELECT 1", .Beschreibung = "Test", .Skalierung = 100}
            Dim nummer = AuswertungenSQL.AuswertungAnlegen(a)
            Assert.True(nummer > 0)
            Assert.Equal(nummer, AuswertungenSQL.AuswertungIstEingetragen(Benutzer & "Umsatz-2020"))
            Assert.Equal(-1L, AuswertungenSQL.AuswertungIstEingetragen(Benutzer & "Umsatz_2020"))
        Finally
            Aufraeumen()
        End Try
    End Sub

    <Fact>
    Public Sub Whitelist_ShowsTheUserHisReportsAndTheUnrestrictedOnes_NotOthersOrInactive()
        Try
            Dim eigene = Anlegen("Eigene", "SELECT 1")
            Dim fremde = Anlegen("Fremde", "SELECT 2")
            Dim offene = Anlegen("Offene", "SELECT 3")
            Dim inaktive = Anlegen("Inaktive", "SELECT 4", True)
            Dim wl As New WhitelistHandler(eigene)
            wl.AddUser(eigene, Benutzer)
            wl.AddUser(fremde, "Jemand" & Benutzer)

            Assert.Equal({Benutzer}, New WhitelistHandler(eigene).SavedWhiteList)
            Assert.Contains(eigene.Nummer, WhitelistHandler.GibZugelasseneAuswertungsNummern(Benutzer))
            Assert.DoesNotContain(fremde.Nummer, WhitelistHandler.GibZugelasseneAuswertungsNummern(Benutzer))

            ' The user view's list (not admin: Recht7 is 0).
            Dim sichtbar = New AuswertungsElementSammlung("Test" & Benutzer).Liste.Select(Function(x) x.Bezeichnung).OrderBy(Function(x) x).ToList()
            Assert.Equal({eigene.Bezeichnung, offene.Bezeichnung}, sichtbar)

            ' Without any whitelist entry a report is open to everybody.
            wl.ResetUsers(fremde)
            Assert.Contains(fremde.Bezeichnung, New AuswertungsElementSammlung("Test" & Benutzer).Liste.Select(Function(x) x.Bezeichnung))
        Finally
            Aufraeumen()
        End Try
    End Sub

    <Fact>
    Public Sub BiFile_ExportedThenImported_ReplacesTheReportByName_WithItsFormats()
        Try
            Dim a = Anlegen("Port", "SELECT Gruppenname FROM gruppen WHERE Gruppe = 'T022'")
            Dim f As New SpaltenFormatierung With {.AuswertungsNummer = a.Nummer, .SpaltenName = "A", .Ueberschrift = "Gruppe", .Spaltenbreite = 33, .Schriftfarbe = "#FF0000"}
            f.saveFormat(CommitType.Insert)
            Dim ordner = Path.Combine(altatecClass.gWAVPfad, "Auswertungen")
            Directory.CreateDirectory(ordner)
            Assert.True(ImportExportManager.ExportBySerialization(a, Path.Combine(ordner, "Port.bi")))

            Dim gelesen = ImportExportManager.ImportBySerialization(Path.Combine(ordner, "Port.bi"))
            Assert.Equal(a.Bezeichnung, gelesen.Auswertung.Bezeichnung)
            Assert.Equal(a.SQL, gelesen.Auswertung.SQL)
            Assert.Equal("Gruppe", Assert.Single(gelesen.Formatierungen).Ueberschrift)

            ' The command-line Import: the report is replaced (one row under its name, a new number).
            Sql("UPDATE auswertungen SET SQLString = 'SELECT 0' WHERE Nummer = @p0", a.Nummer)
            ImportExportManager.ImportAll()
            Dim dt = Tabelle("SELECT Nummer, SQLString, Skalierung FROM auswertungen WHERE Bezeichnung = @p0", a.Bezeichnung)
            Assert.Equal(1, dt.Rows.Count)
            Dim neu As Long = dt.Rows(0)("Nummer")
            Assert.NotEqual(a.Nummer, neu)
            Assert.Equal(a.SQL, dt.Rows(0)("SQLString"))
            Assert.Equal(80, CInt(dt.Rows(0)("Skalierung")))
            Dim spalten = SpaltenFormatierung.getFormat(New Auswertung With {.Nummer = neu})
            Dim s = Assert.Single(spalten)
            Assert.Equal(33.0, CDbl(s.Spaltenbreite))
            Assert.Equal("#FF0000", s.Schriftfarbe)
            Assert.Empty(Tabelle("SELECT Nummer FROM auswertungen_column WHERE auswertungen_id = @p0", a.Nummer).Rows)
        Finally
            Aufraeumen()
        End Try
    End Sub

    <Fact>
    Public Sub CommandLineImport_SkipsAFileThatIsNoReport()
        Dim ordner = Path.Combine(altatecClass.gWAVPfad, "Auswertungen")
        Directory.CreateDirectory(ordner)
        Dim bi = Path.Combine(ordner, "Fremd.bi")
        Dim fremd = Path.Combine(ordner, "liesmich.txt")
        Try
            Dim a = Anlegen("Fremd", "SELECT 5")
            Assert.True(ImportExportManager.ExportBySerialization(a, bi))
            File.WriteAllText(fremd, "kein Bericht")
            Sql("UPDATE auswertungen SET SQLString = 'SELECT 0' WHERE Nummer = @p0", a.Nummer)

            ImportExportManager.ImportAll()

            Assert.Equal("SELECT 5", ErsterWert("SELECT SQLString FROM auswertungen WHERE Bezeichnung = @p0", a.Bezeichnung))
        Finally
            File.Delete(bi)
            File.Delete(fremd)
            Aufraeumen()
        End Try
    End Sub

    <Fact>
    Public Sub CommandLineExport_WritesOneBiFilePerVisibleReport_AndClearsTheFolder()
        Try
            Dim offen = Anlegen("Export Eins", "SELECT 1")
            Dim fremd = Anlegen("Export Fremd", "SELECT 2")
            Call New WhitelistHandler(fremd).AddUser(fremd, "Jemand" & Benutzer)
            Dim ordner = Path.Combine(altatecClass.gWAVPfad, "Auswertungen")
            Directory.CreateDirectory(ordner)
            File.WriteAllText(Path.Combine(ordner, "alt.bi"), "")

            ImportExportManager.ExportAll()

            Dim dateien = Directory.GetFiles(ordner).Select(Function(x) Path.GetFileName(x)).ToList()
            Assert.DoesNotContain("alt.bi", dateien)
            Assert.Contains(Benutzer & "ExportEins.bi", dateien)
            Assert.DoesNotContain(Benutzer & "ExportFremd.bi", dateien)
            Dim gelesen = ImportExportManager.ImportBySerialization(Path.Combine(ordner, Benutzer & "ExportEins.bi"))
            Assert.Equal(offen.Bezeichnung, gelesen.Auswertung.Bezeichnung)
        Finally
            Aufraeumen()
        End Try
    End Sub

    <Fact>
    Public Sub StartRights_UserWithoutRecht18_IsRefused()
        ' MainWindow.New shuts the program down unless both are True.
        Assert.True(RechteLeser.ExportRecht)
        Assert.False(RechteLeser.AuftragsStatistikRecht)
        Assert.False(RechteLeser.AdministratorRecht)
    End Sub

End Class
