using System;
using System.Diagnostics;

using Microsoft.VisualBasic;
using System.Drawing;

using MySql;
using MySql.Data.MySqlClient;


using System.Windows;


namespace altatec.toasts
{
    public class Application : System.Windows.Application
    {

        public Application() {

            // Runs before InitializeComponent and Run, so the shared global setup is in place
            // before MainWindow's constructor reads the local user path or the database
            // connection.
            brinoFen.altatecClass.InitAltatec(true);
        }

        /// <summary>
        /// Provides strongly-typed access to AssemblyInfo properties.
        /// You can modify the properties of this class by opening the project "Properties" page, and then clicking the "Assembly Information" button on the "Application" page.
        /// </summary>
        /// <remarks></remarks>
        internal Microsoft.VisualBasic.ApplicationServices.AssemblyInfo Info {
            [System.Diagnostics.DebuggerHidden()]
            get {
                // Builds a new AssemblyInfo on every read, so callers should keep the result
                // rather than read this repeatedly.
                return new Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly());
            }
        }

        /// <summary>
        /// InitializeComponent
        /// </summary>
        /// <remarks></remarks>
        [System.Diagnostics.DebuggerNonUserCode(), System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        public void InitializeComponent()
        {
            this.StartupUri = new System.Uri("MainWindow.xaml", System.UriKind.Relative);
        }

        /// <summary>
        /// Application Entry Point.
        /// </summary>
        /// <remarks></remarks>
        [System.STAThreadAttribute(), System.Diagnostics.DebuggerNonUserCodeAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        public static void Main()
        {
            // The application object is created by hand here, so the constructor's global setup
            // runs before any window exists.
            altatec.toasts.Application app = new altatec.toasts.Application();
            app.InitializeComponent();
            app.Run();
        }

    }
}
