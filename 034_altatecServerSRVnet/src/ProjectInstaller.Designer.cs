using Microsoft.VisualBasic;
using System.Runtime.CompilerServices;
namespace altatecServerSRV.net
{
    /// <summary>
    /// RunInstaller(true) lets install tools such as InstallUtil find and run this installer when
    /// the assembly is installed.
    /// </summary>
    [System.ComponentModel.RunInstaller(true)]
    public class ProjectInstaller : System.Configuration.Install.Installer
    {
        public ProjectInstaller()
        {
            InitializeComponent();
        }

        //Installer überschreibt Dispose, um die Komponentenliste zu bereinigen.
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components is object)
                {
                    components.Dispose();
                }
            }
            finally
            {
                // The finally block makes the base class dispose even when disposing the component
                // list throws.
                base.Dispose(disposing);
            }
        }

        //Für den Designer erforderlich
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// These backing fields are set only through the properties below, which
        /// InitializeComponent uses.
        /// </summary>
        private System.ServiceProcess.ServiceProcessInstaller _ServiceProcessInstaller1;
        private System.ServiceProcess.ServiceInstaller _ServiceInstaller1;

        // HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
        // Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
        // Bearbeiten Sie die Methode nicht mit dem Code-Editor. Sie lässt sich mit diesem möglicherweise nicht bearbeiten.
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            ServiceProcessInstaller1 = new System.ServiceProcess.ServiceProcessInstaller();
            ServiceInstaller1 = new System.ServiceProcess.ServiceInstaller();
            // 
            // ServiceProcessInstaller1
            // 
            ServiceProcessInstaller1.Account = System.ServiceProcess.ServiceAccount.LocalSystem;
            ServiceProcessInstaller1.Password = null;
            ServiceProcessInstaller1.Username = null;
            // 
            // ServiceInstaller1
            // 
            ServiceInstaller1.Description = "altatec Server, führt verschiedene Aufgaben zu unterschiedlichen Zeiten durch.";
            ServiceInstaller1.DisplayName = "altatec Server";
            ServiceInstaller1.ServiceName = "altatecServerSRV.net";
            ServiceInstaller1.StartType = System.ServiceProcess.ServiceStartMode.Automatic;
            // 
            // ProjectInstaller
            // 
            Installers.AddRange(new System.Configuration.Install.Installer[] { ServiceProcessInstaller1, ServiceInstaller1 });
        }

        internal virtual System.ServiceProcess.ServiceProcessInstaller ServiceProcessInstaller1
        {
            get
            {
                return _ServiceProcessInstaller1;
            }
            // Synchronized makes the setter lock on this instance, so concurrent assignments
            // cannot interleave.
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _ServiceProcessInstaller1 = value;
            }
        }

        internal virtual System.ServiceProcess.ServiceInstaller ServiceInstaller1
        {
            get
            {
                return _ServiceInstaller1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _ServiceInstaller1 = value;
            }
        }
    }
}
