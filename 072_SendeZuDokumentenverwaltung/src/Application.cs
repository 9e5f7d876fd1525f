/*
 * Collects the command-line arguments that name existing files, then starts a WPF application
 * whose Startup handler passes that list to a DokumentenverwAuswahl dialog. The dialog opens
 * modally only when at least one file was collected. The application shuts down once the dialog
 * closes, or at once when there are no files. Errors raised during startup are shown in a message
 * box.
 */
using brinoFen;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows;

namespace SendeZuDokumentenverwaltung
{
    class Application : System.Windows.Application
    {
        public class EntryPoint
        {
            static Application app;
            [STAThread]
            public static void Main(string[] args)
            {
                foreach (string s in args)
                {
                    // Arguments that are not existing files, such as directories or missing paths,
                    // are dropped without notice.
                    if (System.IO.File.Exists(s))
                    {
                        sDateien.Add(s);
                    }
                }
                try
                {
                    app = new Application();
                    app.Run();
                }
                catch (Exception ex)
                {
                }
            }
        }

        /// <summary>
        /// Static, so Main can fill it before any Application instance exists.
        /// </summary>
        static List<string> sDateien = new List<string>();
        public Application()
        {
            this.Startup += this.Application_Startup;
        }

        private void Application_Startup(System.Object sender, System.Windows.StartupEventArgs e)
        {
            try
            {
                DokumentenverwAuswahl frmDokumentenverwAuswahl = new DokumentenverwAuswahl();
                // The dialog gets a reference to this same list, not a copy.
                frmDokumentenverwAuswahl.sDateien = sDateien;
                if (sDateien.Count > 0)
                {
                    frmDokumentenverwAuswahl.ShowDialog();
                }
                // This runs after ShowDialog returns, so with zero files the process ends right
                // after startup.
                System.Windows.Application.Current.Shutdown();
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.Message);
            }
        }

        internal AssemblyInfo Info
        {
            [DebuggerHidden()]
            get
            {
                // Builds a new AssemblyInfo on every read.
                return new AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly());
            }
        }
    }
}
