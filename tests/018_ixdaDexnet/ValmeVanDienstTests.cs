using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using Microsoft.VisualBasic;
using MySql.Data.MySqlClient;
using Xunit;
using ixdaDex.net;
using valmeVan.Library;

namespace ixdaDexnet.Tests
{
    /// <summary>
    /// The service "altatec Notification-Hub": its push timer and its ADMINCLOSE.INI stop.
    /// The settings are used under their own suffix (DBParam), so other tests' settings stay untouched.
    /// </summary>
    public class ValmeVanDienstTests
    {
        private const string App = "Lantelix EDV - Dienstleistungen";
        private const string Suffix = "_T018";

        private static void Exec(string sql, params object[] values)
        {
            Func<string, string> r = k => Interaction.GetSetting(App, "ALTATEC", k, "");
            using (var c = new MySqlConnection(string.Format("server={0};port={1};database={2};user id={3};password={4};pooling=false",
                       r("ODBCSERVER"), r("ODBCPORT"), r("ODBCDBName"), r("ODBCUser"), altatecClass.Entschlüsseln(r("ODBCKennwort")))))
            using (var cmd = new MySqlCommand(sql, c))
            {
                c.Open();
                for (int i = 0; i < values.Length; i++) cmd.Parameters.AddWithValue("@p" + i, values[i]);
                cmd.ExecuteNonQuery();
            }
        }

        private static void SetField(object o, string name, object value)
        {
            o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).SetValue(o, value);
        }

        private static object GetField(object o, string name)
        {
            return o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
        }

        [Fact]
        public void TimerRunsThePushRun()
        {
            foreach (var key in new[] { "ODBCSERVER", "ODBCPORT", "ODBCDBName", "ODBCUser", "ODBCKennwort" })
                Interaction.SaveSetting(App, "ALTATEC", key + Suffix, Interaction.GetSetting(App, "ALTATEC", key, ""));
            altatecClass.DBParam = Suffix;
            string user = "vmv" + Guid.NewGuid().ToString("N").Substring(0, 12);
            Exec("INSERT INTO s_user (Username, AnwenderInaktiv) VALUES (@p0, 0)", user);
            Exec("INSERT INTO wiedervorlage (an_mitarbeiter, `text`, erledigt) VALUES (@p0, 'Rückruf Dienst', 0)", user);
            var service = new valmeVanDienst();
            try
            {
                using (var receiver = new PushReceiver())
                {
                    Interaction.SaveSetting(App, "ALTATEC", "PushServiceURL" + Suffix, receiver.Url);
                    SetField(service, "pushIntervalMs", 200);
                    typeof(valmeVanDienst).GetMethod("OnStart", BindingFlags.NonPublic | BindingFlags.Instance)
                        .Invoke(service, new object[] { new string[0] });

                    var until = DateTime.Now.AddSeconds(30);
                    while (DateTime.Now < until && !receiver.Bodies.Any(b => b.Contains(user)))
                        Thread.Sleep(100);

                    var body = receiver.Bodies.First(b => b.Contains(user));
                    Assert.Contains("\"text\":\"Rückruf Dienst\"", body);
                }
            }
            finally
            {
                ((Timer)GetField(service, "pushTimer")).Dispose();
                ((Timer)GetField(service, "adminCloseTimer")).Dispose();
                Exec("DELETE FROM wiedervorlage WHERE an_mitarbeiter = @p0", user);
                Exec("DELETE FROM s_user WHERE Username = @p0", user);
            }
        }

        [Fact]
        public void AdminCloseIniStopsTheServiceUnlessEmptyOrZero()
        {
            // The service reads <its own folder>\altatec.service.ini (no shadow copy: xunit.runner.json) and
            // <WAVPFAD>\ADMINCLOSE.INI; the same strings are used here, so the files are found with and
            // without MONO_IOMAP.
            string appDir = Path.GetDirectoryName(typeof(valmeVanDienst).Assembly.Location);
            string wav = Path.Combine(Path.GetTempPath(), "vmv" + Guid.NewGuid().ToString("N").Substring(0, 12));
            string ini = appDir + @"\altatec.service.ini";
            string adminClose = wav + @"\ADMINCLOSE.INI";
            Directory.CreateDirectory(wav + @"\");
            File.WriteAllText(ini, "USERNAME=test\r\nWAVPFAD=" + wav + "\r\n");
            try
            {
                var service = new valmeVanDienst();
                service.CloseAdmin();                     // no ADMINCLOSE.INI: keeps running
                File.WriteAllText(adminClose, "0\r\n");
                service.CloseAdmin();                     // "0": keeps running

                File.WriteAllText(adminClose, "1\r\n");
                var ex = Record.Exception(() => service.CloseAdmin());
                // The stop goes to the service controller of "valmeVanDienst"; outside a Windows service
                // manager the controller refuses, which shows the stop was asked for. A nameless
                // controller would refuse with an ArgumentException before that.
                Assert.NotNull(ex);
                Assert.Contains("ServiceController.Stop", ex.StackTrace);
                Assert.IsNotType<ArgumentException>(ex);
            }
            finally
            {
                File.Delete(ini);
                File.Delete(adminClose);
                Directory.Delete(wav + @"\", true);
            }
        }
    }
}
