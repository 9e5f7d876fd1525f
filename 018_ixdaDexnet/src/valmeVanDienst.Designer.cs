using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace ixdaDex.net
{
    using System.ComponentModel;
    using System.ServiceProcess;

    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class valmeVanDienst : ServiceBase
    {
        //Dieser Timer wird zum Push-Versand genutzt
        private System.Threading.Timer pushTimer;
        //Der Push-Versand wird im eingestellten Intervall angestoßen
        private int pushIntervalMs;

        //Hiermit wird das Admin beendet
        private System.Threading.Timer adminCloseTimer;
        //Das Admin wird im eingestelten Intervall geprüft
        private int adminCloseIntervalMs;

        //WAVPfad
        private string gWAVPfad;

        private IContainer components;

        [System.Runtime.CompilerServices.AccessedThroughProperty("ServiceController1")]
        private ServiceController _ServiceController1;

        public valmeVanDienst()
        {
            pushIntervalMs = 248000;
            adminCloseIntervalMs = 59000;
            gWAVPfad = "";
            InitializeComponent();
        }

        protected override void OnStart(string[] args)
        {
            pushTimer = new System.Threading.Timer(OnPushTimedEvent, null, pushIntervalMs, pushIntervalMs);

            adminCloseTimer = new System.Threading.Timer(OnAdminCloseTimedEvent, null, adminCloseIntervalMs, adminCloseIntervalMs);
        }

        protected override void OnStop()
        {
        }

        private void OnPushTimedEvent(object state)
        {
            try
            {
                pushTimer.Change(-1, -1);
                valmeVan.Library.altatecClass.StartPushServer().Wait();
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                ProjectData.ClearProjectError();
            }
            finally
            {
                pushTimer.Change(pushIntervalMs, pushIntervalMs);
            }
        }

        private void OnAdminCloseTimedEvent(object state)
        {
            CloseAdmin();
        }

        public bool FileExists(string sDatei)
        {
            bool FileExists = false;
            try
            {
                if (ixdaDex.net.My.MyProject.Computer.FileSystem.FileExists(sDatei))
                {
                    FileExists = true;
                }
                else
                {
                    FileExists = false;
                }

            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                FileExists = false;
                ProjectData.ClearProjectError();
            }
            return FileExists;
        }

        public bool DirExists(string sOrdner, bool bOrdnerAnlegenJN = false)
        {
            bool DirExists = false;
            if (!System.IO.Directory.Exists(sOrdner))
            {
                if (bOrdnerAnlegenJN)
                {
                    System.IO.Directory.CreateDirectory(sOrdner);
                }

                DirExists = false;
            }
            else
            {
                DirExists = true;
            }

            return DirExists;
        }

        public void CloseAdmin()
        {
            if (Operators.CompareString((gWAVPfad), "", false) == 0)
            {
                string xAppPfad = ixdaDex.net.My.MyProject.Application.Info.DirectoryPath;
                if (Operators.CompareString(Strings.Right((xAppPfad), 1), @"\", false) != 0)
                {
                    xAppPfad = xAppPfad + @"\";
                }
                if (FileExists(xAppPfad + @"altatec.service.ini") == true)
                {
                    string[] xCont = System.IO.File.ReadAllLines(xAppPfad + @"altatec.service.ini");
                    int z = 0;
                    while (z <= xCont.Length - 1)
                    {
                        string[] xCont2 = xCont[z].Split('=');
                        string xModus = xCont2[0].Trim().ToUpper();
                        if (Operators.CompareString(xModus, "WAVPFAD", false) == 0)
                        {
                            gWAVPfad = xCont2[1].Trim();
                        }
                        z += 1;
                    }
                    if (Operators.CompareString(Strings.Right((gWAVPfad), 1), @"\", false) != 0)
                    {
                        gWAVPfad = gWAVPfad + @"\";
                    }
                }
            }

            if (DirExists(gWAVPfad, false) == true)
            {
                if (FileExists(gWAVPfad + "ADMINCLOSE.INI") == true)
                {
                    System.IO.StreamReader ioinf = new System.IO.StreamReader(gWAVPfad + "ADMINCLOSE.INI");
                    string xLoesch_Satz = (ioinf.ReadLine() ?? "").Trim();
                    xLoesch_Satz = xLoesch_Satz.Replace("\r\n", "").Trim();
                    ioinf.Close();
                    if (Operators.CompareString(xLoesch_Satz, "", false) != 0 && Operators.CompareString(xLoesch_Satz, "0", false) != 0)
                    {
                        ServiceController1.Stop();
                        ServiceController1.Close();
                    }
                }
            }
        }

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && (components != null))
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [System.MTAThread]
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public static void Main()
        {
            ServiceBase.Run(new System.ServiceProcess.ServiceBase[] { new valmeVanDienst() });
        }

        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.ServiceController1 = new System.ServiceProcess.ServiceController("valmeVanDienst");
            //ServiceController1
            this.ServiceName = "valmeVanDienst";
        }

        internal virtual ServiceController ServiceController1
        {
            get
            {
                return _ServiceController1;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _ServiceController1 = value;
            }
        }
    }
}
