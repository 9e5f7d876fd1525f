/*
 * Reads the command-line arguments into one parameter string and either prints a help text or runs
 * one pass per configuration file found beside the executable. With no arguments or a "?" the help
 * from getMSG is printed and the program waits for Enter. Otherwise the parameter must be exactly
 * TRUNCATE, COMPLETE or ONLYCHANGES, and Start is called with that parameter once for each of up
 * to six ini files, one after another. A failure in any pass is written to the error output and
 * sets exit code 1.
 */
using brinoFen;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using SAP2xRM.My;
using System;
using System.Runtime.CompilerServices;

namespace SAP2xRM
{
    [StandardModule]
    internal sealed class Module1
    {
        /// <summary>
        /// STAThread sets the main thread to a single-threaded apartment before any code in Main
        /// runs.
        /// </summary>
        [STAThread]
        public static void Main()
        {
            // Starts empty so that running with no arguments leads to the help branch below.
            string parameter = "";
            int index = 0;
            // Element 0 of this array is the program's own path, so the loop skips it by counting
            // iterations in index.
            string[] commandLineArgs = Environment.GetCommandLineArgs();
            for (int i = 0; i < commandLineArgs.Length; i = checked(i + 1))
            {
                string argument = commandLineArgs[i];
                if (index > 0)
                {
                    // Arguments are joined with no separator, so "ONLY" and "CHANGES" given as two
                    // arguments become "ONLYCHANGES" and match, while "COMPLETE extra" becomes
                    // "COMPLETEextra" and matches nothing.
                    parameter = parameter + argument;
                }
                index = checked(index + 1);
            }
            // The non-short-circuit "|" evaluates both tests, and either one is enough to show the
            // help. A "?" anywhere in the joined text counts, so "COMPLETE?" also shows help and
            // runs nothing.
            if (parameter.Contains("?") | (Operators.CompareString(parameter, "", false) == 0))
            {
                Console.WriteLine(RuntimeHelpers.GetObjectValue(getMSG()));
                // Waits for Enter so that the help stays visible when the console window would
                // otherwise close.
                Console.ReadLine();
            }
            else
            {
                try
                {
                    // CompareString with false is a case-sensitive binary comparison, so
                    // "complete" is not accepted. Any unlisted value returns here without output
                    // and with the default exit code, and no configuration file is checked.
                    if ((Operators.CompareString(parameter, "TRUNCATE", false) != 0) && ((Operators.CompareString(parameter, "COMPLETE", false) != 0) && (Operators.CompareString(parameter, "ONLYCHANGES", false) != 0)))
                    {
                        return;
                    }
                    // The executable's folder is where the ini files are looked for, not the
                    // current working directory.
                    string directoryPath = MyProject.Application.Info.DirectoryPath;
                    // Adds a backslash only when the path does not already end in one. For example
                    // "C:\App" becomes "C:\App\", while "C:\App\" stays as it is, so the file
                    // names below always join correctly.
                    if (Operators.CompareString(Strings.Right(directoryPath, 1), @"\", false) != 0)
                    {
                        directoryPath = directoryPath + @"\";
                    }
                    // The six checks are independent. Every file present gets its own Start call
                    // in the fixed order base, 1, 2, 3, 4, 5, and missing numbers in between are
                    // skipped.
                    if (altatecClass.FileExists(directoryPath + "altatec.service.ini"))
                    {
                        // The second argument is the suffix used in the file name. Here it is
                        // empty for "altatec.service.ini", and later it is "1" to "5" for
                        // "altatec.serviceN.ini".
                        SAP2xRMClass.Start(true, "", parameter);
                    }
                    // Because all calls share one try block, an exception in an earlier Start call
                    // stops the later files from being processed.
                    if (altatecClass.FileExists(directoryPath + "altatec.service1.ini"))
                    {
                        SAP2xRMClass.Start(true, "1", parameter);
                    }
                    if (altatecClass.FileExists(directoryPath + "altatec.service2.ini"))
                    {
                        SAP2xRMClass.Start(true, "2", parameter);
                    }
                    if (altatecClass.FileExists(directoryPath + "altatec.service3.ini"))
                    {
                        SAP2xRMClass.Start(true, "3", parameter);
                    }
                    if (altatecClass.FileExists(directoryPath + "altatec.service4.ini"))
                    {
                        SAP2xRMClass.Start(true, "4", parameter);
                    }
                    if (altatecClass.FileExists(directoryPath + "altatec.service5.ini"))
                    {
                        SAP2xRMClass.Start(true, "5", parameter);
                    }
                }
                catch (Exception ex)
                {
                    // These calls follow the Visual Basic error-state pattern. The exception is
                    // recorded, written to the error output and then cleared, and a failed run
                    // sets a non-zero exit code.
                    ProjectData.SetProjectError(ex);
                    Console.Error.WriteLine(ex.ToString());
                    // This is the only place that sets a non-zero exit code, so callers can tell a
                    // failed run from a normal one only by an exception reaching this catch.
                    Environment.ExitCode = 1;
                    ProjectData.ClearProjectError();
                }
            }
        }

        /// <summary>
        /// Builds the help text shown for "?" or for no arguments. The list of configuration files
        /// in this text (altatec.service.ini and altatec.serviceX.ini with X from 1 to 5) matches the
        /// file checks in Main, so change both together. The same applies to the three parameter
        /// names listed at the end.
        /// </summary>
        private static object getMSG()
        {
            // The text is built by appending one line at a time, and each line ends with CRLF so
            // it prints line by line on the console.
            string str = "Informationen und Parameter von SAP2xRM:\r\n";
            str = str + "============================================================================\r\n";
            str = str + "Die Programme SAP2xRM.exe bzw. SAP2xRMSRV.exe kann als Konsolenprogramm\r\n";
            str = str + "oder als Dienst gestartet werden. Mit der EXE werden mehr Informationen\r\n";
            str = str + "ausgegeben. Im Problemfall also mal die EXE ausführen.\r\n";
            str = str + "\r\n";
            str = str + "- Der SAP2xRM.exe funktioniert z.Z. NICHT mit der altatec\r\n";
            str = str + "  Clusterkonfiguration, es können aber mehrere Konfigurationen\r\n";
            str = str + "  angegeben werden!\r\n";
            str = str + "- Der SAP2xRM.exe (Dienst und EXE) schreibt Informationen in die\r\n";
            str = str + "  altatec-Datenbank, Tabelle: 's_mail_log'\r\n";
            str = str + "- Der Dienst heißt 'SAP2xRMService' und sollte 'Automatisch'\r\n";
            str = str + "  gestartet werden.\r\n";
            str = str + "- Name der EXE: 'SAP2xRM.exe'\r\n";
            str = str + "- Name des Dienst: 'SAP2xRMSRV.exe'\r\n";
            str = str + "- Alle Programme und die dazugehörigen Dateien befinden sich im WAV\r\n";
            str = str + "  Verzeichnis und sollten dort auch bleiben.\r\n";
            str = str + "- Wichtig ist, dass sich in diesem Pfad auch die aktuelle 'brinoFen.dll'\r\n";
            str = str + "  befindet.\r\n";
            str = str + "- In diesem Verzeichnis muss auch die Datei 'MySql.Data.dll',\r\n";
            str = str + "  vorhanden sein.\r\n";
            str = str + "- Im schweren Fehlerfall schreibt der Dienst und die EXE Informationen\r\n";
            str = str + "  in die Datei 'altatecPOP3Reader.log'.\r\n";
            str = str + "- Der Pfad für die Registrierung des Dienstes darf NICHT auf ein\r\n";
            str = str + "  Netzwerklaufwerk zeigen auch wenn die Freigabe am selben Rechner ist!\r\n";
            str = str + "  Wenn altatec z.B. auf einem NAS-Server installiert ist gehen die Dienste\r\n";
            str = str + "  dort nicht. In diesem Fall dann die EXE verwenden.\r\n";
            str = str + "- Der Dienst beendet sich wenn man ein altatec Update oder das altatec DB-Tool\r\n";
            str = str + "  startet. Danach muss der Dienst wieder gestartet werden.\r\n";
            str = str + "  Die Dienste können aber auch vom altatecAutostarter-Dienst gestartet werden.\r\n";
            str = str + "- Im Verzeichnis muss sich die Datei 'altatec.service.ini' und / oder\r\n";
            str = str + "  altatec.serviceX.ini (X = 1 - 5) vorhanden sein.\r\n";
            str = str + "\r\n";
            str = str + "Dienst installieren (Eventuell als Admin ausführen!)\r\n";
            // The install and uninstall commands differ only by the trailing "/u" switch of
            // InstallUtil, so edit both lines together.
            str = str + @"c:\Windows\Microsoft.NET\Framework\v4.0.30319\InstallUtil.exe E:\altatec_Produktiv\ALTATEC\WAV\SAP2xRMSRV.net.exe" + "\r\n";
            str = str + "\r\n";
            str = str + "Dienst Deinstallieren (Eventuell als Admin ausführen!)\r\n";
            str = str + @"c:\Windows\Microsoft.NET\Framework\v4.0.30319\InstallUtil.exe E:\altatec_Produktiv\ALTATEC\WAV\SAP2xRMSRV.net.exe /u" + "\r\n";
            str = str + "\r\n";
            str = str + "Aufbau der 'altatec.service.ini' Datei (Beispiel):\r\n";
            str = str + "============================================================================\r\n";
            // The lines from here to the parameter section show key=value lines as an example of a
            // configuration file; they are display text only and are not read or checked by this
            // code.
            str = str + @"WAVPfad=K:\ALTATEC\WAV\" + "\r\n";
            str = str + "Username=Administrator\r\n";
            str = str + "ANPASSUNGSNUMMER=FIRMA\r\n";
            str = str + "\r\n";
            str = str + "DB_Server=192.168.17.200\r\n";
            str = str + "DB_Datenbank=altatec\r\n";
            str = str + "DB_User=root\r\n";
            str = str + "DB_PWD=47110815 (Verschlüsseltes Kennwort)\r\n";
            str = str + "DB_Port=3306\r\n";
            str = str + "\r\n";
            str = str + "SAP_DB_Server=192.168.17.201\r\n";
            str = str + "SAP_DB_Datenbank=SAP\r\n";
            str = str + "SAP_DB_User=Administrator\r\n";
            str = str + "SAP_DB_PWD=08154711 (Verschlüsseltes Kennwort)\r\n";
            str = str + "SAP_DB_Port=4711\r\n";
            str = str + "\r\n";
            str = str + "\r\n";
            str = str + "Parameter:\r\n";
            str = str + "============================================================================\r\n";
            // Tab characters line up the descriptions after the parameter names, and the
            // continuation lines start with spaces and a tab to match that column.
            str = str + "TRUNCATE\tLöscht alle Tabellen in altatec. Das leeren der Tabellen\r\n";
            str = str + "        \tmuss einzelnt bestätigt werden.\r\n";
            str = str + "COMPLETE\tÜberträgt alle Tabellen komplett, bitte nur einmal\r\n";
            str = str + "        \tausführen!\r\n";
            // Returned as object, and Main passes it through GetObjectValue before printing. For a
            // string that call returns the same reference.
            return (str + "ONLYCHANGES\tÜberträgt nur die Änderungen seit dem letzten Lauf.\r\n");
        }
    }
}
