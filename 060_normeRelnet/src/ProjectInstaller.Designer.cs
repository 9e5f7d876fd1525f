using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration.Install;
using System.Diagnostics;
using System.ServiceProcess;
using System.Threading;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace normeRel.net
{
	[RunInstaller(true)]
	public class ProjectInstaller : System.Configuration.Install.Installer
	{
		private IContainer components;

		public ProjectInstaller()
		{
			InitializeComponent();
		}

		// Installer überschreibt Dispose zum Bereinigen der Komponentenliste.
		[DebuggerNonUserCode()]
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
		// HINWEIS: Der folgende Prozeduraufruf ist für den Komponenten-Designer erforderlich
		// Das Bearbeiten mit dem Komponenten-Designer ist möglich
		// Bearbeiten Sie die Prozedur nicht mit dem Code-Editor.
		[DebuggerStepThrough()]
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
			this.ServiceInstaller1.Description = "Startet alle altatec-Dienste zu jeder vollen Stunde neu.";
			this.ServiceInstaller1.DisplayName = "altatec Autostarter";
			this.ServiceInstaller1.ServiceName = "altatecAutostarterService";
			this.ServiceInstaller1.StartType = ServiceStartMode.Automatic;
			// 
			// ProjectInstaller
			// 
			this.Installers.AddRange(new Installer[] {
				this.ServiceProcessInstaller1,
				this.ServiceInstaller1
			});
		}

		internal virtual ServiceProcessInstaller ServiceProcessInstaller1 { get; set; }

		internal virtual ServiceInstaller ServiceInstaller1 { get; set; }
	}
	
	[DesignerGenerated()]
	public class altatecAutostarterService : ServiceBase
	{
		private System.Threading.Timer autostartTimer;
		private int autostartIntervalMs;
		private IContainer components = null;

		public altatecAutostarterService()
		{
			this.autostartIntervalMs = 59900;
			InitializeComponent();
		}

		protected override void OnStart(string[] args)
		{
			this.autostartTimer = new System.Threading.Timer(OnAutostartTimedEvent, null, this.autostartIntervalMs, this.autostartIntervalMs);
		}

		private void OnAutostartTimedEvent(object state)
		{
			try
			{
				string sDatum = "";
				sDatum = Strings.Format(DateAndTime.Now.Hour, "00") + ":" + Strings.Format(DateAndTime.Now.Minute, "00");
				switch (sDatum)
				{
					case "01:19":
						
						try
						{
							BeendeDienst("valmeVanDienst");
						}
						catch (Exception ex)
						{
						}

						try
						{
							BeendeDienst("altatecPOP3ReaderService");
						}
						catch (Exception ex)
						{
						}

						try
						{
							BeendeDienst("altatecServerSRV.net");
						}
						catch (Exception ex)
						{
						}

						try
						{
							BeendeDienst("altatecSMTPMailService");
						}
						catch (Exception ex)
						{
						}

                        try
                        {
                            BeendeDienst("altatecSMTPMailServiceSerie");
                        }
                        catch (Exception ex)
                        {
                        }

                        try
						{
							BeendeDienst("altatecExchangeSyncService");
						}
						catch (Exception ex)
						{
						}

						break;
						
                    case "01:23":
						
						try
						{
							StarteDienst("valmeVanDienst");
						}
						catch (Exception ex)
						{
						}

						try
						{
                            StarteDienst("altatecPOP3ReaderService");
						}
						catch (Exception ex)
						{
						}

						try
						{
							StarteDienst("altatecServerSRV.net");
						}
						catch (Exception ex)
						{
						}

						try
						{
							StarteDienst("altatecSMTPMailService");
						}
						catch (Exception ex)
						{
						}

                        try
                        {
                            StarteDienst("altatecSMTPMailServiceSerie");
                        }
                        catch (Exception ex)
                        {
                        }

                        try
                        {
							StarteDienst("altatecExchangeSyncService");
						}
						catch (Exception ex)
						{
						}

						break;
				}

				
				sDatum = Strings.Format(DateAndTime.Now.Minute, "00");
				switch (sDatum)
				{
					case "01":
						
						try
						{
							StarteDienst("valmeVanDienst");
						}
						catch (Exception ex)
						{
						}

						try
						{
							StarteDienst("altatecPOP3ReaderService");
						}
						catch (Exception ex)
						{
						}

						try
						{
							StarteDienst("altatecServerSRV.net");
						}
						catch (Exception ex)
						{
						}

						try
						{
							StarteDienst("altatecSMTPMailService");
						}
						catch (Exception ex)
						{
						}

                        try
                        {
                            StarteDienst("altatecSMTPMailServiceSerie");
                        }
                        catch (Exception ex)
                        {
                        }

                        try
                        {
							StarteDienst("altatecExchangeSyncService");
						}
						catch (Exception ex)
						{
						}

						break;
				}
			}
			catch (Exception ex)
			{
			}
		}
		
		//Dienst starten
		private void StarteDienst(string sDienstName)
		{
			try
			{
				ServiceController sc = new ServiceController(sDienstName);
				if (sc.Status != ServiceControllerStatus.Running)
				{
					sc.Start();
				}
			}
			catch (Exception ex)
			{
			}
		}

		//Dienst beenden
		private void BeendeDienst(string sDienstName)
		{
			try
			{
				ServiceController sc = new ServiceController(sDienstName);
				if (sc.Status == ServiceControllerStatus.Running)
				{
					sc.Stop();
					sc.Close();
				}
			}
			catch (Exception ex)
			{
			}
		}

		protected override void OnStop()
		{
		}

		// Der Haupteinstiegspunkt für den Prozess.
		// Unter Visual Basic darf der Haupteinstiegspunkt „Sub Main“ nur auf „Sub Main“ festgelegt werden, wenn Eigenschaften eingerichtet werden müssen.
		[MTAThread()]
		[DebuggerNonUserCode()]
		public static void Main()
		{
			ServiceBase[] ServicesToRun = new ServiceBase[] {
				new altatecAutostarterService()
			};
			ServiceBase.Run(ServicesToRun);
		}
		
		[DebuggerNonUserCode()]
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
		// HINWEIS: Der folgende Prozeduraufruf ist für den Komponenten-Designer erforderlich
		// Das Bearbeiten mit dem Komponenten-Designer ist möglich
		// Bearbeiten Sie die Prozedur nicht mit dem Code-Editor.
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.ServiceController1 = new ServiceController("altatecAutostarterService");
			//'altatecAutostarterService
			this.ServiceName = "altatecAutostarterService";

		}

		internal virtual ServiceController ServiceController1 { get; set; }
	}
}
