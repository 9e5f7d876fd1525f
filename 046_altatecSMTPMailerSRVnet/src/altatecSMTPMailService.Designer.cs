using System;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Runtime.CompilerServices;
using System.ServiceProcess;
using System.Threading;
using brinoFen;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using altatecSMTPMailerSRV.net.My;

namespace altatecSMTPMailerSRV.net
{
	[DesignerGenerated]
	public class altatecSMTPMailService : ServiceBase
	{
		private Timer mailerTimer;
		private Timer adminCloseTimer;
		private int mailerIntervalMs;
		private int adminCloseIntervalMs;

		private IContainer components;

		[AccessedThroughProperty("EventLog1")]
		private EventLog _EventLog1;

		[AccessedThroughProperty("ServiceController1")]
		private ServiceController _ServiceController1;

		protected override void OnStart(string[] args)
		{
			mailerTimer = new Timer(OnMailerTimedEvent, null, mailerIntervalMs, mailerIntervalMs);
			adminCloseTimer = new Timer(OnAdminCloseTimedEvent, null, adminCloseIntervalMs, adminCloseIntervalMs);
			altatecClass.gConsoleJN = false;
			altatecClass.altatecWriteLine("SMTPMailer.NET wurde gestartet!", "rot", 0, false, Conversions.ToString(0), "", "", "StartSMTPMailer", true, true, false, "", "", 0L);
		}

		private void OnMailerTimedEvent(object state)
		{
			try
			{
				mailerTimer.Change(-1, -1);
				string basePath = MyProject.Application.Info.DirectoryPath;
				if (Operators.CompareString(Strings.Right(basePath, 1), "\\", false) != 0)
				{
					basePath += "\\";
				}
				if (altatecClass.FileExists(basePath + "altatec.service.ini"))
				{
					SMTPMailerClass.StartSMTPMailer(false, "", true);
				}
				if (altatecClass.FileExists(basePath + "altatec.service1.ini"))
				{
					SMTPMailerClass.StartSMTPMailer(false, "1", true);
				}
				if (altatecClass.FileExists(basePath + "altatec.service2.ini"))
				{
					SMTPMailerClass.StartSMTPMailer(false, "2", true);
				}
				if (altatecClass.FileExists(basePath + "altatec.service3.ini"))
				{
					SMTPMailerClass.StartSMTPMailer(false, "3", true);
				}
				if (altatecClass.FileExists(basePath + "altatec.service4.ini"))
				{
					SMTPMailerClass.StartSMTPMailer(false, "4", true);
				}
				if (altatecClass.FileExists(basePath + "altatec.service5.ini"))
				{
					SMTPMailerClass.StartSMTPMailer(false, "5", true);
				}
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			}
			finally
			{
				mailerTimer.Change(mailerIntervalMs, mailerIntervalMs);
			}
		}

		private void OnAdminCloseTimedEvent(object state)
		{
			CloseAdmin();
		}

		protected override void OnStop()
		{
		}

		public altatecSMTPMailService()
		{
			mailerIntervalMs = 120000;
			adminCloseIntervalMs = 59000;
			InitializeComponent();
		}

		public void CloseAdmin()
		{
			if (Operators.CompareString(altatecClass.gWAVPfad, "", false) == 0)
			{
				string basePath = MyProject.Application.Info.DirectoryPath;
				if (Operators.CompareString(Strings.Right(basePath, 1), "\\", false) != 0)
				{
					basePath += "\\";
				}
				if (altatecClass.FileExists(basePath + "altatec.service.ini"))
				{
					string[] lines = File.ReadAllLines(basePath + "altatec.service.ini");
					for (int i = 0; i < lines.Length; i++)
					{
						string[] parts = lines[i].Split(new char[]
						{
							'='
						});
						string key = parts[0].Trim().ToUpper();
						if (Operators.CompareString(key, "WAVPFAD", false) == 0)
						{
							altatecClass.gWAVPfad = parts[1].Trim();
						}
						else
						{
							if (Operators.CompareString(key, "USERNAME", false) == 0)
							{
								altatecClass.Username = parts[1].Trim();
							}
							else
							{
								if (Operators.CompareString(key, "DB_SERVER", false) == 0)
								{
									altatecClass.DB_Server = parts[1].Trim();
								}
								else
								{
									if (Operators.CompareString(key, "DB_DATENBANK", false) == 0)
									{
										altatecClass.DB_Datenbank = parts[1].Trim();
									}
									else
									{
										if (Operators.CompareString(key, "DB_USER", false) == 0)
										{
											altatecClass.DB_User = parts[1].Trim();
										}
										else
										{
											if (Operators.CompareString(key, "DB_PWD", false) == 0)
											{
												altatecClass.DB_PWD = altatecClass.Entschlüsseln(parts[1].Trim(), 1);
											}
											else
											{
												if (Operators.CompareString(key, "DB_PORT", false) == 0)
												{
													altatecClass.DB_Port = parts[1].Trim();
												}
											}
										}
									}
								}
							}
						}
					}
					if (Operators.CompareString(Strings.Right(altatecClass.gWAVPfad, 1), "\\", false) != 0)
					{
						altatecClass.gWAVPfad += "\\";
					}
					altatecClass.Computer = Environment.MachineName;
					altatecClass.gLW = "€";
					altatecClass.DB_ConnString = string.Format("server={0};user id={1}; password={2}; database={3}; port={4}; pooling=false", new object[]
					{
						altatecClass.DB_Server,
						altatecClass.DB_User,
						altatecClass.DB_PWD,
						altatecClass.DB_Datenbank,
						altatecClass.DB_Port
					});
				}
			}
			if (altatecClass.DirExists(altatecClass.gWAVPfad, false) && altatecClass.FileExists(altatecClass.gWAVPfad + "ADMINCLOSE.INI"))
			{
				StreamReader reader = new StreamReader(altatecClass.gWAVPfad + "ADMINCLOSE.INI");
				string closeFlag = (reader.ReadLine() ?? "").Trim();
				closeFlag = closeFlag.Replace("\r\n", "").Trim();
				reader.Close();
				if (Operators.CompareString(closeFlag, "", false) != 0 && Operators.CompareString(closeFlag, "0", false) != 0)
				{
					altatecClass.altatecWriteLine("Service wird durch das altatec Update beendet!", "dunkelgelb", 2000, false, Conversions.ToString(0), "", "System", "StartPOP3Reader", true, true, false, "", "", 0L);
					ServiceController1.Stop();
					ServiceController1.Close();
				}
			}
		}

		[DebuggerNonUserCode]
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

		[MTAThread]
		[DebuggerNonUserCode]
		public static void Main()
		{
			ServiceBase.Run(new ServiceBase[]
			{
				new altatecSMTPMailService()
			});
		}

		[DebuggerStepThrough]
		private void InitializeComponent()
		{
			this.EventLog1 = new EventLog();
			this.ServiceController1 = new ServiceController("altatecSMTPMailServiceSerie");
			((ISupportInitialize)this.EventLog1).BeginInit();
			this.ServiceName = "altatecSMTPMailServiceSerie";
			((ISupportInitialize)this.EventLog1).EndInit();
		}

		internal virtual EventLog EventLog1
		{
			get
			{
				return this._EventLog1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._EventLog1 = value;
			}
		}

		internal virtual ServiceController ServiceController1
		{
			get
			{
				return this._ServiceController1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._ServiceController1 = value;
			}
		}
	}
}
