/*
 * Sets up the client's shared process state, and adds Win32 window signatures and registry and WMI
 * helpers. A static client class holds the active database, user, paths and logger. Init must run
 * before Paths or altatecPath are used. It points the settings reader at the client's registry key
 * and builds the paths. It then picks the database, either from plain ODBC registry values or,
 * when a cluster id is configured, by loading that cluster's stored entry. The other static
 * helpers do not touch this state.
 */
using System;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;
using System.IO;
using System.Globalization;
using System.Diagnostics;
using System.Reflection;
using altatec.Helpers;
using altatec.Settings;
using altatec.Options;
using altatec.GUI;
using altatec.Log;
using altatec.Database;
using altatec.Entities.Database;

using altatec.Windows;

using Microsoft.Win32;

using altatec.IO;
using System.Management;

namespace altatec
{
    /// <summary>
    /// Signatures for user32 calls that read window bounds, visibility, titles and class names
    /// while enumerating top-level windows.
    /// </summary>
    public class Declaration
    {
        [DllImport("user32.dll")]
        public static extern long GetWindowRect(IntPtr hwnd, ref RECT lpRect);

        [DllImport("user32.dll")] extern public static bool IsWindowVisible(IntPtr hWnd);
        [DllImport("user32.Dll")] extern public static int EnumWindows(Windows.Windows.WinCallBack x, int y);
        [DllImport("User32.Dll")] extern public static void GetWindowText(int h, StringBuilder s, int nMaxCount);
        [DllImport("User32.Dll")] extern public static void GetClassName(int h, StringBuilder s, int nMaxCount);

        /// <summary>
        /// Sequential layout keeps the four ints in the order Win32 expects for a rectangle, so
        /// GetWindowRect can fill it by reference.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct RECT
        {
            public int Left;
            public int Top;
            public int Right;
            public int Bottom;
        }

        public struct Point
        {
            public int x;
            public int y;

            public Point(int x, int y)
            {
                this.x = x;
                this.y = y;
            }
        }
    }
    
	public static class altatecClient
    {
        /// <summary>
        /// Init fills this same instance in place when no cluster is configured, and replaces it
        /// wholesale when one is.
        /// </summary>
        static ClusterDatabase currentDatabase = new ClusterDatabase();
        /// <summary>
        /// Runs at type initialization, before Init sets AltatecRegistryKey, so this lookup happens
        /// before the key is assigned in Init.
        /// </summary>
        static User currentUser = new User() { Username = altatec.Settings.Config.FromRegistry("USERNAME_momentan") };

        static AltatecPath paths;

        public static AltatecPath Paths
        {
            get { return paths; }
            set { paths = value; }
        }

        public static ClusterDatabase CurrentDatabase
        {
            get { return currentDatabase; }
            set { currentDatabase = value; }
        }

        public static System.Collections.ObjectModel.ObservableCollection<ClusterDatabase> ClusterDatabases
        {
            // Loads the list anew on every read, so callers should keep the result rather than
            // read the property repeatedly.
            get { return (new ClusterDatabase()).loadAllClusterDatabases(); }
        }

        public static User CurrentUser
        {
            get { return currentUser; }
            set { currentUser = value; }
        }

        public static Logging Logger { get; private set; }

        /// <summary>
        /// Order matters: the registry key must be set before any FromRegistry call below, and
        /// Paths before altatecPath is used.
        /// </summary>
        public static bool Init(OptionSet opts)
        {
            // Client's registry key
            altatec.Settings.Config.AltatecRegistryKey = "Software\\VB and VBA Program Settings\\Lantelix EDV - Dienstleistungen\\ALTATEC\\";

            // Init client paths
            Paths = new AltatecPath();

            // Zero means no cluster is configured; any other value selects a stored cluster entry
            // instead of the per-machine ODBC values.
            int clustersId = _getClusterID();

            if (clustersId == 0)
            {
                currentDatabase.setProperties(
                    altatec.Settings.Config.FromRegistry("ODBCSERVER"),
                    altatec.Settings.Config.FromRegistry("ODBCDBName"),
                    altatec.Settings.Config.FromRegistry("ODBCUser"),
                    altatec.Settings.Config.FromRegistry("ODBCKennwort"),
                    altatec.Settings.Config.FromRegistry("ODBCPORT")
                );
            }
            else
            {
                CurrentDatabase = (new ClusterDatabase()).loadByClusterId(clustersId);
            }

            // Instantiate Logger
            Logger = new Logging(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "logfile.txt");

            return true;
        }

        public static bool Init()
        {
            return Init(null);
        }

