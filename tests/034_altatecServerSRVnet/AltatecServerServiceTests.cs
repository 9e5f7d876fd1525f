using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using brinoFen;
using Xunit;
using altatecServerSRV.net;
using static altatec.ServiceTests.TestSupport;

namespace altatecServerSRVnet.Tests
{
    /// <summary>
    /// The service "altatec Server": its 4-second spooler and KlickTel timer and its ADMINCLOSE.INI stop. One class,
    /// so the tests run one after another (the service's settings live in altatecClass's shared fields).
    /// </summary>
    public class AltatecServerServiceTests
    {
        /// <summary>
        /// Starts the service with its 4-second timer alone (every 200 ms here) and the run folder in its ini, until
        /// done() holds or 60 s have passed, then stops its timers.
        /// </summary>
        private static void RunSpoolerTimerUntil(altatecServerService service, string run, Func<bool> done)
        {
            WithIni(typeof(altatecServerService), "WAVPFAD=" + run + "\r\nREPORTPFAD=" + run + "/reports\r\nUSERNAME=admin\r\n", () =>
            {
                SetField(service, "serverIntervalMs", Timeout.Infinite);
                SetField(service, "adminCloseIntervalMs", Timeout.Infinite);
                SetField(service, "spoolerIntervalMs", 200);
                Call(service, "OnStart", new object[] { new string[0] });
                var until = DateTime.Now.AddSeconds(60);
                while (DateTime.Now < until && !done())
                    Thread.Sleep(200);
                StopTimers(service, "serverTimer", "adminCloseTimer", "spoolerTimer");
            });
        }

