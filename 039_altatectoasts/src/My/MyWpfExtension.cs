using System.Diagnostics;

namespace altatec.toasts.My
{
    /// <summary>
    /// The My.Computer of a VB WPF project (MyWpfExtension) that MainWindow writes its picture files through.
    /// </summary>
    internal static class MyWpfExtension
    {
        private static readonly Microsoft.VisualBasic.Devices.Computer computer = new Microsoft.VisualBasic.Devices.Computer();

        internal static Microsoft.VisualBasic.Devices.Computer Computer
        {
            [DebuggerHidden]
            get { return computer; }
        }
    }
}
