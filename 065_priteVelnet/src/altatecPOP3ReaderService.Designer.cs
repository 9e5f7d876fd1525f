namespace priteVel.net
{
    using System;
    using System.Diagnostics;
    using System.Runtime.CompilerServices;
    using System.ServiceProcess;
    using Microsoft.VisualBasic;

    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class altatecPOP3ReaderService : ServiceBase
    {

        [DebuggerNonUserCode()]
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

        // Erforderlich für den Komponenten-Designer
        private System.ComponentModel.IContainer components;
        private EventLog _EventLog1;

        internal virtual EventLog EventLog1
        {
            [DebuggerNonUserCode()]
            get
            {
                return _EventLog1;
            }
            [DebuggerNonUserCode(), MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _EventLog1 = value;
            }
        }

        private System.ServiceProcess.ServiceController _ServiceController1;

        internal virtual System.ServiceProcess.ServiceController ServiceController1
        {
            [System.Diagnostics.DebuggerNonUserCode()]
            get
            {
                return _ServiceController1;
            }
            [System.Diagnostics.DebuggerNonUserCode(), System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _ServiceController1 = value;
            }
        }

        // Die Hauptmethode für einen VB.NET-Dienst.
        [MTAThread()]
        [DebuggerNonUserCode()]
        public static void Main()
        {
            // ServicesToRun muss mindestens ein Dienst zugewiesen werden
            ServiceBase[] ServicesToRun = new ServiceBase[] { new altatecPOP3ReaderService() };
            ServiceBase.Run(ServicesToRun);
        }

        // Erforderlich für den Komponenten-Designer
        // Sie kann mit dem Komponenten-Designer modifiziert werden.
        // Die Verwendung des Code-Editors ist nicht möglich.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.EventLog1 = new System.Diagnostics.EventLog();
            this.ServiceController1 = new System.ServiceProcess.ServiceController("altatecPOP3ReaderService");
            ((System.ComponentModel.ISupportInitialize)this.EventLog1).BeginInit();
            // 
            // altatecPOP3ReaderService
            // 
            this.ServiceName = "altatecPOP3ReaderService";
            ((System.ComponentModel.ISupportInitialize)this.EventLog1).EndInit();
        }
    }
}
