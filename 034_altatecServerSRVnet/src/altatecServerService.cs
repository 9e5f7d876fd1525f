/*
 * Runs as a Windows service that does its work on three thread-pool timers. OnStart looks in the
 * program directory for altatec.service.ini and altatec.service1.ini to altatec.service5.ini, sets
 * one INI flag per file found, and only then creates the timers, so every callback sees the final
 * flags. The server timer calls Server.StartServer for each flagged suffix. The spooler timer
 * loads each flagged configuration and, on success, runs the print spooler and KlickTel. The
 * admin-close timer calls CloseAdmin, which fills shared static settings in smtpClass from
 * altatec.service.ini when needed and stops the service if ADMINCLOSE.INI asks for it.
 */
using brinoFen;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using smtpClass = brinoFen.altatecClass;
using Server = brinoFen.ServerClass;
using System.Diagnostics;
using System.IO;
using System.Runtime.CompilerServices;
using System.Threading;
using System.ServiceProcess;

namespace altatecServerSRV.net
{
    [DesignerGenerated()]
    public class altatecServerService : ServiceBase
    {
        //Dispose überschreiben, um die Komponentenliste zu bereinigen.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components is object)
                {
                    components.Dispose();
                }
            }
            finally
            {
                // Sitting in finally, base.Dispose still runs when disposing the component
                // container throws.
                base.Dispose(disposing);
            }
        }

        [MTAThread()]
        [DebuggerNonUserCode()]
        public static void Main()
        {
            // ServiceBase.Run blocks until the service stops; the service control manager then
            // calls OnStart on this instance.
            ServiceBase.Run(new ServiceBase[] { new altatecServerService() });
        }

        //Für den Designer erforderlich
        private System.ComponentModel.IContainer components;

        // HINWEIS: Die folgende Prozedur ist für den Komponenten-Designer erforderlich.
        // Das Bearbeiten ist mit dem Komponenten-Designer möglich. 
        // Bearbeiten Sie die Methode nicht mit dem Code-Editor. Sie lässt sich mit diesem möglicherweise nicht bearbeiten.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            ServiceController1 = new ServiceController("altatecServerSRV.net");
            ServiceName = "altatecServerSRV.net";
        }

        /// <summary>
        /// The synchronized setter locks on this instance while the controller is replaced; reads
        /// are not locked.
        /// </summary>
        internal virtual System.ServiceProcess.ServiceController ServiceController1
        {
            get
            {
                return _ServiceController1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _ServiceController1 = value;
            }
        }

        /// <summary>
        /// The timers are kept in fields so they stay referenced for the life of the service; a
        /// System.Threading.Timer with no reference can be collected and stop firing.
        /// </summary>
        private System.Threading.Timer serverTimer;
        private System.Threading.Timer adminCloseTimer;
        private System.Threading.Timer spoolerTimer;
        /// <summary>
        /// The due time equals the period, so the first server pass comes one full minute after
        /// OnStart, not at once.
        /// </summary>
        private int serverIntervalMs = 60000;
        /// <summary>
        /// Being 10 ms shorter, adminCloseTimer first fires 10 ms before serverTimer, and the gap grows by 10
        /// ms each period, e.g. 1 s after 100 periods.
        /// </summary>
        private int adminCloseIntervalMs = 59990;
        /// <summary>
        /// The spooler period is also used to re-arm the timer at the end of each spooler pass.
        /// </summary>
        private int spoolerIntervalMs = 4000;
        private System.ServiceProcess.ServiceController _ServiceController1;

        private string mWAVPfad = "";

        /// <summary>
        /// Each flag is set only in OnStart, from the presence of the matching ini file; a file
        /// added later is not seen until the service restarts.
        /// </summary>
        private bool INI0 = false;
        private bool INI1 = false;
        private bool INI2 = false;
        private bool INI3 = false;
        private bool INI4 = false;
        private bool INI5 = false;

        protected override void OnStart(string[] args)
        {
            string xSubPfad = altatecServerSRV.net.My.MyProject.Application.Info.DirectoryPath;

            // Adds a trailing backslash when it is missing, e.g. "C:\svc" becomes "C:\svc\", so
            // file names can be appended directly.
            if (!Operators.CompareString(Strings.Right(xSubPfad, 1), @"\", false).Equals(0))
            {
                xSubPfad = xSubPfad + @"\";
            }

            // altatec.service.ini maps to suffix "", altatec.serviceN.ini to suffix "N", which
            // StartServer and StartLoadKonfig receive.
            if (smtpClass.FileExists(xSubPfad + "altatec.service.ini"))
            {
                INI0 = true;
            }
            if (smtpClass.FileExists(xSubPfad + "altatec.service1.ini"))
            {
                INI1 = true;
            }
            if (smtpClass.FileExists(xSubPfad + "altatec.service2.ini"))
            {
                INI2 = true;
            }
            if (smtpClass.FileExists(xSubPfad + "altatec.service3.ini"))
            {
                INI3 = true;
            }
            if (smtpClass.FileExists(xSubPfad + "altatec.service4.ini"))
            {
                INI4 = true;
            }
            if (smtpClass.FileExists(xSubPfad + "altatec.service5.ini"))
            {
                INI5 = true;
            }

            // Each callback runs on a thread-pool thread, so the three handlers can run at the
            // same time as one another.
            serverTimer = new System.Threading.Timer(OnServerTimedEvent, null, serverIntervalMs, serverIntervalMs);
            adminCloseTimer = new System.Threading.Timer(OnAdminCloseTimedEvent, null, adminCloseIntervalMs, adminCloseIntervalMs);
            spoolerTimer = new System.Threading.Timer(OnSpoolerTimedEvent, null, spoolerIntervalMs, spoolerIntervalMs);
        }

        /// <summary>
        /// Suffixes are handled in fixed order "", "1" … "5", one synchronous call after another,
        /// and only for the flags set in OnStart.
        /// </summary>
        private void OnServerTimedEvent(object state)
        {
            if (INI0)
            {
                Server.StartServer(false, "", "");
            }

            if (INI1)
            {
                Server.StartServer(false, "1", "");
            }

            if (INI2)
            {
                Server.StartServer(false, "2", "");
            }

            if (INI3)
            {
                Server.StartServer(false, "3", "");
            }

            if (INI4)
            {
                Server.StartServer(false, "4", "");
            }

            if (INI5)
            {
                Server.StartServer(false, "5", "");
            }
        }

        private void OnAdminCloseTimedEvent(object state)
        {
            CloseAdmin();
        }

        private void OnSpoolerTimedEvent(object state)
        {
            // Change(-1, -1) switches the timer off for the length of this pass, so a pass that
            // takes longer than 4 s does not start a second overlapping one.
            spoolerTimer.Change(-1, -1);

            if (INI0)
            {
                // The spooler and KlickTel run only when StartLoadKonfig reports that the
                // configuration for this suffix loaded.
                if (smtpClass.StartLoadKonfig(""))
                {
                    Crystal_Report.DruckSpooler(false);
                    KlickTel.KlickTelStarten();
                }
            }

            if (INI1)
            {
                if (smtpClass.StartLoadKonfig("1"))
                {
                    Crystal_Report.DruckSpooler(false);
                    KlickTel.KlickTelStarten();
                }
            }

            if (INI2)
            {
                if (smtpClass.StartLoadKonfig("2"))
                {
                    Crystal_Report.DruckSpooler(false);
                    KlickTel.KlickTelStarten();
                }
            }

            if (INI3)
            {
                if (smtpClass.StartLoadKonfig("3"))
                {
                    Crystal_Report.DruckSpooler(false);
                    KlickTel.KlickTelStarten();
                }
            }

            if (INI4)
            {
                if (smtpClass.StartLoadKonfig("4"))
                {
                    Crystal_Report.DruckSpooler(false);
                    KlickTel.KlickTelStarten();
                }
            }

            if (INI5)
            {
                if (smtpClass.StartLoadKonfig("5"))
                {
                    Crystal_Report.DruckSpooler(false);
                    KlickTel.KlickTelStarten();
                }
            }
            // Re-arming here puts the next pass 4 s after this one ends, not 4 s after it started.
            spoolerTimer.Change(spoolerIntervalMs, spoolerIntervalMs);
        }

        protected override void OnStop()
        {
        }

        public altatecServerService() : base()
        {
            // Dieser Aufruf ist für den Komponenten-Designer erforderlich.
            InitializeComponent();
        }

        /// <summary>
        /// Called every 59.99 s by adminCloseTimer; it can stop the service from inside the timer
        /// callback.
        /// </summary>
        public void CloseAdmin()
        {
            // Settings are read only while gWAVPfad is still empty; once a WAVPFAD value has been
            // stored, later calls skip the file and go straight to the ADMINCLOSE check.
            if (Operators.CompareString(smtpClass.gWAVPfad, "", false) == 0)
            {
                string xSubPfad = altatecServerSRV.net.My.MyProject.Application.Info.DirectoryPath;

                if (!Operators.CompareString(Strings.Right(xSubPfad, 1), @"\", false).Equals(0))
                {
                    xSubPfad = xSubPfad + @"\";
                }

                if (smtpClass.FileExists(xSubPfad + "altatec.service.ini"))
                {
                    string[] lFile = File.ReadAllLines(xSubPfad + "altatec.service.ini");
                    for (int i = 0; i < lFile.Length; i++)
                    {
                        // Keys are compared trimmed and upper-cased, so "db_user = x" matches
                        // DB_USER; the value taken is the trimmed text between the first and
                        // second '='. Lines with other keys are ignored.
                        string[] s = lFile[i].Split('=');
                        string MerkerA = s[0].Trim().ToUpper();
                        switch (MerkerA)
                        {
                            case "WAVPFAD":
                                {
                                    smtpClass.gWAVPfad = s[1].Trim();
                                    break;
                                }
                            case "USERNAME":
                                {
                                    smtpClass.Username = s[1].Trim();
                                    break;
                                }
                            case "DB_SERVER":
                                {
                                    smtpClass.DB_Server = s[1].Trim();
                                    break;
                                }
                            case "DB_DATENBANK":
                                {
                                    smtpClass.DB_Datenbank = s[1].Trim();
                                    break;
                                }
                            case "DB_USER":
                                {
                                    smtpClass.DB_User = s[1].Trim();
                                    break;
                                }
                            case "DB_PWD":
                                {
                                    // The stored password is passed through
                                    // smtpClass.Entschlüsseln with argument 1 before it is kept in
                                    // DB_PWD.
                                    smtpClass.DB_PWD = smtpClass.Entschlüsseln(s[1].Trim(), 1);
                                    break;
                                }
                            case "DB_PORT":
                                {
                                    smtpClass.DB_Port = s[1].Trim();
                                    break;
                                }
                        }
                    }

                    // Ensures the WAV path ends with a backslash so that "ADMINCLOSE.INI" can be
                    // appended below.
                    if (!Operators.CompareString(Strings.Right(smtpClass.gWAVPfad, 1), @"\", false).Equals(0))
                    {
                        smtpClass.gWAVPfad = smtpClass.gWAVPfad + @"\";
                    }

                    smtpClass.Computer = Environment.MachineName;
                    smtpClass.gLW = "€";
                    // The connection string is assembled from the fields just read, so DB_ keys
                    // missing from the file leave whatever values those fields already held.
                    smtpClass.DB_ConnString = string.Format("server={0};user id={1}; password={2}; database={3}; port={4}; pooling=false", smtpClass.DB_Server, smtpClass.DB_User, smtpClass.DB_PWD, smtpClass.DB_Datenbank, smtpClass.DB_Port);
                }
            }

            // If the WAV path is still empty or does not exist, nothing else happens and the
            // service keeps running.
            if (smtpClass.DirExists(smtpClass.gWAVPfad, false))
            {
                if (smtpClass.FileExists(smtpClass.gWAVPfad + "ADMINCLOSE.INI"))
                {
                    var sr = new StreamReader(smtpClass.gWAVPfad + "ADMINCLOSE.INI");

                    // Only the first line counts; an empty file gives null from ReadLine, which
                    // becomes "" and so does not stop the service.
                    string mString = (sr.ReadLine() ?? "").Trim();
                    mString = mString.Replace("\r\n", "").Trim();
                    sr.Close();

                    // Any first-line value other than "" or "0" triggers the stop, e.g. "1" stops
                    // the service and "0" does not.
                    if (!Operators.CompareString(mString, "", false).Equals(0) & !Operators.CompareString(mString, "0", false).Equals(0))
                    {
                        smtpClass.altatecWriteLine("Service wird durch das altatec Update beendet!", "dunkelgelb", 2000, false, Conversions.ToString(0), "", "System", "StartPOP3Reader", true, true, false, "", "", 0L);
                        // Stop asks the service control manager to stop this same service, which
                        // ends with OnStop; Close then releases the controller's handle.
                        ServiceController1.Stop();
                        ServiceController1.Close();
                    }
                }
            }
        }
    }
}
