using brinoFen.Common;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Reflection;
using System.Windows;
using System.Windows.Markup;
using System.Xaml;
namespace altatec.dms
{
    public class Application : System.Windows.Application
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private AdminCloseWatcher _AdminClose;
        private bool _contentLoaded;
        public AdminCloseWatcher AdminClose
        {
            get
            {
                return this._AdminClose;
            }
            set
            {
                this._AdminClose = value;
            }
        }
        public Application()
        {
            brinoFen.altatecClass.DatenLaden();
            try
            {
                this.AdminClose = new AdminCloseWatcher();
                this.AdminClose.ExitRequest += new Action(this.OnExitRequest);
                this.AdminClose.CheckFile();
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                System.Diagnostics.Trace.TraceError("AdminCloseWatcher could not be started: " + ex.ToString());
                ProjectData.ClearProjectError();
            }
        }
        private void OnExitRequest()
        {
            altatec.dms.My.MyWpfExtension.Application.Dispatcher.Invoke(new Action(delegate ()
            {
                altatec.dms.My.MyWpfExtension.Application.Shutdown();
            }));
        }
        internal AssemblyInfo Info
        {
            [DebuggerHidden]
            get
            {
                return new AssemblyInfo(Assembly.GetExecutingAssembly());
            }
        }
        [DebuggerNonUserCode]
        [GeneratedCode("PresentationBuildTasks", "4.0.0.0")]
        public void InitializeComponent()
        {
            if (this._contentLoaded)
            {
                return;
            }
            this._contentLoaded = true;
            this.StartupUri = new Uri("MainWindow.xaml", UriKind.Relative);
            System.Uri resourceLocater = new System.Uri("/altatec.dms;component/application.xaml", System.UriKind.Relative);
            System.Windows.Application.LoadComponent(this, resourceLocater);
        }
        [STAThread]
        [DebuggerNonUserCode]
        [GeneratedCode("PresentationBuildTasks", "4.0.0.0")]
        public static void Main()
        { 
            Application application = new Application();
            application.InitializeComponent();
            application.Run();
        }
    }
}
