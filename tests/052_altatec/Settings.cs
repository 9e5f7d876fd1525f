using Microsoft.Win32;
using MySql.Data.MySqlClient;
using altatec.Settings;
using Xunit;

// altatecClient is one static state per process: the test classes take turns.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace altatec.Tests
{
    internal static class Settings
    {
        // The key as Config.FromRegistry names it (Mono keeps values per key name as written).
        private const string Key = "Software\\VB and VBA Program Settings\\Lantelix EDV - Dienstleistungen\\ALTATEC\\\\";

        /// <summary>
        /// altatecClient.Init on this machine's settings (db/settings.sh); the report folder is added when missing.
        /// </summary>
        internal static void Init()
        {
            if (Config.FromRegistry("Pfad_Report") == null)
                using (RegistryKey key = Registry.CurrentUser.OpenSubKey(Key, true))
                    key.SetValue("Pfad_Report", Config.FromRegistry("Pfad_Programm"));
            altatecClient.Init();
        }

        /// <summary>Runs one statement on altatecClient's database, the values as @p0, @p1, …; its first value.</summary>
        internal static object Scalar(string sql, params object[] values)
        {
            using (var conn = new MySqlConnection(((Database.Database)altatecClient.CurrentDatabase).ConnectionString))
            using (var cmd = new MySqlCommand(sql, conn))
            {
                for (int i = 0; i < values.Length; i++)
                    cmd.Parameters.AddWithValue("@p" + i, values[i]);
                conn.Open();
                return cmd.ExecuteScalar();
            }
        }
    }
}
