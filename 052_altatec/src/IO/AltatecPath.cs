using System;
using altatec.Settings;

namespace altatec.IO
{
    public class AltatecPath : IPath
    {
        public string ProgrammPfad { get; set; }
        public string WavPfad { get; set; }
        public string ScannPfad { get; set; }
        public string ReportPfad { get; set; }
        public string LocalUserPfad { get; set; }
        public string IconPfad { get; set; }

        /// <summary>
        /// Every path ends in a backslash, so callers append file names directly, as in IconPfad +
        /// "male.bmp". IconPfad is the "ico" folder under Documents\altatec.
        /// </summary>
        public AltatecPath()
        {   
            ProgrammPfad = addBackslash(Config.FromRegistry("Pfad_Programm"));
            WavPfad = addBackslash(Config.FromRegistry("Pfad_WAV"));
            ScannPfad = addBackslash(Config.FromRegistry("Pfad_Programm"));
            ReportPfad = addBackslash(Config.FromRegistry("Pfad_Report"));
            LocalUserPfad = addBackslash(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\altatec");
            IconPfad = addBackslash(LocalUserPfad + "ico");
        }

        /// <summary>
        /// A backslash is added only if missing: "C:\a" becomes "C:\a\", while "C:\a\" stays
        /// unchanged. path must not be null.
        /// </summary>
        public static string addBackslash(string path)
        {
            return path.EndsWith("\\") ? path : path + "\\";
        }
    }
}
