namespace altatecSMTPMailerSRV.net
{
	[global::System.ComponentModel.RunInstaller(true)]
	public class ProjectInstaller : global::System.Configuration.Install.Installer
	{
		private global::System.ComponentModel.IContainer components;

		[global::System.Runtime.CompilerServices.AccessedThroughProperty("ServiceProcessInstaller1")]
		private global::System.ServiceProcess.ServiceProcessInstaller _ServiceProcessInstaller1;

		[global::System.Runtime.CompilerServices.AccessedThroughProperty("ServiceInstaller1")]
		private global::System.ServiceProcess.ServiceInstaller _ServiceInstaller1;

		public ProjectInstaller()
		{
			InitializeComponent();
		}

		[global::System.Diagnostics.DebuggerNonUserCode]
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

		[global::System.Diagnostics.DebuggerStepThrough]
		private void InitializeComponent()
		{
			this.ServiceProcessInstaller1 = new global::System.ServiceProcess.ServiceProcessInstaller();
			this.ServiceInstaller1 = new global::System.ServiceProcess.ServiceInstaller();
			this.ServiceProcessInstaller1.Account = global::System.ServiceProcess.ServiceAccount.LocalSystem;
			this.ServiceProcessInstaller1.Password = null;
			this.ServiceProcessInstaller1.Username = null;
			this.ServiceInstaller1.Description = "Sendet alle Emails aus altatec (Serienmail)";
			this.ServiceInstaller1.DisplayName = "altatec SMTP-Mailer Serie";
			this.ServiceInstaller1.ServiceName = "altatecSMTPMailServiceSerie";
			this.ServiceInstaller1.StartType = global::System.ServiceProcess.ServiceStartMode.Automatic;
			this.Installers.AddRange(new global::System.Configuration.Install.Installer[]{this.ServiceProcessInstaller1, this.ServiceInstaller1});
		}

		internal virtual global::System.ServiceProcess.ServiceProcessInstaller ServiceProcessInstaller1
		{
			get
			{
				return this._ServiceProcessInstaller1;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				this._ServiceProcessInstaller1 = value;
			}
		}

		internal virtual global::System.ServiceProcess.ServiceInstaller ServiceInstaller1
		{
			get
			{
				return this._ServiceInstaller1;
			}
			[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			set
			{
				this._ServiceInstaller1 = value;
			}
		}
	}
}
