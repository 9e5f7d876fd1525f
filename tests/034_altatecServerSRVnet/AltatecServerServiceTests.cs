using System;
using System.IO;
using System.Threading;
using brinoFen;
using Xunit;
using altatecServerSRV.net;
using static altatec.ServiceTests.TestSupport;

namespace altatecServerSRVnet.Tests
{
    /// <summary>
    /// The service "altatec Server": its 4-second spooler timer and its ADMINCLOSE.INI stop. One class,
    /// so the tests run one after another (the service's settings live in altatecClass's shared fields).
    /// </summary>
    public class AltatecServerServiceTests
    {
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
                WithIni(typeof(altatecServerService), "WAVPFAD=" + run + "\r\nREPORTPFAD=" + run + "/reports\r\nUSERNAME=admin\r\n", () =>
                {
                    SetField(service, "xMinuten1", Timeout.Infinite);
                    SetField(service, "xMinuten2", Timeout.Infinite);
                    SetField(service, "xMinuten3", 200);
                    Call(service, "OnStart", new object[] { new string[0] });
                    var until = DateTime.Now.AddSeconds(60);
                    while (DateTime.Now < until && Convert.ToInt64(Scalar("SELECT COUNT(*) FROM s_druckspooler WHERE PDFDatei = @p0", pdf)) > 0)
                        Thread.Sleep(200);
                    StopTimers(service, "oTimer1", "oTimer2", "oTimer3");
                });
                Assert.Equal(0L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM s_druckspooler WHERE PDFDatei = @p0", pdf)));
                Assert.True(File.Exists(pdf), "the spooler exported " + pdf);
            }
            finally
            {
                StopTimers(service, "oTimer1", "oTimer2", "oTimer3");
                Exec("DELETE FROM s_druckspooler WHERE PDFDatei = @p0", pdf);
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
