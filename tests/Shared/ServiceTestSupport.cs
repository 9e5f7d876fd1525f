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

        private static MySqlConnection Open()
        {
            var c = new MySqlConnection(string.Format("server={0};port={1};database={2};user id={3};password={4};pooling=false",
                Setting("ODBCSERVER"), Setting("ODBCPORT"), Setting("ODBCDBName"), Setting("ODBCUser"), brinoFen.altatecClass.Entschlüsseln(Setting("ODBCKennwort"), 1)));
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

        /// <summary>Stops the service's timers and waits until a pass still running has ended.</summary>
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
    }
}
