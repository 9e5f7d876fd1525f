/*
 * Backs a license-entry window. It loads the current license from a file path given on the command
 * line, or otherwise from the database. The user can replace the key from a file, the clipboard, a
 * web request made with entered credentials, or the built-in demo key. Saving writes the license
 * to the database, reparses it from its key, hides the window and sends it to other view models
 * under "mycode". Before a key is replaced, SaveLastLicense remembers the previous one so that a
 * failed save or Abort can write it back through UpdateLicense.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using altatec.MVVM;
using altatec.Entities.Lizenzverwaltung;
using System.Net;
using System.Windows.Input;
using System.Windows.Forms;
using altatec.GUI;
using altatec.GUI.Extension;
using altatec.MVVM.ExtensionMethods;
using altatec.Database;
using altatec.Database.ExtensionMethods;
using altatec.MVVM.Communication;

namespace altatec.Lizenzverwaltung.ViewModel
{
    [altatec.MVVM.Communication.Locator.Locator("ChangeLicenseViewModel")]
    public class ChangeLicenseViewModel : EntitieBase
    {
        /// <summary>
        /// Starts hidden; the constructor makes it visible after loading a license, and a
        /// successful save hides it again.
        /// </summary>
        private Visibility visibility = Visibility.Hidden;
        /// <summary>
        /// Gives the License setter and early property reads an instance to work on before the
        /// constructor loads the real license.
        /// </summary>
        private License license = new License();

        /// <summary>
        /// Overwrites LicenseKey when a missing or demo license has expired; getDemoLicense looks
        /// for this exact text to refuse another demo.
        /// </summary>
        public const string ABGELAUFEN_TEXT = "Ihre Lizenz ist abgelaufen. Bitte fordern Sie eine neue Lizenz beim Hersteller an!";
        /// <summary>
        /// Set by getDemoLicense; the constructor's expiry check and SaveLastLicense both compare
        /// against it, so it is never remembered as a previous key.
        /// </summary>
        public const string DEMOLIZENZ_KEY = "idDUqk/lIvn3PH/wKBHGe2ndSpMSYNdaNG2rptgiZ6pczhGBFS299dEUD1rRvIAiF0ZBwjnErBpdAYV2LDaQs9c25/HwUoyMQYl2arYHuym9NxnJae50bvmuOT0G9i6x1+blWcap/uDWeuqGwfiy8gE+/2t4GcTVOOeQKbrF2mw=#QwBvAG0AcABhAG4AeQBOAGEAbQBlACoARABFAE0ATwB8AEMAbwBtAHAAYQBuAHkAUAByAG8AZgBpAGwAZQAqAEQARQBNAE8AfABDAG8AbQBwAGEAbgB5AEUAbQBpAHMATgB1AG0AYgBlAHIAKgA5ADkAOQA5ADkAOQA5ADkAfABMAGkAYwBlAG4AcwBlAFQAeQBwAGUAKgBEAGUAdgBpAGMAZQB8AEEAUwBFACoAMQAqAFQAcgB1AGUAfABQAFMAUgAqADEAKgBUAHIAdQBlAHwASwBUAFYAKgAxACoAVAByAHUAZQB8AFIAVwBQACoAMQAqAFQAcgB1AGUAfABWAFMARAAqADEAKgBUAHIAdQBlAHwARABTAFAAKgAxACoAVAByAHUAZQB8AEQAUABEACoAMQAqAFQAcgB1AGUAfABEAFAAQgAqADEAKgBUAHIAdQBlAHwARQBBAEwAKgAxACoAVAByAHUAZQB8AEUAWABWACoAMQAqAFQAcgB1AGUAfABHAEwAUwAqADEAKgBUAHIAdQBlAHwAUwBXAFAAKgAxACoAVAByAHUAZQB8AFQATgBUACoAMQAqAFQAcgB1AGUAfABVAFAAUwAqADEAKgBUAHIAdQBlAHwAVgBMAE8AKgAxACoAVAByAHUAZQB8AEUATABWACoAMQAqAFQAcgB1AGUAfABFAFIAUAAqADEAKgBGAGEAbABzAGUAfAA=";
        public Visibility Visibility
        {
            get
            {
                return this.visibility;
            }
            set
            {
                this.visibility = value;
                NotifyPropertyChanged("Visibility");
            }
        }
        public altatec.Entities.Lizenzverwaltung.License License
        {
            get { return this.license; }
            set {
                // Only a change of type between two non-null licenses reaches the switch,
                // including the first assignment over the initial empty License.
                if (this.license != null && value != null && this.license.LicenseType != value.LicenseType)
                {
                    LicenseType ttype = value.LicenseType;
                    switch (ttype)
                    {
                        // Switching to a Device license deletes every row of the license table
                        // before the new one is stored; other types leave the table as it is.
                        case LicenseType.Device:
                            altatec.Database.MySql.ExecuteNonQuery("DELETE FROM license;");
                            break;
                    }
                }
                this.license = value;
                NotifyPropertyChanged("License");
            }
        }
        public ICommand openLicense { get; set; }
        public ICommand getLicenseFromInternet { get; set; }
        public ICommand saveLicense { get; set; }
        public ICommand getDemoLicense { get; set; }
        public ICommand Abort { get; set; }
        public ICommand copyfromClipboard { get; set; }

        /// <summary>
        /// Filled by SaveLastLicense; the save-failure path and Abort write it back only when it is
        /// longer than 200 characters.
        /// </summary>
        private string _oldLicenseKey;
        private LicenseType _oldLicenseType;
        public string oldLicenseKey
        {
            get { return _oldLicenseKey; }
            set { _oldLicenseKey = value; }
        }
        public LicenseType oldLicenseType
        {
            get { return _oldLicenseType; }
            set { _oldLicenseType = value; }
        }
        /// <summary>
        /// Becomes true after openLicense remembers a real key, or whenever copyfromClipboard runs;
        /// saveLicense resets it. Abort uses it to choose between restoring the old key and simply
        /// closing.
        /// </summary>
        public bool canAbort { get; set; }
        public ChangeLicenseViewModel()
        {
            // True when a license file was passed on the command line, which suppresses the
            // automatic save at the end of the constructor.
            bool appClosed = false;
            try
            {
                getDemoLicense = new RelayCommand(() =>
                {
                    // Refuses the demo once the constructor has marked the license expired with
                    // ABGELAUFEN_TEXT.
                    if (license.LicenseKey == ABGELAUFEN_TEXT)
                    {
                        System.Windows.Forms.MessageBox.Show("Sie können keine weitere Demolizenz verwenden. Bitte kaufen Sie altatec um es weiter zu nutzen!", "Lizenz abgelaufen!", MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
                        return;
                    }
                    // Only the key changes here; nothing is stored until saveLicense runs.
                    License.LicenseKey = DEMOLIZENZ_KEY;
                });

                getLicenseFromInternet = new RelayCommand(() =>
                {
                    try
                    {
                        NetworkCredential myCr = new NetworkCredential();
                        CredentialWindow credW = new CredentialWindow();
                        credW.ShowDialog();
                        myCr = credW.myCredentials;
                        // A null credential, a null user name or an empty password skips the
                        // request entirely.
                        if (myCr != null && myCr.UserName != null && myCr.Password != "")
                        {
                            WebClient client = new WebClient();
                            // The escaped user name and password go out as query parameters, and
                            // the response body, stripped of strong tags, becomes the new key.
                            string key = client.DownloadString(String.Format("https://licensing.example/getLizenz.php?user={0}&pw={1}", Uri.EscapeDataString(myCr.UserName), Uri.EscapeDataString(myCr.Password ?? ""))).Replace("<strong>", "").Replace("</strong>", "");
                            License.LicenseKey = key;
                        }
                    }
                    catch (Exception ex)
                    {
                        altatecClient.ShowExceptionWindow(ex);
                    }
                });

                openLicense = new RelayCommand(() =>
                {
                    try
                    {
                        System.Windows.Forms.OpenFileDialog dialog = new System.Windows.Forms.OpenFileDialog();
                        dialog.Filter = "altatec Lizenzdatei|*.elic";
                        if (dialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                        {
                            // Records whether a real previous key was remembered, so Abort knows
                            // whether there is something to restore.
                            this.canAbort = SaveLastLicense();
                            // Assigns through the License setter, so switching to a Device license
                            // clears the license table.
                            License = (License)License.loadFromFile(dialog.FileName);
                        }
                    }
                    catch (Exception ex)
                    {
                        altatecClient.ShowExceptionWindow(ex);
                    }
                });

                saveLicense = new RelayCommand(() =>
                {
                    // A key counts as complete only above 200 characters. ABGELAUFEN_TEXT and an
                    // empty key are shorter, so such a license is never saved here.
                    if (License.LicenseKey.Length > 200)
                    {
                        try
                        {
                            // Stores the license first, then reparses the key to refresh the other
                            // fields before hiding the window and notifying listeners.
                            License.saveToDatabase("");

                            this.canAbort = false;
                            License.loadFromString(License.LicenseKey);

                            Visibility = Visibility.Hidden;
                            ViewModelCommunicator.Instance.Send<License>(License, "mycode");

                        }
                        catch (Exception ex)
                        {
                            // After reporting the error, writes back the remembered key if it is
                            // complete, or otherwise an empty key.
                            altatecClient.ShowExceptionWindow(ex);
                            try
                            {
                                if (oldLicenseKey.Length > 200)
                                {
                                    UpdateLicense(oldLicenseKey, false);
                                }
                                else
                                {
                                    // An incomplete previous key is discarded, so later restores
                                    // find nothing to write back.
                                    oldLicenseKey = string.Empty;
                                    UpdateLicense(string.Empty, false);
                                }
                            }
                            catch (Exception exception)
                            {
                                altatecClient.ShowExceptionWindow(exception);
                            }
                        }
                    }
                });

                Abort = new RelayCommand(() =>
                {
                    try
                    {
                        // With a remembered key, Abort restores it and runs saveLicense, which
                        // hides the window and sends the license again. Otherwise it closes only
                        // when the current key is complete, sending "enableMaske" instead of the
                        // license.
                        if (this.canAbort)
                        {
                            if (oldLicenseKey.Length > 200)
                            {
                                UpdateLicense(oldLicenseKey, false);
                                saveLicense.Execute(null);
                            }
                        }
                        else if (License.LicenseKey.Length > 200)
                        {
                            Visibility = Visibility.Hidden;
                            // dummyObject carries no data; receivers react to the message name
                            // alone.
                            ViewModelCommunicator.Instance.Send<dummyObject>(new dummyObject(), "enableMaske");
                        }
                    }
                    catch (Exception exception)
                    {
                        altatecClient.ShowExceptionWindow(exception);
                    }

                });

                copyfromClipboard = new RelayCommand(() =>
                {
                    string key = System.Windows.Clipboard.GetText();
                    // Remembers the current key before the clipboard text replaces it. canAbort is
                    // still set below even when nothing was remembered.
                    this.SaveLastLicense();
                       
                    License.LicenseKey = key;
                    this.canAbort = true;
                    key = null;
                });

                // Lets other view models show or hide this window by sending a Visibility under
                // "mycode1".
                ViewModelCommunicator.Instance.Register<Visibility>(this, "mycode1", NotifyLicense);
                // The first element is the program itself, so args[1] is the first real argument,
                // read as a license file path.
                string[] args = Environment.GetCommandLineArgs();
                if (args.Length > 1)
                {
                    License = (License) License.loadFromFile(args[1]);
                    appClosed = true;
                }
                else
                {
                    License = (License) License.loadFromDatabase();
                    appClosed = false;
                }
                Visibility = Visibility.Visible;
                
                // Only a missing or demo key is checked for expiry, with one day of grace. A date
                // parsed as midnight of day D stays valid until midnight starting day D+1.
                if (String.IsNullOrEmpty(License.LicenseKey) || License.LicenseKey == ChangeLicenseViewModel.DEMOLIZENZ_KEY)
                {
                    try
                    {
                        DateTime datum = DateTime.Parse(license.ExpirationDate);
                        if (DateTime.Now > datum.AddDays(1))
                        {
                            license.LicenseKey = ABGELAUFEN_TEXT;
                        }
                    }
                    catch (Exception)
                    {
                        // A missing or unparsable expiration date counts as expired.
                        license.LicenseKey = ABGELAUFEN_TEXT;
                    }

                }
                // A database license is saved at once, which hides the window when its key is
                // complete. A license from a command-line file stays visible until the user saves
                // it.
                if (!appClosed)
                    saveLicense.Execute(null);
            }
            catch (Exception ex)
            {
                // Any failure during setup stores an empty license and shuts the application down.
                altatecClient.ShowExceptionWindow(ex);
                UpdateLicense(String.Empty, false);
                System.Windows.Application.Current.Shutdown();
            }
        }

        /// <summary>
        /// Receiver for "mycode1" messages.
        /// </summary>
        public void NotifyLicense(Visibility visibility)
        {
            Visibility = visibility;
        }

        /// <summary>
        /// Remembers the current key unless it is empty or the demo key, and returns whether it
        /// did. On false, the earlier oldLicenseKey is kept.
        /// </summary>
        private bool SaveLastLicense()
        {
            if (!String.IsNullOrEmpty(License.LicenseKey) && License.LicenseKey != ChangeLicenseViewModel.DEMOLIZENZ_KEY)
            {
                oldLicenseKey = License.LicenseKey;
                return true;
            }
            return false;
        }
        /// <summary>
        /// Parses newKey into the license's fields, sets the raw key and stores the result. With
        /// returnToMain it also hides the window and sends the license, as saveLicense does. Every
        /// call in this class passes false.
        /// </summary>
        private void UpdateLicense(string newKey, bool returnToMain)
        {
            License.loadFromString(newKey);
            License.LicenseKey = newKey;
            License.saveToDatabase("");

            if (returnToMain)
            {
                Visibility = Visibility.Hidden;
                ViewModelCommunicator.Instance.Send<License>(License, "mycode");
            }
        }

        /// <summary>
        /// Installs the candidate key, runs checkLicense, then restores the remembered key in both
        /// outcomes; each swap writes to the database. Throws when the current key is empty or the
        /// demo key, since there is then nothing to restore.
        /// </summary>
        private bool IsValidLicense(string key)
        {
            if (SaveLastLicense())
            {
                UpdateLicense(key, false);
                if (License.checkLicense())
                {
                    UpdateLicense(oldLicenseKey, false);
                    return true;
                }
                else
                {
                    UpdateLicense(oldLicenseKey, false);
                    return false;
                }
            }
            throw new Exception("Überprüfung konnte nicht durgeführt werden, da keine Lizens geladen wurde");
        }

        /// <summary>
        /// The same more-than-200-characters completeness test that saveLicense and Abort use
        /// inline.
        /// </summary>
        private bool LicenseOK()
        {
            if (License.LicenseKey.Length > 200)
                return true;
            return false;
        }
    }
    /// <summary>
    /// Data-free payload for the "enableMaske" message.
    /// </summary>
    public class dummyObject
    {
        public dummyObject()
        {

        }
    }
}
