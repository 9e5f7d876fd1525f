using System;
using System.IO;
using System.Reflection;
using System.Threading;
using Microsoft.VisualBasic;
using MySql.Data.MySqlClient;
using Xunit;
using brinoFen;
using altatecExchangeSyncSRV;

namespace altatecExchangeSyncSRV.Tests
{
    /// <summary>
    /// The service "altatec ExchangeSync": its timer runs the syncs whose schedule (system variables) holds the
    /// current time, and it stops on ADMINCLOSE.INI.
    /// </summary>
    public class ExchangeSyncServiceTests
    {
        private const string App = "Lantelix EDV - Dienstleistungen";
        private const string Schedule = "altatec_exchangesync_zeitplan_posteingang";

        private static string connection;

        private static MySqlConnection Open()
        {
            // Read once, before the service's timers run on other threads of this process.
            Func<string, string> r = k => Interaction.GetSetting(App, "ALTATEC", k, "");
            if (connection == null)
                connection = string.Format("server={0};port={1};database={2};user id={3};password={4};pooling=false",
                    r("ODBCSERVER"), r("ODBCPORT"), r("ODBCDBName"), r("ODBCUser"), altatecClass.Entschlüsseln(r("ODBCKennwort")));
            var c = new MySqlConnection(connection);
            c.Open();
            return c;
        }

        private static object Exec(string sql, params object[] values)
        {
            using (var c = Open())
            using (var cmd = new MySqlCommand(sql, c))
            {
                for (int i = 0; i < values.Length; i++) cmd.Parameters.AddWithValue("@p" + i, values[i]);
                return cmd.ExecuteScalar();
            }
        }

        private static object GetField(object o, string name)
        {
            return o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
        }

        // The service reads <its own folder>\altatec.service.ini (no shadow copy: xunit.runner.json); the same
        // string is used here, so the file is found with and without MONO_IOMAP.
        private static string ServiceIni()
        {
            return Path.GetDirectoryName(typeof(altatecExchangeSyncService).Assembly.Location) + @"\altatec.service.ini";
        }

        [Fact]
        public void TimerRunsTheSyncThatIsDue()
        {
            string address = "t032" + Guid.NewGuid().ToString("N").Substring(0, 10) + "@example.invalid";
            var old = Exec("SELECT Wert FROM s_variablen WHERE Name = @p0 AND ComputerKonf = 0 AND Computername = '' LIMIT 1", Schedule);
            Exec("DELETE FROM s_variablen WHERE Name = @p0 AND ComputerKonf = 0 AND Computername = ''", Schedule);
            Exec("INSERT INTO s_variablen (Name, Wert, ComputerKonf, Computername) VALUES (@p0, @p1, 0, '')", Schedule,
                 DateTime.Now.ToString("HH:mm") + "|" + DateTime.Now.AddMinutes(1).ToString("HH:mm") + "|");
            Exec("INSERT INTO s_exchange_sync (Anwender, Emailadresse, EmailPosteingang, FSchluessel, URL) VALUES ('t032', @p0, -1, 'x', 'http://127.0.0.1:1/EWS/Exchange.asmx')", address);
            File.WriteAllText(ServiceIni(), "USERNAME=t032\r\n");
            var service = new altatecExchangeSyncService();
            try
            {
                service.GetType().GetField("syncIntervalMs", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(service, 300);
                typeof(altatecExchangeSyncService).GetMethod("OnStart", BindingFlags.NonPublic | BindingFlags.Instance)
                    .Invoke(service, new object[] { new string[0] });

                // The inbox sync of the mailbox runs up to its licence check and is refused there.
                string refused = " Authentifizierung '" + address + "' Nicht OK!";
                var until = DateTime.Now.AddSeconds(40);
                while (DateTime.Now < until && Convert.ToInt32(Exec("SELECT COUNT(*) FROM s_mail_log WHERE Messages = @p0", refused)) == 0)
                    Thread.Sleep(200);
                Assert.NotEqual(0, Convert.ToInt32(Exec("SELECT COUNT(*) FROM s_mail_log WHERE Messages = @p0", refused)));
            }
            finally
            {
                ((Timer)GetField(service, "syncTimer"))?.Dispose();
                ((Timer)GetField(service, "adminCloseTimer"))?.Dispose();
                File.Delete(ServiceIni());
                Exec("DELETE FROM s_variablen WHERE Name = @p0 AND ComputerKonf = 0 AND Computername = ''", Schedule);
                if (old != null)
                    Exec("INSERT INTO s_variablen (Name, Wert, ComputerKonf, Computername) VALUES (@p0, @p1, 0, '')", Schedule, old);
                Exec("DELETE FROM s_exchange_sync WHERE Emailadresse = @p0", address);
                Exec("DELETE FROM s_mail_log WHERE Messages LIKE @p0", "%" + address + "%");
            }
        }

        [Fact]
        public void AdminCloseIniStopsTheServiceUnlessEmptyOrZero()
        {
            string wav = Path.Combine(Path.GetTempPath(), "t032" + Guid.NewGuid().ToString("N").Substring(0, 12));
            string adminClose = wav + @"\ADMINCLOSE.INI";
            Directory.CreateDirectory(wav + @"\");
            File.WriteAllText(ServiceIni(), "USERNAME=t032\r\nWAVPFAD=" + wav + "\r\n");
            string oldWav = altatecClass.gWAVPfad;
            try
            {
                altatecClass.gWAVPfad = "";               // not yet read: CloseAdmin takes it from the ini
                var service = new altatecExchangeSyncService();
                service.CloseAdmin();                     // no ADMINCLOSE.INI: keeps running
                Assert.Equal(wav + @"\", altatecClass.gWAVPfad);
                File.WriteAllText(adminClose, "");
                service.CloseAdmin();                     // empty: keeps running
                File.WriteAllText(adminClose, "0\r\n");
                service.CloseAdmin();                     // "0": keeps running

                File.WriteAllText(adminClose, "1\r\n");
                var ex = Record.Exception(() => service.CloseAdmin());
                // The stop goes to the service controller of "altatecExchangeSyncService"; outside a Windows
                // service manager the controller refuses, which shows the stop was asked for. A nameless
                // controller would refuse with an ArgumentException before that.
                Assert.NotNull(ex);
                Assert.Contains("ServiceController.Stop", ex.StackTrace);
                Assert.IsNotType<ArgumentException>(ex);
            }
            finally
            {
                altatecClass.gWAVPfad = oldWav;
                File.Delete(ServiceIni());
                Directory.Delete(wav + @"\", true);
            }
        }
    }
}
