using System;
using System.IO;
using System.Reflection;
using Microsoft.VisualBasic;
using MySql.Data.MySqlClient;

namespace altatec.ServiceTests
{
    /// <summary>
    /// Rows through the connection that db/settings.sh seeds, the service's private members, and its
    /// altatec.service.ini next to the exe (written for one test, then put back).
    /// </summary>
    internal static class TestSupport
    {
        private static string Setting(string key) => Interaction.GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", key, "");

        private static MySqlCommand Command(MySqlConnection c, string sql, object[] values)
        {
            var cmd = new MySqlCommand(sql, c);
            for (int i = 0; i < values.Length; i++) cmd.Parameters.AddWithValue("@p" + i, values[i]);
            return cmd;
        }

        // Read once, before a test starts a service: the service's timer threads write the same settings
        // file, and a read at that moment can find it half written.
        private static readonly string ConnectionString = string.Format("server={0};port={1};database={2};user id={3};password={4};pooling=false",
            Setting("ODBCSERVER"), Setting("ODBCPORT"), Setting("ODBCDBName"), Setting("ODBCUser"), brinoFen.altatecClass.Entschlüsseln(Setting("ODBCKennwort"), 1));

        private static MySqlConnection Open()
        {
            var c = new MySqlConnection(ConnectionString);
            c.Open();
            return c;
        }

        public static void Exec(string sql, params object[] values)
        {
            using (var c = Open()) using (var cmd = Command(c, sql, values)) cmd.ExecuteNonQuery();
        }

        public static object Scalar(string sql, params object[] values)
        {
            using (var c = Open()) using (var cmd = Command(c, sql, values)) return cmd.ExecuteScalar();
        }

        public static void SetField(object o, string name, object value) =>
            o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).SetValue(o, value);

        public static object GetField(object o, string name) =>
            o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);

        public static void Call(object o, string method, params object[] args) =>
            o.GetType().GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(o, args);

        /// <summary>Stops the service's timers; .NET waits until a pass still running has ended, Mono does not.</summary>
        public static void StopTimers(object service, params string[] names)
        {
            foreach (var name in names)
            {
                var timer = (System.Threading.Timer)GetField(service, name);
                if (timer == null) continue;
                using (var done = new System.Threading.ManualResetEvent(false))
                    if (timer.Dispose(done)) done.WaitOne(120000);
            }
        }

        /// <summary>
        /// Deletes a test folder. Mono signals Timer.Dispose(WaitHandle) at once, so a timer callback that was
        /// already running may still write there for a moment: it tries again for up to 30 seconds.
        /// </summary>
        public static void DeleteFolder(string dir)
        {
            for (int i = 0; ; i++)
                try { if (Directory.Exists(dir)) Directory.Delete(dir, true); return; }
                catch (IOException) when (i < 100) { System.Threading.Thread.Sleep(300); }
        }

        public static string NewFolder(string prefix)
        {
            string dir = Path.Combine(Path.GetTempPath(), prefix + Guid.NewGuid().ToString("N").Substring(0, 12));
            Directory.CreateDirectory(dir);
            return dir;
        }

        /// <summary>
        /// Runs the action with the given altatec.service.ini next to the service's exe, built as the
        /// service builds the path (folder + "\" + name), and puts the former file back afterwards.
        /// The database lines are the settings' (the password stays encoded, as the ini keeps it).
        /// </summary>
        public static void WithIni(Type service, string content, Action action)
        {
            string ini = Path.GetDirectoryName(service.Assembly.Location) + @"\altatec.service.ini";
            string before = File.Exists(ini) ? File.ReadAllText(ini) : null;
            File.WriteAllText(ini, content + string.Format("DB_SERVER={0}\r\nDB_PORT={1}\r\nDB_DATENBANK={2}\r\nDB_USER={3}\r\nDB_PWD={4}\r\n",
                Setting("ODBCSERVER"), Setting("ODBCPORT"), Setting("ODBCDBName"), Setting("ODBCUser"), Setting("ODBCKennwort")));
            try { action(); }
            finally
            {
                if (before == null) File.Delete(ini); else File.WriteAllText(ini, before);
            }
        }
        /// <summary>
        /// The ADMINCLOSE.INI stop of a service. CloseAdmin reads the ini only while gWAVPfad is empty, then
        /// looks for &lt;WAVPFAD&gt;\ADMINCLOSE.INI: missing, "0" or empty keep the service running; "1" asks the
        /// service's own controller to stop. Outside a Windows service manager the controller refuses, which
        /// shows the stop was asked for; a nameless controller would refuse with an ArgumentException before
        /// that. Returns the service.
        /// </summary>
        public static T AssertAdminCloseStops<T>(Func<T> create, Action<T> closeAdmin)
        {
            string wav = NewFolder("adminclose");
            string adminClose = wav + @"\ADMINCLOSE.INI";
            T service = default(T);
            try
            {
                WithIni(typeof(T), "USERNAME=admin\r\nWAVPFAD=" + wav + "\r\n", () =>
                {
                    brinoFen.altatecClass.gWAVPfad = "";
                    service = create();
                    closeAdmin(service);                      // no ADMINCLOSE.INI: keeps running
                    File.WriteAllText(adminClose, "0\r\n");
                    closeAdmin(service);                      // "0": keeps running
                    File.WriteAllText(adminClose, "\r\n");
                    closeAdmin(service);                      // empty: keeps running

                    File.WriteAllText(adminClose, "1\r\n");
                    var ex = Xunit.Record.Exception(() => closeAdmin(service));
                    Xunit.Assert.NotNull(ex);
                    Xunit.Assert.Contains("ServiceController.Stop", ex.StackTrace);
                    Xunit.Assert.IsNotType<ArgumentException>(ex);
                });
            }
            finally
            {
                brinoFen.altatecClass.gWAVPfad = "";
                DeleteFolder(wav);
            }
            return service;
        }
    }
}
