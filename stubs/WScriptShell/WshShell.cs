// Stand-in for Windows' "WScript.Shell" COM object (Windows Script Host, IWshShell), reached by
// CreateObject("WScript.Shell"). Only the members the parts call: SpecialFolders and CreateShortcut.
// A shortcut is saved as a small text file (one "Name=Value" line per property) that can be read back.
namespace WScriptShell
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Runtime.InteropServices;

    [ComVisible(true)]
    [ProgId("WScript.Shell")]
    public class WshShell
    {
        public WshSpecialFolders SpecialFolders { get; } = new WshSpecialFolders();

        public WshShortcut CreateShortcut(string PathLink)
        {
            return new WshShortcut(PathLink);
        }
    }

    /// <summary>Resolves the shell's special folder names to folders of this machine's user.</summary>
    public class WshSpecialFolders
    {
        private static readonly Dictionary<string, Environment.SpecialFolder> Folders =
            new Dictionary<string, Environment.SpecialFolder>(StringComparer.OrdinalIgnoreCase)
            {
                { "AllUsersDesktop", Environment.SpecialFolder.CommonDesktopDirectory },
                { "AllUsersStartMenu", Environment.SpecialFolder.CommonStartMenu },
                { "AllUsersPrograms", Environment.SpecialFolder.CommonPrograms },
                { "AllUsersStartUp", Environment.SpecialFolder.CommonStartup },
                { "Desktop", Environment.SpecialFolder.DesktopDirectory },
                { "StartMenu", Environment.SpecialFolder.StartMenu },
                { "Programs", Environment.SpecialFolder.Programs },
                { "StartUp", Environment.SpecialFolder.Startup },
                { "MyDocuments", Environment.SpecialFolder.MyDocuments },
            };

        /// <summary>The folder's path, or "" for an unknown name (as the shell answers).</summary>
        public string Item(string Name)
        {
            Environment.SpecialFolder folder;
            if (!Folders.TryGetValue(Name, out folder))
            {
                return "";
            }

            string path = Environment.GetFolderPath(folder);
            if (path == "")
            {
                // Folders this system has no equivalent for live below the user's data folder.
                path = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "WScript.Shell", Name);
            }

            Directory.CreateDirectory(path);
            return path;
        }
    }

    public class WshShortcut
    {
        private int _windowStyle = 1;

        internal WshShortcut(string fullName)
        {
            FullName = fullName;
        }

        public string FullName { get; }

        public string TargetPath { get; set; } = "";

        public string Arguments { get; set; } = "";

        public string WorkingDirectory { get; set; } = "";

        public string Hotkey { get; set; } = "";

        public string Description { get; set; } = "";

        public string IconLocation { get; set; } = "";

        /// <summary>1 normal, 3 maximised, 7 minimised; text is converted as COM does, so "" throws.</summary>
        public object WindowStyle
        {
            get { return _windowStyle; }
            set { _windowStyle = Convert.ToInt32(value); }
        }

        public void Save()
        {
            File.WriteAllLines(FullName, new[]
            {
                "[Shortcut]",
                "TargetPath=" + TargetPath,
                "Arguments=" + Arguments,
                "WorkingDirectory=" + WorkingDirectory,
                "Hotkey=" + Hotkey,
                "Description=" + Description,
                "IconLocation=" + IconLocation,
                "WindowStyle=" + _windowStyle,
            });
        }
    }
}
