using System;
using System.Diagnostics;
using System.IO;
using Xunit;

namespace SAP2xRM.Tests
{
    /// <summary>
    /// The console program SAP2xRM.exe, started as a user starts it (it reads its own command line).
    /// </summary>
    public class SAP2xRMTests
    {
        private static string Run(string arguments)
        {
            string exe = Path.Combine(Path.GetDirectoryName(typeof(SAP2xRMTests).Assembly.Location), "SAP2xRM.exe");
            bool mono = Type.GetType("Mono.Runtime") != null;
            var psi = new ProcessStartInfo(mono ? "mono" : exe, (mono ? "\"" + exe + "\" " : "") + arguments)
            {
                UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardInput = true
            };
            using (var p = Process.Start(psi))
            {
                try { p.StandardInput.WriteLine(); }    // the help waits for Enter
                catch (IOException) { }                 // a run that has already ended reads no input
                string output = p.StandardOutput.ReadToEnd();
                Assert.True(p.WaitForExit(60000));
                return output;
            }
        }

        [Fact]
        public void WithoutArgumentsItPrintsItsHelp()
        {
            string output = Run("");
            Assert.Contains("Informationen und Parameter von SAP2xRM:", output);
            Assert.Contains("ONLYCHANGES", output);
        }

        [Fact]
        public void AModeFirstChecksBothDatabases()
        {
            // With altatec.service.ini beside the exe (MariaDB on this machine, SAP Business One's SQL Server at
            // 127.0.0.1:1433, which does not run here) the run reports the ALTATEC database reachable and the
            // SAP database not.
            string output = Run("ONLYCHANGES");
            Assert.Contains("Datenbankverbindung zur altatec Datenbank:   OK!", output);
            Assert.Contains("Datenbankverbindung zur SAP Datenbank:    Nicht OK!", output);
        }

        [Fact]
        public void AnUnknownModeEndsWithoutOutput()
        {
            // The modes are compared case-sensitively; "complete" is no mode, so nothing runs and nothing is printed.
            Assert.Equal("", Run("complete"));
        }
    }
}
