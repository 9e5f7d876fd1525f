using Microsoft.Win32;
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
    }
}
