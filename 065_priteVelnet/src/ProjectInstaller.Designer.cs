namespace priteVel.net
{
    using System.Configuration.Install;
    using System.ComponentModel;
    using System.ServiceProcess;

    [RunInstaller(true)]
    public class ProjectInstaller : Installer
    {
        public ProjectInstaller() : base()
        {
            this.InitializeComponent();
        }

        [System.Diagnostics.DebuggerNonUserCode()] 
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && this.components != null)
                    this.components.Dispose();
            }
            finally
            { 
                base.Dispose(disposing);
            }
        }

        // Erforderlich für den Windows.Forms-Klassenkompositions-Designer
        private System.ComponentModel.IContainer components;
        private ServiceProcessInstaller _ServiceProcessInstaller1;

        internal virtual ServiceProcessInstaller ServiceProcessInstaller1
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _ServiceProcessInstaller1;
            }
            [System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _ServiceProcessInstaller1 = value;
            }
        }

        private ServiceInstaller _ServiceInstaller1;

        internal virtual ServiceInstaller ServiceInstaller1
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _ServiceInstaller1;
            }
            [System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _ServiceInstaller1 = value;
            }
        }

        // HINWEIS: Die folgende Prozedur ist für den Komponenten-Designer erforderlich
        // Sie kann mit dem Komponenten-Designer modifiziert werden.
        // Die Verwendung des Code-Editors ist nicht möglich.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.ServiceProcessInstaller1 = new ServiceProcessInstaller();
            this.ServiceInstaller1 = new ServiceInstaller();
            // 
            // ServiceProcessInstaller1
            // 
            this.ServiceProcessInstaller1.Account = ServiceAccount.LocalSystem;
            this.ServiceProcessInstaller1.Password = null;
            this.ServiceProcessInstaller1.Username = null;
            // 
            // ServiceInstaller1
            // 
            this.ServiceInstaller1.Description = "Empfängt Emails für altatec";
            this.ServiceInstaller1.DisplayName = "altatec POP3-Reader";
            this.ServiceInstaller1.ServiceName = "altatecPOP3ReaderService";
            this.ServiceInstaller1.StartType = ServiceStartMode.Automatic;
            // 
            // ProjectInstaller
            // 
            this.Installers.AddRange(new Installer[] { this.ServiceProcessInstaller1, this.ServiceInstaller1 });
        }

    }
}
