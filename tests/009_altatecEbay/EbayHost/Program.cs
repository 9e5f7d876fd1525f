using System;
using System.Linq;
using System.Windows.Forms;
using altatec.Ebay;

namespace EbayHost
{
    /// <summary>
    /// Builds 009's main window as the program does at start (its XAML is not loaded: Mono has no WPF) and
    /// prints the mode its command line chose. An error dialog of the program is closed and printed.
    /// </summary>
    internal static class Program
    {
        [STAThread]
        private static int Main(string[] args)
        {
            int rc = 0;
            Application.Idle += (s, e) =>
            {
                foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList())
                {
                    Console.WriteLine("Fehler: " + string.Join(" | ", f.Controls.Cast<Control>().Select(c => c.Text)));
                    rc = 1;
                    f.Close();
                }
            };
            new MainWindow();
            Console.WriteLine("{0} {1}", EbayCore.Mode, EbayCore.AutoMode);
            return rc;
        }
    }
}
