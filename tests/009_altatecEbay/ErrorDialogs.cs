using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace altatec.Ebay.Tests
{
    /// <summary>
    /// The program reports errors in a modal dialog (altatec.GUI.Forms.ExceptionForm). While a job runs, such a
    /// dialog is closed as soon as it shows and its text kept, so a test fails on it instead of waiting.
    /// </summary>
    internal sealed class ErrorDialogs : IDisposable
    {
        public readonly List<string> Texts = new List<string>();

        public ErrorDialogs() { Application.Idle += Close; }

        private void Close(object sender, EventArgs e)
        {
            foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList())
            {
                Texts.Add(string.Join(" | ", f.Controls.Cast<Control>().Select(c => c.Text)));
                f.Close();
            }
        }

        public void Dispose() { Application.Idle -= Close; }
    }
}
