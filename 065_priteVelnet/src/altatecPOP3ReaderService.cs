/*
 * Runs a Windows service with two thread-pool timers: one reads mailboxes for every service ini
 * variant found, the other checks for a shutdown flag file. OnStart reads the reader interval from
 * the service ini beside the executable, then arms both timers. The constructor supplies the
 * admin-close interval and a zero reader interval that OnStart replaces. The reader callback stops
 * its timer, calls StartPOP3Reader once per existing ini file with that file's suffix, and re-arms
 * the timer. CloseAdmin loads path and database settings into static fields on first use, then
 * stops the service through ServiceController1 when ADMINCLOSE.INI holds a non-zero first line.
 */
namespace priteVel.net
{
    using System;
    using System.Threading;
    using System.ServiceProcess;
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;

    public partial class altatecPOP3ReaderService : ServiceBase
    {
        /// <summary>
        /// Fires OnReaderTimedEvent; it is created in OnStart and paused and re-armed by its own
        /// callback.
        /// </summary>
        private Timer readerTimer;
        private Timer adminCloseTimer;
        /// <summary>
        /// Zero means not configured; OnStart replaces it with a default, so it is positive
        /// whenever the reader timer runs.
        /// </summary>
        private int readerIntervalMs;
        /// <summary>
        /// Set only in the constructor, to 59900 ms, so the shutdown check runs just under once a
        /// minute.
        /// </summary>
        private int adminCloseIntervalMs;

