using Microsoft.Win32;
using System;

namespace altatec.Settings
{
    /// <summary>
    /// Settings-Klasse um z.B. die Datenbank-Verbindung oder DLS-Einstellungen aufzurufen. 
    /// </summary>
    public class Config
    {
        /// <summary>
        /// Abruf der Einstellungen aus der Registry.
        /// </summary>
        public static string AltatecRegistryKey
        {
            // Reassigned on every call to FromRegistry, so a value set from outside only lasts
            // until the next read.
            get;
            set;
        }

        /// <param name="key">Key der Einstellung, die abgerufen werden soll.</param>
        /// <param name="SubKey">SubKey in dem der Key liegt. Ist dieser leer, so wird der übergeordnete Schlüssel verwendet. Optional.</param>
        public static string FromRegistry(string key, string SubKey)
        {
            if (key == null)
                throw new ArgumentNullException("key");

            // The base path already ends in a separator and another one is appended below. An
            // empty SubKey therefore addresses the ALTATEC key itself.
            AltatecRegistryKey = "Software\\VB and VBA Program Settings\\Lantelix EDV - Dienstleistungen\\ALTATEC\\";

            // wenn SubKey null ist, so wird der letzte Schlüssel als SubKey verwendet.
            string altatecSubKey = AltatecRegistryKey + "\\" + SubKey;

            RegistryKey altatecReg = Registry.CurrentUser.OpenSubKey(altatecSubKey);

            // A missing key throws. Only a missing value under an existing key returns null.
            if (altatecReg == null)
                throw new ArgumentNullException("altatecReg");

            if (altatecReg.GetValue(key) == null)
                return null;

            return altatecReg.GetValue(key).ToString();
        }


        public static string FromRegistry(string key)
        {
            // An empty SubKey reads values stored directly under the ALTATEC base key.
            return FromRegistry(key, "");
        }

        /// <summary>
        /// Schreibt in die Registry unabhängig vom HKEY_CURRENT_ROOT.
        /// </summary>
        /// <param name="root">Root-Pfad. Bsp.: Registry.CurrentUser</param>
        /// <param name="path">Pfad innerhalb der Registry. Bsp.: Software\Lantelix EDV - Dienstleistungen\ALTATEC\Einstellungen\FTP\Backup\</param>
        /// <param name="key">Key, der erstellt werden soll. Bsp.: server_name</param>
        /// <param name="value">Inhalt des Keys die im Registry-Feld gespeichert werden sollen. Bsp.: 192.168.2.43</param>
        public static void WriteRegistry(RegistryKey root, string path, string key, string value)
        {
            // Opened writable. This returns null when the path does not exist yet, which triggers
            // creation below.
            RegistryKey key_temp = root.OpenSubKey(path, true);

            try
            {
                if (key_temp == null)
                {
                    key_temp = createKeyRecursive(root, path);
                }

                key_temp.SetValue(key, value);

                
            }
            catch (Exception ex)
            {
                // Failures are shown to the user and not rethrown, so the caller cannot tell
                // whether the value was written.
                altatecClient.ShowExceptionWindow(ex);
            }
        }

        /// <summary>
        /// Private Funktion um einen Registry-Pfad neu anzulegen, wenn nötig.
        /// </summary>
        /// <param name="parent">Parent der neu erstellten Registry-Subkeys. Bsp.: Registry.CurrentUser</param>
        /// <param name="path">Path der neu erstellt werden soll. Bsp.: \\Software\\Lantelix EDV - Dienstleistungen\\ALTATEC</param>
        private static RegistryKey createKeyRecursive(RegistryKey parent, string path)
        {
            // Only one leading separator is removed per level. It is the separator left over after
            // the previous segment was cut off.
            if (path.StartsWith("\\"))
                path = path.Substring(1);

            // Stops the recursion, including when a trailing separator leaves nothing after the
            // last segment.
            if (path.Length == 0)
                return parent;

            string[] path_parts = path.Split('\\');

            RegistryKey parent_temp = parent.OpenSubKey(path_parts[0], true);

            if (parent_temp == null)
            {
                parent_temp = parent.CreateSubKey(path_parts[0]);
            }

            return createKeyRecursive(parent_temp, path.Substring(path_parts[0].Length));

        }

        /// <summary>
        /// Schreibt in die Registry im Pfad HKEY_CURRENT_USER
        /// </summary>
        /// <param name="path">Pfad innerhalb der Registry. Bsp.: Software\Lantelix EDV - Dienstleistungen\ALTATEC\Einstellungen\FTP\Backup\</param>
        /// <param name="key">Key, der erstellt werden soll. Bsp.: server_name</param>
        /// <param name="value">Inhalt des Keys die im Registry-Feld gespeichert werden sollen. Bsp.: 192.168.2.43</param>
        public static void WriteRegistry(string path, string key, string value)
        {
            WriteRegistry(Registry.CurrentUser, path, key, value);
        }
        

        /// <summary>
        /// Löscht einen Registry-Key vollständig
        /// </summary>
        /// <param name="path">Pfad innerhalb der Registry. Bsp.: Software\Lantelix EDV - Dienstleistungen\ALTATEC\Einstellungen\FTP</param>
        /// <param name="root">Root-Pfad. Bsp.: Registry.CurrentUser</param>
        public static void DeleteRegistryKey(string path, Microsoft.Win32.RegistryKey root)
        {
            // DeleteSubKeyTree throws if the path does not exist.
            root.DeleteSubKeyTree(path);
        }


        /// <summary>
        /// Löscht einen Registry-Key vollständig (im Pfad HKEY_CURRENT_USER)
        /// </summary>
        /// <param name="path">Pfad innerhalb der Registry. Bsp.: Software\Lantelix EDV - Dienstleistungen\ALTATEC\Einstellungen\FTP</param>
        public static void DeleteRegistryKey(string path)
        {
            DeleteRegistryKey(path, Registry.CurrentUser);
        }
     
        /// <summary>
        /// Abruf einer Einstellung aus der Tabelle config (config_key/config_value) der aktuellen Datenbank.
        /// Fehlt die Zeile oder ihr Wert, so wird defaultValue geliefert.
        /// </summary>
        public static string FromDatabase(string key, string defaultValue)
        {
            using (MySql.Data.MySqlClient.MySqlConnection conn = new MySql.Data.MySqlClient.MySqlConnection(altatecClient.CurrentDatabase.ConnectionString))
            using (MySql.Data.MySqlClient.MySqlCommand cmd = new MySql.Data.MySqlClient.MySqlCommand("SELECT config_value FROM config WHERE config_key = @key", conn))
            {
                cmd.Parameters.AddWithValue("@key", key);
                conn.Open();
                object value = cmd.ExecuteScalar();
                return (value == null || value == DBNull.Value) ? defaultValue : value.ToString();
            }
        }
    }
}