        private static int _getClusterID()
        {
            string multiDatabaseConfig = altatec.Settings.Config.FromRegistry("MultiDatabaseKonfig");

            // An empty or missing value gives 0, and "3" gives 3; text that is not an integer
            // makes int.Parse throw out of Init.
            return (string.IsNullOrEmpty(multiDatabaseConfig)) ? 0 : int.Parse(multiDatabaseConfig);
        }

        public static bool hasPrevInstance()
        {
            // The current process is included in the count, so a result above one means another
            // process with the same name is running.
            return (Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName).Length > 1);
        }

        public static string altatecPath(PathType type)
        {
            // Requires Init to have set paths first; before that, every case dereferences null.
            switch (type)
            {
                case PathType.Server:
                    return paths.ProgrammPfad;
                case PathType.Wav:
                    return paths.WavPfad;
                case PathType.Scan:
                    return paths.ScannPfad;
                case PathType.Report:
                    return paths.ReportPfad;
                case PathType.Copies:
                    // Copies go to a Kopien subfolder of the Wav path, built by plain string
                    // concatenation.
                    return paths.WavPfad + "Kopien\\";
                default:
                    return paths.ProgrammPfad;
            }
        }

		public static bool IsNumeric(object Expression)
        {
            double retNum;

            // NumberStyles.Any with invariant info accepts signs, exponents, thousands separators
            // and surrounding spaces, with '.' as the decimal point; a null argument becomes an
            // empty string and yields false.
            return Double.TryParse(Convert.ToString(Expression), System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.InvariantInfo, out retNum);
        }

        public static void ShutDown()
        {}

        public static string getResourceString(string name)
        {
            string retString;

            try
            {
                Assembly _assembly = Assembly.GetExecutingAssembly();
                // Resource names are prefixed with "altatec.Resources.", so name must be the file
                // name as embedded, e.g. "query.sql".
                Stream _stream = _assembly.GetManifestResourceStream("altatec.Resources." + name);
                // A missing resource yields a null stream, which makes this constructor throw; the
                // catch then shows the error and returns an empty string.
                StreamReader _textStreamReader = new StreamReader(_stream);

                retString = _textStreamReader.ReadToEnd();
            }
            catch (Exception _err)
            {
                ExceptionWindow exWindow = new ExceptionWindow(_err);
                exWindow.ShowDialog();
                retString = "";
            }

            return retString;
        }

        public static void ShowExceptionWindow(Exception ex)
        {
            ExceptionWindow exWindow = new ExceptionWindow(ex);
            exWindow.ShowDialog();
            exWindow = null;
        }

        public static char Chr(byte src)
        {
            // Bytes above 127 are not ASCII and decode to '?'.
            return Encoding.ASCII.GetChars(new byte[] { src })[0];
        }
	}

    public static class brinoFen
    {
        public const string EXCEPTION_UPDATE_WITHOUT_ADDNEW_OR_EDIT = "Update ohne AddNew oder Edit. Objekt muss vorher mit AddNew oder Edit markiert sein.";
        public const string DB_LOCK_FILE = "DBLOCKED";

        /// <summary>
        /// Registers protocolName as a URL scheme under HKEY_CLASSES_ROOT. Its open command
        /// launches applicationPath with the invoked URL as a single quoted argument.
        /// </summary>
        public static void RegisterURLProtocol(string protocolName, string applicationPath, string description)
        {
            RegistryKey key = Registry.ClassesRoot.CreateSubKey(protocolName);
            key.SetValue(null, description);
            key.SetValue("altatec licence", string.Empty);
            Registry.ClassesRoot.CreateSubKey(protocolName + "\\Shell");
            Registry.ClassesRoot.CreateSubKey(protocolName + "\\Shell\\open");
            key = Registry.ClassesRoot.CreateSubKey(protocolName + "\\Shell\\open\\command");
            key.SetValue(null, "\"" + applicationPath + "\"" + " \"" + "%1" + "\"");
        }

        public static string GetDriveSerialNumber(string drive)
        {
            string sRet = string.Empty;
            // Reduces a path such as C:\data to the WQL drive name C: and escapes single quotes so
            // the value fits inside the quoted literal.
            string sDrive = Path.GetPathRoot(drive).Replace("\\", "").Replace("'", "\\'");

            string sQuery = "SELECT VolumeSerialNumber FROM Win32_LogicalDisk Where Name = '" + sDrive + "'";

            using (var searcher = new ManagementObjectSearcher(sQuery))
            {
                using (var queryCollection = searcher.Get())
                {
                    // If several disks match, the last one wins; if none match, the empty string
                    // is returned.
                    foreach (ManagementObject m in queryCollection)
                    {
                        sRet = Convert.ToString(m["VolumeSerialNumber"]);
                    }
                }
            }

            return sRet;
        }
    }
}