        protected override void OnStart(string[] args)
        {
            try
            {
                // A trailing backslash is ensured so the ini file name can be appended directly.
                var path = My.MyProject.Application.Info.DirectoryPath;
                if (Strings.Right(path, 1) != @"\")
                    path += @"\";
                if (brinoFen.altatecClass.FileExists(path + "altatec.service.ini"))
                {
                    // Each line is split on '='; the key is trimmed and lower-cased, and the value
                    // is the text between the first and second '='.
                    var raw = System.IO.File.ReadAllLines(path + "altatec.service.ini");
                    for (int i = 0, loopTo = raw.Length - 1; i <= loopTo; i++)
                    {
                        string item = raw[i];
                        var st = item.Split('=');
                        switch (st[0].Trim().ToLower() ?? "")
                        {
                            case "pop3reader_read_intervall_service":
                                {
                                    // The configured number is multiplied by 61000 ms, so 5 gives
                                    // 305000 ms; checked arithmetic makes a huge value throw
                                    // instead of wrapping.
                                    readerIntervalMs = checked(61000 * Conversions.ToInteger(st[1].Trim()));
                                    break;
                                }

                            // Unknown keys are ignored; if the key appears twice, the last valid
                            // value wins.
                            default:
                                {
                                    break;
                                }
                        }
                    }
                }
            }
            catch (Exception)
            {
            }

            // Still zero when the file is missing, the key is absent or set to 0, or parsing
            // threw. The empty catch then skips the remaining lines, and the default becomes
            // 610000 ms.
            if (readerIntervalMs == 0)
                readerIntervalMs = 10000 * 61;

            // Due time and period are both the interval, so the first read happens one interval
            // after start, not immediately.
            readerTimer = new Timer(OnReaderTimedEvent, null, readerIntervalMs, readerIntervalMs);

            // Erstelle Timer 2: Admin beenden, wenn eine Updateinstallaton vorliegt
            adminCloseTimer = new Timer(OnAdminCloseTimedEvent, null, adminCloseIntervalMs, adminCloseIntervalMs);
            brinoFen.altatecClass.gConsoleJN = false;
            // The start message is written only after both timers exist.
            brinoFen.altatecClass.altatecWriteLine("POP3Reader.NET wurde gestartet!", "rot", 0, false, "0", "", "", "StartPOP3Reader", true, true, false, "", "", 0L);
        }

        private void OnReaderTimedEvent(object state)
        {
            try
            {
                // Stops the timer while the mailboxes are read, so a slow read cannot overlap the
                // next tick. It is re-armed with the full interval at the end, also after an error.
                readerTimer.Change(-1, -1);
                string path;
                path = My.MyProject.Application.Info.DirectoryPath;
                if (Strings.Right(path, 1) != @"\")
                    path += @"\";
                // Each of the six files is checked on its own and read in turn on this thread: the
                // base file with an empty suffix, the others with "1" to "5". An exception from
                // one skips the rest for this tick.
                if (brinoFen.altatecClass.FileExists(path + "altatec.service.ini"))
                    brinoFen.POP3ReaderClass.StartPOP3Reader(false, "");
                if (brinoFen.altatecClass.FileExists(path + "altatec.service1.ini"))
                    brinoFen.POP3ReaderClass.StartPOP3Reader(false, "1");
                if (brinoFen.altatecClass.FileExists(path + "altatec.service2.ini"))
                    brinoFen.POP3ReaderClass.StartPOP3Reader(false, "2");
                if (brinoFen.altatecClass.FileExists(path + "altatec.service3.ini"))
                    brinoFen.POP3ReaderClass.StartPOP3Reader(false, "3");
                if (brinoFen.altatecClass.FileExists(path + "altatec.service4.ini"))
                    brinoFen.POP3ReaderClass.StartPOP3Reader(false, "4");
                if (brinoFen.altatecClass.FileExists(path + "altatec.service5.ini"))
                    brinoFen.POP3ReaderClass.StartPOP3Reader(false, "5");
            }
            catch (Exception)
            {
            }
            finally
            {
                readerTimer.Change(readerIntervalMs, readerIntervalMs);
            }
        }

        private void OnAdminCloseTimedEvent(object state)
        {
            // Runs on its own timer, independent of the reader timer, so it can fire while a
            // reader callback is still running.
            CloseAdmin();
        }

        protected override void OnStop()
        {
        }

        public altatecPOP3ReaderService()
        {
            // Zero marks the reader interval as unset for OnStart.
            readerIntervalMs = 0;
            adminCloseIntervalMs = 1000 * 59 + 900;
            InitializeComponent();
        }

        public void CloseAdmin()
        {
            string zeile;
            // Settings load only while gWAVPfad is empty. The backslash step below always leaves
            // it non-empty, so this happens at most once per process once the ini exists.
            if ((brinoFen.altatecClass.gWAVPfad ?? "") == "")
            {
                var path = My.MyProject.Application.Info.DirectoryPath;
                if (Strings.Right(path, 1) != @"\")
                    path += @"\";
                if (brinoFen.altatecClass.FileExists(path + "altatec.service.ini"))
                {
                    var raw = System.IO.File.ReadAllLines(path + "altatec.service.ini");
                    for (int i = 0, loopTo = raw.Length - 1; i <= loopTo; i++)
                    {
                        string item = raw[i];
                        var st = item.Split('=');
                        // Keys here are compared upper-cased, unlike in OnStart; unlisted keys are
                        // skipped.
                        switch (st[0].Trim().ToUpper() ?? "")
                        {
                            case "WAVPFAD":
                                {
                                    brinoFen.altatecClass.gWAVPfad = st[1].Trim();
                                    break;
                                }

                            case "USERNAME":
                                {
                                    brinoFen.altatecClass.Username = st[1].Trim();
                                    break;
                                }

                            case "DB_SERVER":
                                {
                                    brinoFen.altatecClass.DB_Server = st[1].Trim();
                                    break;
                                }

                            case "DB_DATENBANK":
                                {
                                    brinoFen.altatecClass.DB_Datenbank = st[1].Trim();
                                    break;
                                }

                            case "DB_USER":
                                {
                                    brinoFen.altatecClass.DB_User = st[1].Trim();
                                    break;
                                }

                            case "DB_PWD":
                                {
                                    // The stored password value is passed through Entschlüsseln
                                    // with 1 before being kept.
                                    brinoFen.altatecClass.DB_PWD = brinoFen.altatecClass.Entschlüsseln(st[1].Trim(), 1);
                                    break;
                                }

                            case "DB_PORT":
                                {
                                    brinoFen.altatecClass.DB_Port = st[1].Trim();
                                    break;
                                }
                        }
                    }
                    if (Strings.Right(brinoFen.altatecClass.gWAVPfad, 1) != @"\")
                        brinoFen.altatecClass.gWAVPfad += @"\";
                    brinoFen.altatecClass.Computer = Environment.MachineName;
                    brinoFen.altatecClass.gLW = "€";
                    // Built from the five database values read above, with pooling disabled; keys
                    // missing from the ini leave the earlier static values in place.
                    brinoFen.altatecClass.DB_ConnString = string.Format("server={0};user id={1}; password={2}; database={3}; port={4}; pooling=false", brinoFen.altatecClass.DB_Server, brinoFen.altatecClass.DB_User, brinoFen.altatecClass.DB_PWD, brinoFen.altatecClass.DB_Datenbank, brinoFen.altatecClass.DB_Port);
                }
            }
            if (brinoFen.altatecClass.DirExists(brinoFen.altatecClass.gWAVPfad, false))
            {
                // The flag file is looked up inside the gWAVPfad directory, so nothing happens
                // until that directory exists.
                if (brinoFen.altatecClass.FileExists(brinoFen.altatecClass.gWAVPfad + "ADMINCLOSE.INI"))
                {
                    var fle = new System.IO.StreamReader(brinoFen.altatecClass.gWAVPfad + "ADMINCLOSE.INI");
                    // Only the first line counts; an empty file, or a line that is empty or
                    // exactly "0" after trimming, leaves the service running.
                    zeile = (fle.ReadLine() ?? "").Trim();
                    zeile = zeile.Replace("\r\n", "").Trim();
                    fle.Close();
                    fle = null;
                    if ((zeile ?? "") != "")
                    {
                        if ((zeile ?? "") != "0")
                        {
                            brinoFen.altatecClass.altatecWriteLine("Service wird durch das altatec Update beendet!", "dunkelgelb", 2000, false, "0", "", "System", "StartPOP3Reader", true, true, false, "", "", 0L);
                            // Stops this same service through the controller that
                            // InitializeComponent created with the service's own name.
                            ServiceController1.Stop();
                            ServiceController1.Close();
                        }
                    }
                }
            }
        }

    }
}
