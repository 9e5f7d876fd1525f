using System;
using System.Data;
using System.IO;
using brinoFen;
using Microsoft.VisualBasic;
using MySql.Data.MySqlClient;
using Xunit;

/// <summary>
/// The document given to altatec.dms (and picked in altatec.scanner) filed as the menu entries do it:
/// at an address (correspondence), in a module's document store and in the information database.
/// </summary>
public class DokumentAblageTests
{
    private const string DBNummer = "_T013";
    private static readonly object Sperre = new object();
    private static bool geladen;
    private readonly string ordner = Path.Combine(Path.GetTempPath(), "t013-" + Guid.NewGuid().ToString("N"));

    public DokumentAblageTests()
    {
        lock (Sperre)
        {
            if (!geladen)
            {
                foreach (var s in new[] { new[] { "ODBCSERVER", "127.0.0.1" }, new[] { "ODBCPORT", "3306" }, new[] { "ODBCDBName", "ALTATEC" }, new[] { "ODBCUser", "altatec" }, new[] { "ODBCKennwort", "" } })
                    Interaction.SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", s[0] + DBNummer, s[1]);
                Assert.True(altatecClass.StartLoadKonfig(DBNummer), "StartLoadKonfig");
                // Numbers come from zaehlerid: start them above the rows other tests inserted.
                Sql("UPDATE zaehlerid SET korrespondenz = GREATEST(korrespondenz, (SELECT COALESCE(MAX(Nummer), 0) FROM korrespondenz)), " +
                    "dateianhang = GREATEST(dateianhang, (SELECT COALESCE(MAX(Nummer), 0) FROM dateianhang)), " +
                    "InfoDB = GREATEST(InfoDB, (SELECT COALESCE(MAX(Nummer), 0) FROM infodb)), " +
                    "InfoDBDatei = GREATEST(InfoDBDatei, (SELECT COALESCE(MAX(Nummer), 0) FROM infodbdatei)) WHERE Nummer = 1");
                geladen = true;
            }
            altatecClass.gWAVPfad = Path.Combine(ordner, "WAV") + "/";
            altatecClass.Username = "t013";
        }
    }

    private string Scan(string name)
    {
        Directory.CreateDirectory(ordner);
        string datei = Path.Combine(ordner, name);
        File.WriteAllText(datei, "%PDF-1.4 " + name);
        return datei;
    }

    [Fact]
    public void Zur_Adresse_Korrespondenz()
    {
        var nr = new Random().Next(500000000, 900000000);
        string datei = Scan("Lieferschein-" + nr + ".pdf");
        try
        {
            Sql("INSERT INTO ansprechpartner (`Zähler`, ALTATECNummer, AnsprechpartnerVorname, AnsprechpartnerNachname) VALUES (@p0, @p1, 'Erika', 'Muster')", nr, nr + 1);

            // As MainWindow does with the contact number the address search returned (ReturnASPSuche).
            long lngASPNummer = 999999999;
            string sBetreff = "Lieferschein " + nr;
            string sASPName = altatecClass.getASPName(nr, ref lngASPNummer, ref sBetreff);
            long korr = altatecClass.SaveAdressDokumentInDokument(sASPName, nr.ToString(), sBetreff, lngASPNummer.ToString(), "", datei, "");

            Assert.True(korr > 0);
            var zeile = Tabelle("SELECT ALTATECNummer, ASPNr, ASP, KZ, Betreff, WordPfad_TelefaxNummer, Anwender FROM korrespondenz WHERE Nummer = @p0", korr).Rows[0];
            Assert.Equal(nr + 1L, Convert.ToInt64(zeile["ALTATECNummer"]));
            Assert.Equal((long)nr, Convert.ToInt64(zeile["ASPNr"]));
            Assert.Equal("Erika Muster", zeile["ASP"]);
            Assert.Equal("DO", zeile["KZ"]);
            Assert.Equal(sBetreff, zeile["Betreff"]);
            Assert.Equal("t013", zeile["Anwender"]);
            string kopie = (string)zeile["WordPfad_TelefaxNummer"];
            Assert.NotEqual(datei, kopie);
            Assert.Contains(Path.Combine("Adressen", (nr + 1).ToString()), kopie);
            Assert.Equal(File.ReadAllText(datei), File.ReadAllText(kopie));
        }
        finally
        {
            Sql("DELETE FROM ansprechpartner WHERE `Zähler` = @p0", nr);
            Sql("DELETE FROM korrespondenz WHERE ALTATECNummer = @p0", nr + 1);
            Directory.Delete(ordner, true);
        }
    }

