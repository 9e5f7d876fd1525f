using System;
using System.Drawing;
using System.Windows.Forms;

namespace altatec.GUI.Forms
{
    /// <summary>
    /// Shows an error: its message, and the full exception text to read or copy.
    /// </summary>
    public class ExceptionForm : Form
    {
        public ExceptionForm(Exception ex)
        {
            Text = "Fehler";
            Size = new Size(600, 400);
            StartPosition = FormStartPosition.CenterScreen;

            TextBox details = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, Dock = DockStyle.Fill, Text = ex.ToString() };
            Label message = new Label { Dock = DockStyle.Top, Height = 40, Text = ex.Message };
            Button ok = new Button { Text = "OK", Dock = DockStyle.Bottom, DialogResult = DialogResult.OK };

            Controls.Add(details);
            Controls.Add(message);
            Controls.Add(ok);
            AcceptButton = ok;
        }
    }
}
