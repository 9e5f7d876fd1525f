/*
 * Console entry point that sets up logging, forwards messenger messages to the console, waits for
 * the push server start to finish, then prints its message or a sent notice.
 */
using System;
using Microsoft.VisualBasic;
using valmeVan.Library;

namespace valmeVan.net
{
    internal static class Module1
    {
        [STAThread]
        public static void Main()
        {
            // A failing logger constructor is swallowed, so startup continues without it.
            try
            {
                altatecClass.LogFile = new Logger();
            }
            catch (Exception ex)
            {
                Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);
                Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
            }
            // Subscribed before starting, so messages raised during startup are printed.
            GUIMessenger.Instance.MessageSubmitted += SendeNachricht;
            var result = altatecClass.StartPushServer();
            result.Wait();
            var ergebnis = result.Result;
            // A null result prints the sent notice instead.
            if (ergebnis != null)
            {
                Console.WriteLine(ergebnis.Message);
            }
            else
            {
                Console.WriteLine("Daten gesendet.");
            }
            Console.ReadKey();
        }

        private static void SendeNachricht(GUIMessageEventArgs eventargs)
        {
            Console.WriteLine(eventargs.Message);
        }
    }
}