    [Fact]
    public void Zur_Adresse_in_die_Dokumentenverwaltung_und_zur_Infodatenbank()
    {
        var nr = new Random().Next(500000000, 900000000);
        string name = "Angebot-" + nr;
        string datei = Scan(name + ".pdf");
        altatecClass.gScannPfad = Path.Combine(ordner, "Scan") + "/";
        altatecClass.gALTATECNummer = nr.ToString();
        try
        {
            // As the menu entry "Zur Adresse", for the address the caller has; the reader finds it as gScannPfad + Datei.
            Assert.Equal("", altatecClass.SaveDokumentInDokument("Adresse", ordner + "\\" + name + ".pdf", null, "betreff"));
            var anhang = Tabelle("SELECT Nummer, DSNummer, Datei, Betreff, WAS FROM dateianhang WHERE DSNummer = @p0", nr);
            Assert.Equal(1, anhang.Rows.Count);
            Assert.Equal("Adresse", anhang.Rows[0]["WAS"]);
            Assert.Equal(name, anhang.Rows[0]["Betreff"]);
            Assert.Equal("DA" + anhang.Rows[0]["Nummer"] + "\\" + name + ".pdf", anhang.Rows[0]["Datei"]);
            Assert.Equal(File.ReadAllText(datei), File.ReadAllText(altatecClass.gScannPfad + anhang.Rows[0]["Datei"]));

            Assert.Equal("", altatecClass.SaveDokumentInInfoDB("InfoDB", datei, null));
            var info = Tabelle("SELECT i.Kategorie, i.Username, d.Datei, d.IstImWAVVerzeichnis FROM infodb i JOIN infodbdatei d ON d.InfoDBNummer = i.Nummer WHERE i.Quelle = @p0", name + ".pdf");
            Assert.Equal(1, info.Rows.Count);
            Assert.Equal("InfoDB", info.Rows[0]["Kategorie"]);
            Assert.Equal("t013", info.Rows[0]["Username"]);
            Assert.NotEqual(0, Convert.ToInt32(info.Rows[0]["IstImWAVVerzeichnis"]));
            string kopie = (string)info.Rows[0]["Datei"];
            Assert.StartsWith(altatecClass.gWAVPfad, kopie);
            Assert.Equal(File.ReadAllText(datei), File.ReadAllText(kopie));
        }
        finally
        {
            altatecClass.gALTATECNummer = "";
            Sql("DELETE FROM dateianhang WHERE DSNummer = @p0", nr);
            Sql("DELETE d FROM infodbdatei d JOIN infodb i ON d.InfoDBNummer = i.Nummer WHERE i.Quelle = @p0", name + ".pdf");
            Sql("DELETE FROM infodb WHERE Quelle = @p0", name + ".pdf");
            Directory.Delete(ordner, true);
        }
    }

    [Fact]
    public void Zur_Adresse_ueber_altatecSET_Dokument()
    {
        var nr = new Random().Next(500000000, 900000000);
        string name = "Vertrag-" + nr + ".pdf";
        string datei = Scan(name);
        altatecClass.gScannPfad = Path.Combine(ordner, "Scan") + "/";
        try
        {
            // As DokumentenverwAuswahl does for each file, with the address the search returned (a Windows path).
            altatecSET_Dokument.Instance.sDSNummer = nr.ToString();
            altatecSET_Dokument.Instance.sBetreff = "Vertrag " + nr;
            altatecSET_Dokument.Instance.sQuellDatei = ordner + "\\" + name;
            altatecSET_Dokument.Instance.sWAS = "ADRESSE";
            string anhang = altatecSET_Dokument.Instance.RunSaveDokument();

            var zeile = Tabelle("SELECT DSNummer, Betreff, WAS, Datei, Anwender, Sort FROM dateianhang WHERE Nummer = @p0", anhang).Rows[0];
            Assert.Equal((long)nr, Convert.ToInt64(zeile["DSNummer"]));
            Assert.Equal("Vertrag " + nr, zeile["Betreff"]);
            Assert.Equal("ADRESSE", zeile["WAS"]);
            Assert.Equal("DA" + anhang + "\\" + name, zeile["Datei"]);
            Assert.Equal("t013", zeile["Anwender"]);
            Assert.Equal(99L, Convert.ToInt64(zeile["Sort"]));
            Assert.Equal(File.ReadAllText(datei), File.ReadAllText(Path.Combine(altatecClass.gScannPfad, "DA" + anhang, name)));
        }
        finally
        {
            Sql("DELETE FROM dateianhang WHERE DSNummer = @p0 AND WAS = 'ADRESSE'", nr);
            Directory.Delete(ordner, true);
        }
    }

    private static MySqlCommand Befehl(MySqlConnection con, string text, object[] werte)
    {
        var cmd = new MySqlCommand(text, con);
        for (int i = 0; i < werte.Length; i++) cmd.Parameters.AddWithValue("@p" + i, werte[i]);
        return cmd;
    }

    private static int Sql(string text, params object[] werte)
    {
        using (var con = new MySqlConnection(altatecClass.DB_ConnString))
        {
            con.Open();
            using (var cmd = Befehl(con, text, werte)) return cmd.ExecuteNonQuery();
        }
    }

    private static DataTable Tabelle(string text, params object[] werte)
    {
        using (var con = new MySqlConnection(altatecClass.DB_ConnString))
        {
            con.Open();
            using (var cmd = Befehl(con, text, werte))
            using (var rd = cmd.ExecuteReader())
            {
                var dt = new DataTable();
                dt.Load(rd);
                return dt;
            }
        }
    }
}
