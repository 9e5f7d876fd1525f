/*
 * Static application context. Init reads connection settings from the registry and fills DBConfig,
 * either from the direct ODBC values or from a numbered cluster configuration. It then creates the
 * shared database object, the runtime manager, the current user and a log file next to the
 * executable. Other code reaches these through static members, so Init has to run before DB,
 * Runtime, CurrentUser, Logger or altatecPath are used. Small helpers for resource text, numeric
 * checks, a second-instance check and ASCII conversion sit alongside.
 */
using System;
using System.Linq;
using System.Text;
using System.Reflection;
using System.Diagnostics;
using altatec.Database;
using altatec.IO;
using altatec.Settings;
using altatec.DBObjects;
using altatec.Log;

namespace altatec
{
    public static class Core
    {
        private static DatabaseMySQL _db = null;
        private static AltatecPath _paths { get; set; }
        public static User CurrentUser { get; set;}
        public static RuntimeManager Runtime { get; set; }
        public static Logging Logger { get; private set; }
        public static DatabaseMySQL DB {
            get { return _db; }
        }

        public static bool Init(altatec.Options.OptionSet opts) 
        {
            // Assigned before any of the registry reads below.
            Config.AltatecRegistryKey = @"Software\VB and VBA Program Settings\Lantelix EDV - Dienstleistungen\ALTATEC\";
            _paths = new AltatecPath();
            int clusterID = _getClusterID();
            // A cluster ID of 0 comes from an empty or missing MultiDatabaseKonfig value and means
            // a single database whose settings come straight from the registry.
            if (clusterID == 0) //kein cluster benutzt
            {
                DBConfig.SetData(Config.FromRegistry("ODBCSERVER"),
                Config.FromRegistry("ODBCDBName"),
               Config.FromRegistry("ODBCUser"),
               Config.FromRegistry("ODBCKennwort"),
               Config.FromRegistry("ODBCPORT")
                   );
            }
            else
            {
                DBConfig.ReadClusterData(clusterID);
            }
            // Constructed only after DBConfig has been filled on either branch.
            _db = new DatabaseMySQL();
            Runtime = new RuntimeManager(opts);
            CurrentUser = new User(Config.FromRegistry("Username"));
            // The log is written to logfile.txt in the directory of the executing assembly.
            Logger = new Logging(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location), "logfile.txt");
            return true;
        }

        public static bool Init()
        {
            // Runtime.Options ends up null with this overload.
            return Init(null);
        }

        private static int _getClusterID()
        {
            string reg = Config.FromRegistry("MultiDatabaseKonfig");
            if (reg == "" || reg == null)
                return 0;
            // A value such as "2" selects cluster 2. A non-numeric value throws a FormatException
            // out of Init.
            return int.Parse(reg);
        }

        public static bool hasPrevInstance()
        {
            // Matches by process name, so any other running process with the same name also
            // counts. With two such processes this returns true.
            return Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName).Length > 1;
        }

        public static string altatecPath(ePathType type)
        {
            switch(type)
            {
                case ePathType.Server:
                    return _paths.ProgrammPfad;
                case ePathType.Wav:
                    return _paths.WavPfad;
                case ePathType.Scan:
                    return _paths.ScannPfad;
                case ePathType.Report:
                    return _paths.ReportPfad;
                case ePathType.Copies:
                    // "Kopien\" is appended directly to WavPfad.
                    return _paths.WavPfad + @"Kopien\";
                case ePathType.TemplatesPath:
                    // Templates (e.g. ebay_template.html) lie in the folder of the Pfad_Vorlagen setting.
                    return AltatecPath.addBackslash(Config.FromRegistry("Pfad_Vorlagen"));
                // Unlisted values fall back to the program path.
                default:
                    return _paths.ProgrammPfad;
            }
        }

        public static bool IsNumeric(object Expression)
        {
            double testDouble;
            // Uses the invariant culture with NumberStyles.Any, so "1,234.5" gives true. A null
            // becomes "" and gives false.
            return double.TryParse(Convert.ToString(Expression), System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.InvariantInfo, out testDouble);
        }

        public static void ShutDown()
        {

        }

        public static string getResourceString(string name)
        {
            try
            {
                Assembly a = Assembly.GetExecutingAssembly();
                // If no resource has this name, the stream is null and the reader throws. The
                // exception is shown in a dialog and "" is returned.
                System.IO.Stream s = a.GetManifestResourceStream("altatec.Resources." + name);
                System.IO.StreamReader sr = new System.IO.StreamReader(s);
                return sr.ReadToEnd();
            }
            catch (Exception e)
            {
                GUI.Forms.ExceptionForm exForm = new GUI.Forms.ExceptionForm(e);
                exForm.ShowDialog();
            }
            return "";
        }
        public static void ShowExceptionForm(Exception ex)
        {
            GUI.Forms.ExceptionForm exForm = new GUI.Forms.ExceptionForm(ex);
            exForm.ShowDialog();
        }
            
        public static char Chr(byte src) 
        {
            // Bytes above 127 are not ASCII and decode to '?'.
            return System.Text.Encoding.ASCII.GetChars(new byte[] {src})[0];
        }
    }
}
