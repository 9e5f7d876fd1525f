/*
 * Writes and removes Windows Internet-shortcut files in INI form. Both Create overloads write the
 * same four lines to destinationPath, replacing any existing file there, and differ only in the
 * icon source. Delete does nothing when the file is absent.
 */
using System.IO;

namespace altatec.IO
{
    public static class Shortcut
    {
        public static void Create(string destinationPath, string shortcutName, string filePath)
        {
            TextWriter writer = new StreamWriter(destinationPath);
            writer.WriteLine("[InternetShortcut]");
            // The URL is filePath, shortcutName and ".url" joined with nothing in between, so
            // filePath must already end with its own separator.
            writer.WriteLine("URL=file:///" + filePath + shortcutName + ".url");
            writer.WriteLine("IconIndex=0");
            // This overload takes the icon from filePath itself; the other overload takes it from
            // shortcutIcon.
            writer.WriteLine("IconFile=" + filePath);
            writer.Close();
        }

        public static void Create(string destinationPath, string shortcutName, string filePath, string shortcutIcon)
        {
            TextWriter writer = new StreamWriter(destinationPath);
            writer.WriteLine("[InternetShortcut]");
            writer.WriteLine("URL=file:///" + filePath + shortcutName + ".url");
            writer.WriteLine("IconIndex=0");
            writer.WriteLine("IconFile=" + shortcutIcon);
            writer.Close();
        }

        public static void Delete(string shortcutPath)
        {
            if(File.Exists(shortcutPath))
                File.Delete(shortcutPath);
        }
    }
}