        [Fact]
        public void SpoolerTimerExportsTheQueuedReportAndClearsTheJob()
        {
            // The same timer runs the KlickTel lookup, which would call its fixed outside host for a queued
            // request: none may be queued.
            Assert.Equal(0L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM gruppen WHERE Gruppe = 'KTelSuche'")));
            string run = NewFolder("srv");
            string id = Guid.NewGuid().ToString("N").Substring(0, 10);
            Directory.CreateDirectory(run + "/reports");
            File.WriteAllText(run + "/reports/t034_" + id + ".rpt", "");
            string pdf = run + @"\t034_" + id + ".pdf";
            Exec("INSERT INTO s_druckspooler (RPTDatei, PDFDatei, OhneDB) VALUES (@p0, @p1, 1)", "t034_" + id + ".rpt", pdf);
            var service = new altatecServerService();
            try
            {
                RunSpoolerTimerUntil(service, run, () => Convert.ToInt64(Scalar("SELECT COUNT(*) FROM s_druckspooler WHERE PDFDatei = @p0", pdf)) == 0);
                Assert.Equal(0L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM s_druckspooler WHERE PDFDatei = @p0", pdf)));
                Assert.True(File.Exists(pdf), "the spooler exported " + pdf);
            }
            finally
            {
                StopTimers(service, "serverTimer", "adminCloseTimer", "spoolerTimer");
                Exec("DELETE FROM s_druckspooler WHERE PDFDatei = @p0", pdf);
                DeleteFolder(run);
            }
        }

        [Fact]
        public void KlickTelTimerStoresTheHitsOfTheQueuedRequestAndClearsIt()
        {
            string run = NewFolder("srv");
            string comp = "t034kt" + Guid.NewGuid().ToString("N").Substring(0, 10);
            const string where = "Name = 'klicktel_server' AND ComputerKonf = 0 AND Computername = ''";
            object oldHost = Scalar("SELECT Wert FROM s_variablen WHERE " + where);
            // The KlickTel service on 127.0.0.1:5000: greeting, status, then per block (ended by ".") its answer.
            var listener = new TcpListener(IPAddress.Loopback, 5000);
            listener.Start();
            var query = new List<string>();
            var conversation = Task.Run(() =>
            {
                using (var client = listener.AcceptTcpClient())
                using (var reader = new StreamReader(client.GetStream(), Encoding.ASCII))
                using (var writer = new StreamWriter(client.GetStream(), Encoding.ASCII) { NewLine = "\r\n", AutoFlush = true })
                {
                    writer.WriteLine("Hi!! This is KlickTel SearchService (Version 0.9) - Version 1.0: 01 D 0");
                    writer.WriteLine("00 OK:1 ConvertErrorLevel:0");
                    for (string line; (line = reader.ReadLine()) != "."; ) query.Add(line);
                    writer.WriteLine("OK");
                    writer.WriteLine("> Anzahl der Treffer: 2");
                    while (reader.ReadLine() != ".") { }
                    writer.WriteLine("00|Hans|Muster||||Dr.||Hauptstr.|5|12345|Musterstadt|030|123456||Handel|0|");
                    writer.WriteLine("01|Erika|Muster|||||||7|12345|Musterstadt|030|654321|||1|");
                    writer.WriteLine(".");
                    reader.ReadLine();                        // the lookup closes the connection
                }
            });
            var service = new altatecServerService();
            try
            {
                if (oldHost == null) Exec("INSERT INTO s_variablen (Name, Wert, ComputerKonf, Computername) VALUES ('klicktel_server', @p0, 0, '')", "127.0.0.1");
                else Exec("UPDATE s_variablen SET Wert = @p0 WHERE " + where, "127.0.0.1");
                Exec("INSERT INTO gruppen (Gruppe, Name1, Name2, Name3, PLZ, Ort, Strasse, Gruppenname) VALUES ('KTelSuche', 'Hans', 'Muster', @p0, '12345', 'Musterstadt', 'Hauptstr.', '')", comp);
                RunSpoolerTimerUntil(service, run, () => Convert.ToInt64(Scalar("SELECT COUNT(*) FROM gruppen WHERE Gruppe = 'KTelSuche' AND Name3 = @p0", comp)) == 0);
                Assert.True(conversation.Wait(30000), "the lookup talked to the KlickTel service");
                // The ZIP code is sent, so the city is not.
                Assert.Equal(new[] { "Select Addresses", "FIELD_FIRST_NAME=Hans", "FIELD_LAST_NAME=Muster", "FIELD_ZIP_CODE=12345", "FIELD_STREET=Hauptstr.", "" }, query);
                Assert.Equal(0L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM gruppen WHERE Gruppe = 'KTelSuche' AND Name3 = @p0", comp)));
                Assert.Equal("Herr|Hans|Muster|Dr.|Hauptstr.|5|12345|Musterstadt|030|123456|Handel|P;Frau|Erika|Muster|||7|12345|Musterstadt|030|654321||P",
                    Scalar("SELECT GROUP_CONCAT(CONCAT_WS('|', Anrede, Vorname, Name, Titel, Strasse, Hausnummer, PLZ, Ort, Vorwahl, Telefon, Branchen, Adel) ORDER BY Nummer SEPARATOR ';') FROM klickteltemp WHERE Computername = @p0", comp));
            }
            finally
            {
                StopTimers(service, "serverTimer", "adminCloseTimer", "spoolerTimer");
                listener.Stop();
                Exec("DELETE FROM gruppen WHERE Gruppe = 'KTelSuche' AND Name3 = @p0", comp);
                Exec("DELETE FROM klickteltemp WHERE Computername = @p0", comp);
                if (oldHost == null) Exec("DELETE FROM s_variablen WHERE " + where);
                else Exec("UPDATE s_variablen SET Wert = @p0 WHERE " + where, oldHost);
                DeleteFolder(run);
            }
        }

        [Fact]
        public void AdminCloseIniStopsTheServiceUnlessEmptyOrZero()
        {
            var service = AssertAdminCloseStops(() => new altatecServerService(), s => s.CloseAdmin());
            // The service runs under the name 030's service list and 060 use.
            Assert.Equal("altatecServerSRV.net", service.ServiceName);
        }
    }
}
