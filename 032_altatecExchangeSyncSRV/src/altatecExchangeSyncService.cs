/*
 * Runs as a Windows service that, about once a minute, compares the clock against
 * per-configuration time lists and starts the matching sync jobs through
 * brinoFen.altatecExchangeSyncStart. OnStart checks for up to six INI files next to the
 * executable. For each file it finds, it loads five schedules through ZeitplanHolen into parallel
 * arrays indexed by configuration number and marks that number in INI. Two thread-pool timers then
 * drive the work. One runs the sync handlers in a fixed order. The other calls CloseAdmin, which
 * reads the altatec.service.ini settings into altatecClass globals once and stops the service when
 * ADMINCLOSE.INI holds a non-zero value.
 */
using brinoFen;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;

namespace altatecExchangeSyncSRV
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
    public class altatecExchangeSyncService : System.ServiceProcess.ServiceBase
    {
        /// <summary>
        /// Only sets up fields. Schedules and timers are created later in OnStart, so no sync runs
        /// until the service control manager starts the service.
        /// </summary>
        public altatecExchangeSyncService() : base()
        {

            // Dieser Aufruf ist für den Designer erforderlich.
            this.InitializeComponent();

            // Timer auf 1mal pro Minute setzen die Anzeigen der Daten (1.Aufruf)
            this.syncIntervalMs = 59900;
            // Both periods stay just below 60 000 ms so that every wall-clock minute gets at least
            // one tick, which the HH:mm matching in the handlers needs. With 59 900 ms each tick
            // lands about 100 ms earlier on the clock than the one before. The close check uses a
            // slightly shorter period, so the two timers drift apart.
            this.adminCloseIntervalMs = 59880;
            this.mWAVPfad = "";

        }

        /// <summary>
        /// Held in fields because a System.Threading.Timer with no remaining reference can be
        /// garbage-collected and stop firing.
        /// </summary>
        private Timer syncTimer;
        private Timer adminCloseTimer;
        private int syncIntervalMs;
        private int adminCloseIntervalMs;
        private string mWAVPfad;
        /// <summary>
        /// INI[n] becomes true once configuration n was found at startup. The handlers test it
        /// before they read the schedule arrays at the same index.
        /// </summary>
        private bool[] INI = new bool[7];
        /// <summary>
        /// Each schedule array holds one pipe-separated list of HH:mm times per configuration
        /// number, written by ZeitplanHolen. A slot stays null if that configuration was never
        /// loaded.
        /// </summary>
        private string[] ZeitplanTermine = new string[7];
        private string[] ZeitplanWiedervorlagen = new string[7];
        private string[] ZeitplanPosteingang = new string[7];
        private string[] ZeitplanGesendeteElemente = new string[7];
        private string[] ZeitplanAnsprechpartner = new string[7];

        /// <summary>
        /// The schedules are loaded here at start, so later edits to the stored time lists take
        /// effect only after a restart. Any exception ends OnStart in the empty catch, and if that
        /// happens before the timers are created, no tick ever runs.
        /// </summary>
        protected override void OnStart(string[] args)
        {
            try
            {
                //INI Datei für den Benutzernamen mit Pfad anwählen
                string mINIFileDir = altatecExchangeSyncSRV.My.MyProject.Application.Info.DirectoryPath;
                // Adds a backslash when it is missing, e.g. C:\Dienste\Sync becomes
                // C:\Dienste\Sync\, so the INI file names can be appended directly.
                if (Strings.Right(mINIFileDir, 1) != @"\")
                {
                    mINIFileDir += @"\";
                }

                //INI Datei mit dem Parameter
                if (altatecClass.FileExists(mINIFileDir + @"altatec.service.ini"))
                {
                    ZeitplanHolen(Conversions.ToString(0), this.ZeitplanTermine, this.ZeitplanWiedervorlagen, this.ZeitplanPosteingang, this.ZeitplanGesendeteElemente, this.ZeitplanAnsprechpartner);
                    // Index 0 belongs to altatec.service.ini without a number, and indices 1 to 5
                    // belong to altatec.service1.ini to altatec.service5.ini. The flag is set even when
                    // ZeitplanHolen returned early, so the timer handlers depend on the null
                    // schedule being caught.
                    this.INI[0] = true;                }

                // Configurations 1 to 5 repeat the same check with a numbered file. Each check is
                // independent, so a missing altatec.service2.ini does not stop
                // altatec.service3.ini from loading.
                if (altatecClass.FileExists(mINIFileDir + @"altatec.service1.ini"))
                {
                    ZeitplanHolen(Conversions.ToString(1), this.ZeitplanTermine, this.ZeitplanWiedervorlagen, this.ZeitplanPosteingang, this.ZeitplanGesendeteElemente, this.ZeitplanAnsprechpartner);
                    this.INI[1] = true;
                }

                if (altatecClass.FileExists(mINIFileDir + @"altatec.service2.ini"))
                {
                    ZeitplanHolen(Conversions.ToString(2), this.ZeitplanTermine, this.ZeitplanWiedervorlagen, this.ZeitplanPosteingang, this.ZeitplanGesendeteElemente, this.ZeitplanAnsprechpartner);
                    this.INI[2] = true;
                }

                if (altatecClass.FileExists(mINIFileDir + @"altatec.service3.ini"))
                {
                    ZeitplanHolen(Conversions.ToString(3), this.ZeitplanTermine, this.ZeitplanWiedervorlagen, this.ZeitplanPosteingang, this.ZeitplanGesendeteElemente, this.ZeitplanAnsprechpartner);
                    this.INI[3] = true;
                }

                if (altatecClass.FileExists(mINIFileDir + @"altatec.service4.ini"))
                {
                    ZeitplanHolen(Conversions.ToString(4), this.ZeitplanTermine, this.ZeitplanWiedervorlagen, this.ZeitplanPosteingang, this.ZeitplanGesendeteElemente, this.ZeitplanAnsprechpartner);
                    this.INI[4] = true;
                }

                if (altatecClass.FileExists(mINIFileDir + @"altatec.service5.ini"))
                {
                    ZeitplanHolen(Conversions.ToString(5), this.ZeitplanTermine, this.ZeitplanWiedervorlagen, this.ZeitplanPosteingang, this.ZeitplanGesendeteElemente, this.ZeitplanAnsprechpartner);
                    this.INI[5] = true;
                }

                // Both timers first fire after one full period rather than at once, so the first
                // schedule check happens roughly a minute after start.
                this.syncTimer = new Timer(this.OnSyncTimedEvent, null, this.syncIntervalMs, this.syncIntervalMs);
                this.adminCloseTimer = new Timer(this.OnAdminCloseTimedEvent, null, this.adminCloseIntervalMs, this.adminCloseIntervalMs);
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Fills slot sDBNummer of each of the five arrays. Arrays are reference types, so the
        /// writes land in the instance fields that OnStart passes in. sDBNummer must be a numeric
        /// string from 0 to 6, otherwise the conversion or the index throws and the catch ends the
        /// method. StartLoadKonfig must succeed before any getSVariable read.
        /// </summary>
        public static void ZeitplanHolen(string sDBNummer, string[] ZeitplanTermine, string[] ZeitplanWiedervorlagen, string[] ZeitplanPosteingang, string[] ZeitplanGesendeteElemente, string[] ZeitplanAnsprechpartner)
        {
            try
            {
                // When StartLoadKonfig returns false, all five slots for this number keep their
                // previous value, which is null after a fresh start.
                if (!altatecClass.StartLoadKonfig(sDBNummer))
                {
                    return;
                }

                // The third argument is a pipe-separated time list in the same format the handlers
                // split. Every such list ends with a pipe, so splitting it gives a trailing empty
                // entry that never equals a formatted time.
                ZeitplanTermine[Conversions.ToInteger(sDBNummer)] = altatecClass.getSVariable(
                    "altatec_exchangesync_zeitplan_termine",
                    "altatecExchangeSync Zeitplan für die Termine.",
                    "00:30|02:30|04:30|06:30|07:30|08:30|09:30|10:30|11:30|12:30|13:30|14:30|15:30|16:30|17:30|18:30|19:30|20:30|21:30|22:30|23:30|",
                    altatecClass.e_altatec_return_type.r_string,
                    false, false, "", false);

                ZeitplanWiedervorlagen[Conversions.ToInteger(sDBNummer)] = altatecClass.getSVariable(
                    "altatec_exchangesync_zeitplan_wiedervorlagen",
                    "altatecExchangeSync Zeitplan für die Wiedervorlagen.",
                    "00:35|02:35|04:35|06:35|07:35|08:35|09:35|10:35|11:35|12:35|13:35|14:35|15:35|16:35|17:35|18:35|19:35|20:35|21:35|22:35|23:35|",
                    altatecClass.e_altatec_return_type.r_string,
                    false, false, "", false);

                ZeitplanPosteingang[Conversions.ToInteger(sDBNummer)] = altatecClass.getSVariable(
                    "altatec_exchangesync_zeitplan_posteingang",
                    "altatecExchangeSync Zeitplan für die Posteingang.",
                    "00:45|02:45|04:45|06:45|07:45|08:45|09:45|10:45|11:45|12:45|13:45|14:45|15:45|16:45|17:45|18:45|19:45|20:45|21:45|22:45|23:45|",
                    altatecClass.e_altatec_return_type.r_string,
                    false, false, "", false);

                ZeitplanGesendeteElemente[Conversions.ToInteger(sDBNummer)] = altatecClass.getSVariable(
                    "altatec_exchangesync_zeitplan_gesendeteelemente",
                    "altatecExchangeSync Zeitplan für die GesendeteElemente.",
                    "00:15|02:15|04:15|06:15|07:15|08:15|09:15|10:15|11:15|12:15|13:15|14:15|15:15|16:15|17:15|18:15|19:15|20:15|21:15|22:15|23:15|",
                    altatecClass.e_altatec_return_type.r_string,
                    false, false, "", false);

                // This list is read by Adressen. "01:15|12:00|" splits into "01:15", "12:00" and
                // "", so with this list Adressen starts only at 01:15 and 12:00.
                ZeitplanAnsprechpartner[Conversions.ToInteger(sDBNummer)] = altatecClass.getSVariable(
                    "altatec_exchangesync_zeitplan_ansprechpartner",
                    "altatecExchangeSync Zeitplan für die Ansprechpartner.",
                    "01:15|12:00|",
                    altatecClass.e_altatec_return_type.r_string,
                    false, false, "", false);
            }
            catch (Exception ex)
            {
            }
        }

        protected override void OnStop()
        {
        }

        /// <summary>
        /// Runs all handlers of one kind for configurations 0 to 5, then moves to the next kind, in
        /// this order: EmailsPosteingang, EmailsGesendeteElemente, Adressen, Termine,
        /// Wiedervorlagen. Each handler catches its own exceptions, so a failure in one
        /// configuration does not skip the others. The outer catch only guards the loops.
        /// </summary>
        private void OnSyncTimedEvent(object state)
        {
            try
            {
                // The upper bound 5 matches the six files that OnStart checks.
                for (int i = 0; i <= 5; i++)
                {
                    EmailsPosteingang(i);
                }

                for (int i = 0; i <= 5; i++)
                {
                    EmailsGesendeteElemente(i);
                }

                for (int i = 0; i <= 5; i++)
                {
                    Adressen(i);
                }

                for (int i = 0; i <= 5; i++)
                {
                    Termine(i);
                }

                for (int i = 0; i <= 5; i++)
                {
                    Wiedervorlagen(i);
                }
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Starts the sync once for every entry equal to the current time, so a time listed twice
        /// starts it twice in the same tick.
        /// </summary>
        private void EmailsPosteingang(int DBKonfigNr)
        {
            try
            {
                if (this.INI[DBKonfigNr])
                {
                    // Split keeps empty pieces, so "00:45|02:45|" gives three entries and the last
                    // one is empty.
                    string[] zeiten = this.ZeitplanPosteingang[DBKonfigNr].Split('|');
                    for (int i = 0; i <= zeiten.Count<string>() - 1; i++)
                    {
                        // HH gives a zero-padded 24-hour value, so entries must be written like
                        // 07:45, not 7:45. The colon in the format string stands for the current
                        // culture's time separator, so a match assumes a culture whose separator
                        // is a colon. DateTime.Now is read again for each entry.
                        if (DateTime.Now.ToString("HH:mm") == zeiten[i])
                        {
                            brinoFen.altatecExchangeSyncStart.EmailsPosteingang_altatecExchangeSyncStarten(true, DBKonfigNr.ToString(), false);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Same matching as EmailsPosteingang, driven by ZeitplanGesendeteElemente.
        /// </summary>
        private void EmailsGesendeteElemente(int DBKonfigNr)
        {
            try
            {
                if (this.INI[DBKonfigNr])
                {
                    string[] zeiten = this.ZeitplanGesendeteElemente[DBKonfigNr].Split('|');
                    for (int i = 0; i <= zeiten.Count<string>() - 1; i++)
                    {
                        if (DateTime.Now.ToString("HH:mm") == zeiten[i])
                        {
                            brinoFen.altatecExchangeSyncStart.EmailsGesendeteElemente_altatecExchangeSyncStarten(true, DBKonfigNr.ToString(), false);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Same matching, driven by ZeitplanAnsprechpartner. Its starter takes only the flag and
        /// the configuration number as text.
        /// </summary>
        private void Adressen(int DBKonfigNr)
        {
            try
            {
                if (this.INI[DBKonfigNr])
                {
                    string[] zeiten = this.ZeitplanAnsprechpartner[DBKonfigNr].Split('|');
                    for (int i = 0; i <= zeiten.Count<string>() - 1; i++)
                    {
                        if (DateTime.Now.ToString("HH:mm") == zeiten[i])
                        {
                            brinoFen.altatecExchangeSyncStart.Adressen_altatecExchangeSyncStarten(true, DBKonfigNr.ToString());
                        }
                    }
                }
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Same matching, driven by ZeitplanTermine.
        /// </summary>
        private void Termine(int DBKonfigNr)
        {
            try
            {
                if (this.INI[DBKonfigNr])
                {
                    string[] zeiten = this.ZeitplanTermine[DBKonfigNr].Split('|');
                    for (int i = 0; i <= zeiten.Count<string>() - 1; i++)
                    {
                        if (DateTime.Now.ToString("HH:mm") == zeiten[i])
                        {
                            brinoFen.altatecExchangeSyncStart.Termine_altatecExchangeSyncStarten(true, DBKonfigNr.ToString());
                        }
                    }
                }
            }
            catch (Exception ex)
            {
            }
        }
        /// <summary>
        /// Reads ZeitplanWiedervorlagen but calls Aufgaben_altatecExchangeSyncStarten. The names
        /// differ, so renaming either side must keep this pairing.
        /// </summary>
        private void Wiedervorlagen(int DBKonfigNr)
        {
            try
            {
                if (this.INI[DBKonfigNr])
                {
                    string[] zeiten = this.ZeitplanWiedervorlagen[DBKonfigNr].Split('|');
                    for (int i = 0; i <= zeiten.Count<string>() - 1; i++)
                    {
                        if (DateTime.Now.ToString("HH:mm") == zeiten[i])
                        {
                            brinoFen.altatecExchangeSyncStart.Aufgaben_altatecExchangeSyncStarten(true, DBKonfigNr.ToString());
                        }
                    }
                }
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Runs on its own timer, so the shutdown check does not wait for a long sync in
        /// OnSyncTimedEvent.
        /// </summary>
        private void OnAdminCloseTimedEvent(object state)
        {
            //Schließen falls das Admin Tool eine Datei erstellt hat.
            this.CloseAdmin();
        }

        /// <summary>
        /// Wird ausgeführt, wenn das altatec ExchangeSync Service beendet werden soll
        /// zb.: bei einem altatec-Update
        /// </summary>
        /// <example> 
        /// Dieses Beispiel zeigt, wie die Funktion CloseAdmin verwendet wird.
        /// <code>
        /// CloseAdmin();
        /// </code>
        /// </example>
        public void CloseAdmin()
        {
            // The INI settings are read only while gWAVPfad is still empty, so after the first
            // successful read later ticks go straight to the ADMINCLOSE check and ignore changes
            // to altatec.service.ini.
            if (string.IsNullOrEmpty(altatecClass.gWAVPfad))
            {
                //INI Datei für den Benutzernamen mit Pfad anwählen
                string mINIFileDir = altatecExchangeSyncSRV.My.MyProject.Application.Info.DirectoryPath;
                // Same trailing-backslash step as in OnStart, e.g. C:\Dienste\Sync becomes
                // C:\Dienste\Sync\.
                if (Strings.Right(mINIFileDir, 1) != @"\")
                {
                    mINIFileDir += @"\";
                }

                //INI Datei mit dem Parameter
                if (altatecClass.FileExists(mINIFileDir + @"altatec.service.ini"))
                {
                    // Reads the whole file at once and treats each line as KEY=VALUE.
                    var mINIZeilen = File.ReadAllLines(mINIFileDir + @"altatec.service.ini");
                    for (int i = 0; i <= mINIZeilen.Length - 1; i++)
                    {
                        // Dims
                        string mParameter = null;
                        string mWert = null;
                        // Only the piece between the first and second '=' becomes the value, and a
                        // line without '=' gives null.
                        var mINIParameter = mINIZeilen[i].Split('=');

                        // Keys are trimmed and upper-cased, so a line such as db_server = host
                        // matches DB_SERVER.
                        mParameter = mINIParameter[0].Trim().ToUpper();
                        mWert = mINIParameter.Length > 1 ? mINIParameter[1].Trim() : null;

                        // Unknown keys and blank lines fall through the switch. When a key appears
                        // twice, the later line overwrites the earlier value.
                        switch (mParameter)
                        {
                            case "WAVPFAD":
                                //WAV Pfad
                                brinoFen.altatecClass.gWAVPfad = mWert;
                                break;
                            case "USERNAME":
                                //altatec Username
                                brinoFen.altatecClass.Username = mWert;
                                break;
                            case "DB_SERVER":
                                //DB Server
                                brinoFen.altatecClass.DB_Server = mWert;
                                break;
                            case "DB_DATENBANK":
                                //DB Name
                                brinoFen.altatecClass.DB_Datenbank = mWert;
                                break;
                            case "DB_USER":
                                //DB User
                                brinoFen.altatecClass.DB_User = mWert;
                                break;
                            // The value from the file is passed through Entschlüsseln with 1
                            // before it is stored, so the file must hold the form that method
                            // accepts.
                            case "DB_PWD":
                                //DB Passwort
                                brinoFen.altatecClass.DB_PWD = brinoFen.altatecClass.Entschlüsseln(mWert, 1);
                                break;
                            case "DB_PORT":
                                //DB Port
                                brinoFen.altatecClass.DB_Port = mWert;
                                break;
                        }
                    }

                    //Sichern des Pfades in der Globalen Variablen "brinoFen.altatecClass.gWAVPfad"
                    if (Strings.Right(brinoFen.altatecClass.gWAVPfad, 1) != @"\")
                    {
                        // If WAVPFAD was missing, gWAVPfad is null here. Strings.Right then
                        // returns an empty string and the concatenation yields a lone backslash.
                        // That value is non-empty, so later ticks still skip the INI read.
                        brinoFen.altatecClass.gWAVPfad += @"\";
                    }

                    //ComputerName holen
                    brinoFen.altatecClass.Computer = System.Environment.MachineName;

                    //Sichern in der Globalen altatec Variablen "gLW"
                    brinoFen.altatecClass.gLW = "€";

                    //DB Verbindungs String aufbauen 
                    //Und in die Global Variable "gDB_ConnString" sichern
                    brinoFen.altatecClass.DB_ConnString = string.Format("server={0};user id={1}; password={2}; database={3}; port={4}; pooling=false", altatecClass.DB_Server, altatecClass.DB_User, altatecClass.DB_PWD, altatecClass.DB_Datenbank, altatecClass.DB_Port);
                }
            }

            // The ADMINCLOSE check runs on every tick, whether or not the settings were just read.
            // If the folder does not exist, the method ends without doing anything.
            if (altatecClass.DirExists(brinoFen.altatecClass.gWAVPfad, false))
            {
                if (altatecClass.FileExists(brinoFen.altatecClass.gWAVPfad + @"ADMINCLOSE.INI"))
                {
                    var xINI = new StreamReader(brinoFen.altatecClass.gWAVPfad + @"ADMINCLOSE.INI");
                    // ReadLine returns null for an empty file, and that null becomes an empty
                    // string here. Only the first line counts.
                    string xWert = (xINI.ReadLine() ?? "").Trim();
                    xWert = xWert.Replace("\r\n", "").Trim();
                    xINI.Close();
                    // For example, 1 stops the service, while 0, a blank first line or a missing
                    // file leave it running.
                    if (xWert != "" && xWert != "0")
                    {
                        altatecClass.altatecWriteLine("Service wird durch das altatec Update beendet!", "dunkelgelb", 2000, false, Conversions.ToString(0), "", "System", "StartPOP3Reader", true, true, false, "", "", 0L);
                        // ServiceController1 targets altatecExchangeSyncService, the name this
                        // service registers in InitializeComponent, so the service asks the
                        // service control manager to stop itself. Close then releases the
                        // controller's handle.
                        ServiceController1.Stop();
                        ServiceController1.Close();
                    }
                }
            }
        }

        //UserControl überschreibt Dispose, um die Komponentenliste zu bereinigen.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // The try/finally makes base.Dispose run even when disposing the component container
            // throws.
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }


        //Für den Komponenten-Designer erforderlich
        private System.ComponentModel.IContainer components;

        //Das Service wird gestartet und gibt den Prozess frei.
        [System.MTAThread()]
        [System.Diagnostics.DebuggerNonUserCode()]
        public static void Main()
        {
            //In einem Einzelprozess können mehrere Dienste ausgeführt werden
            System.ServiceProcess.ServiceBase.Run(new altatecExchangeSyncService());
        }

        //Hinweis: Die folgende Prozedur ist für den Komponenten-Designer erforderlich.
        //Sie kann mit dem Komponenten-Designer geändert werden.
        //Ändern Sie sie nicht mit dem Code-Editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.ServiceController1 = new System.ServiceProcess.ServiceController("altatecExchangeSyncService");

            //
            //altatecExchangeSyncService
            //
            this.ServiceName = "altatecExchangeSyncService";
        }
        /// <summary>
        /// Holds the controller created in InitializeComponent, which CloseAdmin uses to stop the
        /// service.
        /// </summary>
        internal virtual System.ServiceProcess.ServiceController ServiceController1
        {
            get
            {
                return _ServiceController1;
            }

            set
            {
                _ServiceController1 = value;
            }
        }
        private System.ServiceProcess.ServiceController _ServiceController1;
    }
}
