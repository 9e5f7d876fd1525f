namespace MakeLNK.Tests
{
    using System;
    using System.Diagnostics;
    using System.IO;
    using Microsoft.VisualBasic;
    using Xunit;

    public class MakeLNKTests
    {
        // Runs MakeLNK.exe as its callers do: one comma-separated argument, backslash paths kept (MONO_IOMAP).
        private static string Run(string argument)
        {
            string exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MakeLNK.exe");
            bool mono = Type.GetType("Mono.Runtime") != null;
            var info = new ProcessStartInfo(mono ? "mono" : exe, (mono ? "\"" + exe + "\" " : "") + "\"" + argument + "\"")
            {
                UseShellExecute = false,
                RedirectStandardInput = true,
                RedirectStandardOutput = true,
            };
            info.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (Process process = Process.Start(info))
            {
                process.StandardInput.Close();
                string output = process.StandardOutput.ReadToEnd();
                Assert.True(process.WaitForExit(60000));
                return output;
            }
        }

        [Fact]
        public void CreatesShortcutInStartUpAndCheckFindsIt()
        {
            string link = "test021_" + Guid.NewGuid().ToString("N") + ".lnk";
            Run(@"c:\programme\altatec\altatec.exe,-x,8," + link + ",CTRL+SHIFT+S,altatec crm + erp,-1,7");
            Interaction.SaveSetting("Example Software", "ALTATEC", "LinkVorhanden", "");
            Run("I,,8," + link);
            Assert.Equal("Ja", Interaction.GetSetting("Example Software", "ALTATEC", "LinkVorhanden", ""));
            Run("D,,8," + link);
        }

        [Fact]
        public void WritesTheShortcutFieldsAndDeleteRemovesIt()
        {
            string link = Path.Combine(Path.GetTempPath(), "test021_" + Guid.NewGuid().ToString("N") + ".lnk");
            Run(@"c:\programme\altatec\altatec.exe,,0," + link + ",CTRL+SHIFT+A,altatec,12,3");
            string text = File.ReadAllText(link);
            Assert.Contains(@"TargetPath=c:\programme\altatec\altatec.exe", text);
            Assert.Contains(@"WorkingDirectory=c:\programme\altatec\", text);
            Assert.Contains("IconLocation=explorer.exe, 12", text);
            Assert.Contains("WindowStyle=3", text);
            Run("D,,0," + link);
            Assert.False(File.Exists(link));
            Run("I,,0," + link);
            Assert.Equal("Nein", Interaction.GetSetting("Example Software", "ALTATEC", "LinkVorhanden", ""));
        }

        [Fact]
        public void EmptyArgumentPrintsHelp()
        {
            Assert.StartsWith("Link anlegen:", Run(""));
        }
    }
}
