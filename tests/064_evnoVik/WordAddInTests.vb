Imports Microsoft.Office.Interop.Word
Imports brinoFen

' Word holds one add-in per process (Globals.ThisAddIn is set once), and the tests share the ALTATEC settings.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The add-in as Word runs it: Word (stand-in) loads ThisAddIn, shows its ribbon and clicks its
''' buttons on a document of its own, against the MariaDB of this machine.
''' </summary>
Public Class WordAddInTests

    Private Shared ReadOnly Word As New Application()
    Private Shared ReadOnly Ribbon As AddInRibbon = Laden()
    Private Shared ReadOnly Stamp As Long = 906400000L + (Process.GetCurrentProcess().Id Mod 10000) * 10
    Private Shared ReadOnly RunDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "evnovik-tests-" & Process.GetCurrentProcess().Id)
    Private Shared ReadOnly PrintDir As String = IO.Path.Combine(RunDir, "print")

    Private Shared Function Laden() As AddInRibbon
        Einstellungen()
        altatecClass.gConsoleJN = True
        Return Word.LoadAddIn(GetType(ThisAddIn))
    End Function

    ''' <summary>A letter as altatec hands it to Word: saved, with its address and correspondence entry.</summary>
    Private Shared Function Brief(name As String, korrNummer As Long) As Document
        IO.Directory.CreateDirectory(RunDir)
        Dim doc = Word.Documents.Add()
        Word.Selection.TypeText("Sehr geehrte Damen und Herren, " & name)
        doc.SaveAs2(IO.Path.Combine(RunDir, name & ".doc"))
        doc.Variables.Add("ALTATECNummer", "9064")
        doc.Variables.Add("KorrNummer", CStr(korrNummer))
        Sql("DELETE FROM korrespondenz WHERE Nummer=@p0;", korrNummer)
        Sql("INSERT INTO korrespondenz (Nummer, ALTATECNummer, Betreff, KZ) VALUES (@p0, 9064, @p1, 'WA');", korrNummer, name)
        Return doc
    End Function

    Private Shared Function Gedruckt() As String()
        Return If(IO.Directory.Exists(PrintDir), IO.Directory.GetFiles(PrintDir), New String() {})
    End Function

    <Fact>
    Public Sub Drucken_speichert_traegt_ein_und_druckt()
        Environment.SetEnvironmentVariable("WORD_PRINT_DIR", PrintDir)
        SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "Drucker_Matrix", "Matrixdrucker 064;;winspool;;Ne01:")
        Dim doc = Brief("Brief-Druck", Stamp + 1)
        Word.Selection.TypeText(" (ergänzt)")

        Ribbon.Click("btnDrucken2")

        Dim r = Tabelle("SELECT DruckArt, WordPfad_TelefaxNummer FROM korrespondenz WHERE Nummer=@p0;", Stamp + 1).Rows(0)
        Assert.Equal("D", r("DruckArt"))
        Assert.Equal(doc.FullName, r("WordPfad_TelefaxNummer"))
        Assert.EndsWith("(ergänzt)", IO.File.ReadAllText(doc.FullName))
        Assert.Single(Gedruckt().Where(Function(f) f.Contains("Brief-Druck")))
        Assert.EndsWith("(ergänzt)", IO.File.ReadAllText(Gedruckt().Single(Function(f) f.Contains("Brief-Druck"))))
        doc.Close()
    End Sub

    ''' <summary>
    ''' A document whose correspondence entry is gone is neither recorded nor printed. (A document
    ''' not opened from altatec gets a message box, which needs WPF: not run here.)
    ''' </summary>
    <Fact>
    Public Sub Drucken_ohne_Korrespondenzeintrag_druckt_nicht()
        Environment.SetEnvironmentVariable("WORD_PRINT_DIR", PrintDir)
        Dim weg = Brief("Brief-Weg", Stamp + 2)
        Sql("DELETE FROM korrespondenz WHERE Nummer=@p0;", Stamp + 2)

        Ribbon.Click("btnDrucken")
        weg.Close()

        Assert.DoesNotContain(Gedruckt(), Function(f) f.Contains("Brief-Weg"))
    End Sub

    <Fact>
    Public Sub Druckerknoepfe_zeigen_die_Drucker_der_Einstellungen()
        SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "Drucker_Standard", "Laser Büro 064;;winspool;;Ne00:")
        SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "Drucker_Winword5", "Etiketten 064")
        Try
            DeleteSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", "Drucker_Winword4")
        Catch ex As ArgumentException
        End Try

        Assert.Equal("Laser Büro 064", Ribbon.GetLabel("btnDrucken1"))
        Assert.Equal("Etiketten 064", Ribbon.GetLabel("btnDrucken5"))
        Assert.Equal("<kein Drucker>", Ribbon.GetLabel("btnDrucken4"))
    End Sub

End Class
