/*
 * Creates, deletes or checks Windows shortcut files from a single comma-separated command-line
 * list. Main joins the process arguments and splits them into up to eight fields. When the third
 * field is a digit code it prefixes the link name with a shell special folder. The first field
 * then decides the action: empty or "?" prints the help text from getMSG, "D" deletes the link,
 * "I" records through WriteReg whether the link exists, and any other value is taken as the target
 * program and handed to CreateShortCut. Main swallows its errors, while CreateShortCut reports its
 * own failure in a message box.
 */
namespace MakeLNK
{
    using System;
    using System.IO;
    using System.Text;

    using Microsoft.VisualBasic;

    internal static class Module1
    {
        /// <summary>
        /// Rule line placed under each heading of the help text.
        /// </summary>
        private const string Separator = "--------------------------------------------------------------------------------";

        [STAThread]
        public static void Main()
        {
            try
            {
                // This late-bound shell object is used here only to resolve special folders;
                // CreateShortCut creates its own instance.
                dynamic shell = Interaction.CreateObject("WScript.Shell", "");
                // Every field starts as an empty string, so fields missing from a short list
                // compare as "" further down.
                string arguments = "";
                string action = "";
                string specialFolder = "";
                string parameter = "";
                string icon = "";
                string windowStyle = "";
                string linkPath = "";
                string hotkey = "";
                string description = "";

                string[] commandLine = Environment.GetCommandLineArgs();
                // Starts at 1 because element 0 is the executable path; the pieces are joined with
                // nothing between them. Standard argument parsing removes the quotes in the help
                // example, so that example arrives as one comma list.
                for (int index = 1; index < commandLine.Length; index++)
                {
                    arguments += commandLine[index];
                }

                // Fields are not trimmed, so a comma inside any value, a description for instance,
                // shifts every later field by one.
                string[] parts = arguments.Split(',');
                // A short list throws IndexOutOfRange part way; fields read before that keep their
                // values and the rest stay empty. "D,,8,altatec.lnk" therefore sets only the first
                // four fields.
                try
                {
                    action = parts[0];
                    parameter = parts[1];
                    specialFolder = parts[2];
                    linkPath = parts[3];
                    hotkey = parts[4];
                    description = parts[5];
                    icon = parts[6];
                    windowStyle = parts[7];
                }
                catch (Exception)
                {
                }

                string folderName = null;
                // Only the codes "1" to "8" are matched; "0" or any other value leaves folderName
                // null, and the fourth field is then used unchanged as the full link path.
                switch (specialFolder)
                {
                    case "1":
                        folderName = "AllUsersDesktop";
                        break;
                    case "2":
                        folderName = "AllUsersStartMenu";
                        break;
                    case "3":
                        folderName = "AllUsersPrograms";
                        break;
                    case "4":
                        folderName = "AllUsersStartUp";
                        break;
                    case "5":
                        folderName = "Desktop";
                        break;
                    case "6":
                        folderName = "StartMenu";
                        break;
                    case "7":
                        folderName = "Programs";
                        break;
                    case "8":
                        folderName = "StartUp";
                        break;
                }

                if (folderName != null)
                {
                    // Example: code "8" with "altatec.lnk" resolves to the user's StartUp folder plus
                    // "\altatec.lnk".
                    string folderPath = shell.SpecialFolders.Item(folderName);
                    linkPath = folderPath + "\\" + linkPath;
                }

                // Folder resolution has already run at this point, so even the help path queries
                // the shell; ReadLine keeps the console open until Enter is pressed.
                if (action == "" || action == "?")
                {
                    Console.WriteLine(getMSG());
                    Console.ReadLine();
                    return;
                }

                if (action == "D")
                {
                    try
                    {
                        // Failures such as an absent file are ignored, so deleting a link that
                        // does not exist ends silently.
                        FileSystem.Kill(linkPath);
                    }
                    catch (Exception)
                    {
                    }

                    return;
                }

                if (action == "I")
                {
                    // The answer goes to the registry rather than to an exit code: "Ja" when the
                    // file exists, "Nein" otherwise.
                    if (FileExists(linkPath))
                    {
                        WriteReg("LinkVorhanden", "Ja");
                        return;
                    }

                    WriteReg("LinkVorhanden", "Nein");
                    return;
                }

                // For this action the first field is the target program path; the boolean result
                // is not used.
                CreateShortCut(linkPath, action, parameter, hotkey, description, icon, windowStyle);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// ShortCutSource is the .lnk file to write and ShortCutTarget is the program it points to;
        /// any failure shows a message box and returns false.
        /// </summary>
        public static bool CreateShortCut(string ShortCutSource, string ShortCutTarget, string ShortCutTargetParameter, string ShortcutKey, string ShortCutDescription, string ShortCutIcon, string ShortCutWindowStyle)
        {
            try
            {
                dynamic shell = Interaction.CreateObject("WScript.Shell", "");
                dynamic shortcut = shell.CreateShortcut(ShortCutSource);
                shortcut.TargetPath = ShortCutTarget;
                // The window style is passed through as the raw text from the command line; the
                // help lists 1 normal, 3 maximised and 7 minimised.
                shortcut.WindowStyle = ShortCutWindowStyle;
                shortcut.Hotkey = ShortcutKey;
                shortcut.Arguments = ShortCutTargetParameter;
                shortcut.Description = ShortCutDescription;
                // Working directory is the target's folder including the trailing backslash;
                // "c:\programme\altatec\altatec.exe" gives "c:\programme\altatec\". A target without a
                // backslash yields an empty string.
                shortcut.WorkingDirectory = ShortCutTarget.Substring(0, ShortCutTarget.LastIndexOf('\\') + 1);
                // Empty or "-1" leaves the icon unset, so the shortcut shows the target's own
                // icon; "12" gives "explorer.exe, 12", icon index 12 inside explorer.exe.
                if (ShortCutIcon != "" && ShortCutIcon != "-1")
                {
                    shortcut.IconLocation = "explorer.exe, " + ShortCutIcon;
                }

                // Nothing is written to disk before Save; a failure here also lands in the message
                // box.
                shortcut.Save();
                return true;
            }
            catch (Exception ex)
            {
                Interaction.MsgBox("Der ShortCut auf dem Desktop konnte nicht erstellt werden. \r\n" + ex.Message, MsgBoxStyle.OkOnly, "Fehler");
                return false;
            }
        }

        /// <summary>
        /// sValue is the setting name and sWert its value; the help text names getReg as the reader
        /// of this setting.
        /// </summary>
        public static void WriteReg(string sValue, string sWert)
        {
            // Stored under the VB application settings for "Example Software" / "ALTATEC" in the
            // current user's registry hive.
            Interaction.SaveSetting("Example Software", "ALTATEC", sValue, sWert);
        }

        public static bool FileExists(string sDatei)
        {
            try
            {
                // File.Exists returns false instead of throwing for an empty or invalid path, so
                // "I" with too few fields records "Nein".
                return File.Exists(sDatei);
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Builds the German usage text describing the create, delete and check forms and the eight
        /// folder codes.
        /// </summary>
        public static string getMSG()
        {
            string[] lines =
            {
                "Link anlegen:",
                Separator,
                "\"c:\\programme\\altatec\\altatec.exe\",\"\",\"8\",\"altatec.lnk\",\"CTRL+SHIFT+S\",\"altatec crm + erp\",\"-1\",\"1\"",
                "Parameter 1\t=\tProgramm inkl. Pfad",
                "Parameter 2\t=\tParameter (Wenn benötigt)",
                "Parameter 3\t=\tSpecialFolders (Wenn '0' dann muss im Parameter 4 der",
                "\t\t\tkomplette Pfad angegeben werden)",
                "Parameter 4\t=\tPfad (Wenn Parameter 4 = '0') und Linkdateiname",
                "Parameter 5\t=\tShortcutHotKey",
                "Parameter 6\t=\tBeschreibung",
                "Parameter 7\t=\tIcon (-1 wenn Icon der EXE sonst aus explorer.exe)",
                "Parameter 8\t=\tWindowStyle (1= normalfenster, 3=maximiert 7= Minimiert)",
                "",
                "",
                "",
                "Link löschen:",
                Separator,
                "\"D\",\"\",\"8\",\"altatec.lnk\"",
                "Parameter 1\t=\tDelete",
                "Parameter 2\t=\tParameter (leer lassen)",
                "Parameter 3\t=\tSpecialFolders (Wenn '0' dann muss im Parameter 4 der",
                "\t\t\tkomplette Pfad angegeben werden)",
                "Parameter 4\t=\tPfad (Wenn Parameter 4 = '0') und Linkdateiname",
                "",
                "",
                "",
                "Ist Link vorhanden Ja/Nein:",
                Separator,
                "\"I\",\"\",\"8\",\"altatec.lnk\"",
                "Parameter 1\t=\tInformation",
                "Parameter 2\t=\tParameter (leer lassen)",
                "Parameter 3\t=\tSpecialFolders (Wenn '0' dann muss im Parameter 4 der",
                "\t\t\tkomplette Pfad angegeben werden)",
                "Parameter 4\t=\tPfad (Wenn Parameter 4 = '0') und Linkdateiname",
                "",
                "Rückgabewert in",
                "getReg(\"LinkVorhanden\", \"\")\t=\t\"Ja\"",
                "oder",
                "getReg(\"LinkVorhanden\", \"\")\t=\t\"Nein\"",
                "",
                "",
                "",
                "SpecialFolders:",
                Separator,
                "1\t=\tAllUsersDesktop",
                "2\t=\tAllUsersStartMenu",
                "3\t=\tAllUsersPrograms",
                "4\t=\tAllUsersStartUp",
                "5\t=\tDesktop",
                "6\t=\tStartMenu",
                "7\t=\tPrograms",
                "8\t=\tStartUp"
            };

            StringBuilder message = new StringBuilder();
            // CRLF goes only between lines, not after the last one; Console.WriteLine in Main
            // supplies the final line break.
            for (int index = 0; index < lines.Length; index++)
            {
                if (index > 0)
                {
                    message.Append("\r\n");
                }

                message.Append(lines[index]);
            }

            return message.ToString();
        }
    }
}
