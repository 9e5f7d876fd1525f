/*
 * Asks for a login and password, prefilled from the registry values WEBAbfrageUSR and
 * WEBAbfragePWD. Clicking button1 saves both back, encoding the password with
 * Helpers.Strings.Verschluesseln, and exposes them as myCredentials.
 */
using System;
using System.Windows;
using System.Windows.Controls;

namespace altatec.GUI
{
    public partial class CredentialWindow : Window
    {
        /// <summary>
        /// Stays null until button1 is clicked. Closing through button2 leaves it null, so callers
        /// can tell the two outcomes apart.
        /// </summary>
        public System.Net.NetworkCredential myCredentials { get; set; }

        public CredentialWindow()
        {
            InitializeComponent();

            string Login = Settings.Config.FromRegistry("WEBAbfrageUSR").Trim();
            string Password = Settings.Config.FromRegistry("WEBAbfragePWD").Trim();

            txtLogin.Text = Login;
            // An empty stored password skips decoding. Entschluesseln returns its input unchanged
            // when it cannot decode it.
            pwdPassword.Password = ((Password != string.Empty) ? Helpers.Strings.Entschluesseln(Password) : string.Empty);

        }

        private void button1_Click(object sender, RoutedEventArgs e)
        {
            myCredentials = new System.Net.NetworkCredential(txtLogin.Text, pwdPassword.Password);

            // Eingaben in die Registry speichern
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "WEBAbfrageUSR", myCredentials.UserName);
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "WEBAbfragePWD", Helpers.Strings.Verschluesseln(myCredentials.Password));

            this.Close();
        }

        private void button2_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }
    }
}
