namespace ixdaDex.net
{
    using System.ComponentModel;
    using System.Configuration.Install;
    using System.ServiceProcess;

    [RunInstaller(true)]
    public partial class ProjectInstaller : Installer
    {
        private IContainer components = null;

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && (this.components != null))
                {
                    this.components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.ServiceProcessInstaller1 = new ServiceProcessInstaller();
            this.ServiceInstaller1 = new ServiceInstaller();
            ServiceProcessInstaller1.Account = System.ServiceProcess.ServiceAccount.LocalSystem;
            ServiceProcessInstaller1.Password = null;
            ServiceProcessInstaller1.Username = null;
            ServiceInstaller1.Description = "Sendet Informationen an altatec.phone und altatec.togo über offene Aufgaben";
            ServiceInstaller1.DisplayName = "altatec Notification-Hub";
            ServiceInstaller1.ServiceName = "valmeVanDienst";
            ServiceInstaller1.StartType = System.ServiceProcess.ServiceStartMode.Automatic;
            Installers.AddRange(new System.Configuration.Install.Installer[] { ServiceProcessInstaller1, ServiceInstaller1 });
        }

        internal virtual ServiceProcessInstaller ServiceProcessInstaller1 { get; set; }

        internal virtual ServiceInstaller ServiceInstaller1 { get; set; }
    }
}
