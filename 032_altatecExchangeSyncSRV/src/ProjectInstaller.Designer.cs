using System.ComponentModel;

namespace altatecExchangeSyncSRV
{
    [RunInstaller(true)]
    public class ProjectInstaller : System.Configuration.Install.Installer
    {
        public ProjectInstaller() : base()
        {
            InitializeComponent();
        }

        //Installer überschreibt Dispose, um die Komponentenliste zu bereinigen.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        //Für den Komponenten-Designer erforderlich
        private System.ComponentModel.IContainer components;

        //Für den Komponenten-Designer erforderlich
        //Kann mit dem Komponenten-Designer geändert werden.
        //Nicht mit dem Code-Editor ändern.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.ServiceProcessInstaller1 = new System.ServiceProcess.ServiceProcessInstaller();
            this.ServiceInstaller1 = new System.ServiceProcess.ServiceInstaller();
            // 
            // ServiceProcessInstaller1
            // 
            this.ServiceProcessInstaller1.Account = System.ServiceProcess.ServiceAccount.LocalSystem;
            this.ServiceProcessInstaller1.Password = null;
            this.ServiceProcessInstaller1.Username = null;
            // 
            // ServiceInstaller1
            // 
            this.ServiceInstaller1.Description = "altatec Exchange-Synchronisation, überträgt Daten (Kontakte, Aufgaben, Termine und E" +
    "-Mails) zwischen altatec und Outlook";
            this.ServiceInstaller1.DisplayName = "altatec ExchangeSync";
            this.ServiceInstaller1.ServiceName = "altatecExchangeSyncService";
            this.ServiceInstaller1.StartType = System.ServiceProcess.ServiceStartMode.Automatic;
            // 
            // ProjectInstaller
            // 
            this.Installers.AddRange(new System.Configuration.Install.Installer[] {
            this.ServiceProcessInstaller1,
            this.ServiceInstaller1});

        }
        internal virtual System.ServiceProcess.ServiceProcessInstaller ServiceProcessInstaller1
        {
            get
            {
                return _ServiceProcessInstaller1;
            }
            set
            {
                _ServiceProcessInstaller1 = value;
            }
        }
        private System.ServiceProcess.ServiceProcessInstaller _ServiceProcessInstaller1;
        internal virtual System.ServiceProcess.ServiceInstaller ServiceInstaller1
        {
            get
            {
                return _ServiceInstaller1;
            }
            set
            {
                _ServiceInstaller1 = value;
            }
        }
        private System.ServiceProcess.ServiceInstaller _ServiceInstaller1;
    }
}
