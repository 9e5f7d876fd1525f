using System.IO;
using System.Reflection;
using altatec.Log;

namespace altatec
{
    /// <summary>
    /// The desktop program's log: Init once at start, then Debug lines, written by altatec.Log.Logging
    /// into logfile.txt beside the program.
    /// </summary>
    public static class LogDesktop
    {
        private static Logging logger;

        public static void Init()
        {
            logger = new Logging(Path.GetDirectoryName((Assembly.GetEntryAssembly() ?? Assembly.GetExecutingAssembly()).Location), "logfile.txt");
        }

        public static void Debug(string message)
        {
            if (logger != null)
                logger.DEBUG(message);
        }
    }
}

// Imported by MainWindow.xaml.cs for LogDesktop, which stands in the namespace altatec.
namespace LibAltatec { }
