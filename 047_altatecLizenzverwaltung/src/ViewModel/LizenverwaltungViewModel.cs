/*
 * Backs a WPF license administration view. It loads the licensed users or devices from a MySQL
 * database, shows which modules each one holds, lets an operator assign and remove modules while
 * tracking seat counts, and saves the result. Data comes in when a License arrives under the
 * ViewModelCommunicator key "mycode" or when the load command runs; loadUsersFromDatabase then
 * builds the entity list according to License.LicenseType, and setModuleCounter raises the use
 * counts of the license's classifiable modules for each assignment found. IsLicenseEdited is set
 * by editLicense and cleared by saveLicense, and adding, removing, drag-over and drop all do
 * nothing while it is false.
 */
namespace altatec.Lizenzverwaltung.ViewModel
{
    #region Using Directives

    using altatec.core;
    using altatec.Database;
    using altatec.Entities.Lizenzverwaltung;
    using altatec.MVVM;
    using altatec.MVVM.Communication;
    using altatec.MVVM.Communication.Locator;
    using altatec.MVVM.DragDrop;
    using Helpers;
    using System;
    using System.Collections.ObjectModel;
    using System.Data.Common;
    using System.IO;
    using System.Linq;
    using System.Net;
    using System.Text;
    using System.Windows;
    using System.Windows.Input;
    using System.Windows.Media.Imaging;

    #endregion Using Directives

    /// <summary>
    /// Viewmodel der lizenzverwaltung
    /// </summary>
    [Locator("LizenverwaltungViewModel")]
    public class LizenverwaltungViewModel : EntitieBase, IDropTarget
    {
        #region Properties

        /// <summary>
        /// Starts as Hidden, but the constructor sets it to Collapsed. It becomes Visible only
        /// after entities are loaded or the "enableMaske" message arrives.
        /// </summary>
        private Visibility visibility = Visibility.Hidden;

        /// <summary>
        /// Raises change notification on every set, even when the value is unchanged, so bound
        /// views always refresh.
        /// </summary>
        public Visibility Visibility
        {
            get { return this.visibility; }
            set
            {
                this.visibility = value;
                this.NotifyPropertyChanged("Visibility");
            }
        }

        /// <summary>
        /// Entfernt ein Modul vom gewählten Benutzer.
        /// </summary>
        public ICommand removeModuleFromUser { get; set; }

        /// <summary>
        /// Fügt einem Benutzer ein Modul hinzu
        /// </summary>
        public ICommand addModuleToEntitie { get; set; }

        /// <summary>
        /// Speichert die Lizenz
        /// </summary>
        public ICommand saveLicense { get; set; }

        /// <summary>
        /// ermöglicht das Ändern der Lizenz
        /// </summary>
        public ICommand editLicense { get; set; }

        /// <summary>
        /// schließt die Anwendung
        /// </summary>
        public ICommand closeWindow { get; set; }

        /// <summary>
        /// liest die Lizenzdaten aus der DB
        /// </summary>
        public ICommand loadS_users { get; set; }

        /// <summary>
        /// Hides this view and hands visibility to whatever receiver is registered for the
        /// "mycode1" message key.
        /// </summary>
        public ICommand changeLicenseKey { get; set; }

        /// <summary>
        /// Replaced as a whole on each load rather than cleared, so the setter's notification makes
        /// bindings pick up the new collection.
        /// </summary>
        private ObservableCollection<LicenseEntity> licenseEntities = new ObservableCollection<LicenseEntity>();

        /// <summary>
        /// Lisiste aller Benutzer
        /// </summary>
        public ObservableCollection<LicenseEntity> LicenseEntities
        {
            get { return this.licenseEntities; }
            set
            {
                this.licenseEntities = value;
                this.NotifyPropertyChanged("LicenseEntities");
            }
        }

        /// <summary>
        /// Target of the remove command. The add command also checks it for null before use.
        /// </summary>
        private LicenseEntity currentEntitie;

        /// <summary>
        /// aktueller Benutzer
        /// </summary>
        public LicenseEntity CurrentEntitie
        {
            get { return this.currentEntitie; }
            set
            {
                this.currentEntitie = value;
                this.NotifyPropertyChanged("CurrentEntitie");
            }
        }

        /// <summary>
        /// Selected module within CurrentEntitie; its Token, not its object identity, decides what
        /// the remove command takes away and which seat counts it lowers.
        /// </summary>
        private Module currentEntitieModule;

        /// <summary>
        /// Module des aktuellen Benutzers
        /// </summary>
        public Module CurrentEntitieModule
        {
            get { return this.currentEntitieModule; }
            set
            {
                this.currentEntitieModule = value;
                this.NotifyPropertyChanged("CurrentEntitieModule");
            }
        }

        /// <summary>
        /// Holds the license whose LicenseType and module lists drive loading, counting and saving;
        /// NotifyLicense replaces it.
        /// </summary>
        private License license = new License();

        /// <summary>
        /// die aktuelle Lizenz
        /// </summary>
        public License License
        {
            // Never returns null: a null field yields a fresh License that is not stored, so
            // changes made to that instance are lost on the next get.
            get
            {
                if (license == null)
                    return new License();
                return this.license;
            }
            set
            {
                this.license = value;
                this.NotifyPropertyChanged("License");
            }
        }

        /// <summary>
        /// Gate for every change to assignments; true only between editLicense and the end of
        /// saveLicense.
        /// </summary>
        private bool isLicenseEdited;

        /// <summary>
        /// sind die Lizenzdaten bearbeitbar?
        /// </summary>
        public bool IsLicenseEdited
        {
            get { return this.isLicenseEdited; }
            set
            {
                this.isLicenseEdited = value;
                this.NotifyPropertyChanged("IsLicenseEdited");
            }
        }

        #endregion Properties

        #region ctr

        /// <summary>
        /// initialisert alle Befehle
        /// </summary>
        public LizenverwaltungViewModel()
        {
            // Any exception while building the commands or registering for messages shows an error
            // window and shuts the application down, so the view never runs half initialised.
            try
            {
                this.removeModuleFromUser = new RelayCommand(() =>
                {
                    // Does nothing outside edit mode or without a selected module.
                    if (this.IsLicenseEdited && this.CurrentEntitieModule != null)
                    {
                        // Lowers the use count of every classifiable license module whose token
                        // matches the selection. This happens once per matching license module,
                        // however many times the entity holds that token.
                        foreach (Module mod in this.License.ClassifiableLicenseModules)
                        {
                            if (mod.Token == this.CurrentEntitieModule.Token)
                            {
                                mod.decreaseUseCount();
                            }
                        }
                        // Walks backwards so RemoveAt does not shift the entries still to be
                        // checked. Every entry with the selected token is removed, including
                        // duplicates that were allowed through CanEdit.
                        for (int i = this.CurrentEntitie.Modules.Count - 1; i >= 0; i--)
                        {
                            if (this.CurrentEntitieModule != null && this.CurrentEntitie.Modules[i].Token == this.CurrentEntitieModule.Token)
                                this.CurrentEntitie.Modules.RemoveAt(i);
                        }
                    }
                });

                this.closeWindow = new RelayCommand(() =>
                {
                    // Asks about saving only in edit mode. The dialog result is compared through
                    // its lower-cased name, so only the Yes button triggers a save.
                    if (this.IsLicenseEdited)
                    {
                        if (MessageBox.Show("Sollen die Änderungen gespeichert werden?", "Änderung",
                            MessageBoxButton.YesNo, MessageBoxImage.Question).ToString().ToLower() == "yes")
                        {
                            // Saving runs synchronously, and must finish before the shutdown below
                            // ends the process.
                            this.saveLicense.Execute(null);
                        }
                    }
                    // Shuts down whether or not the user chose to save.
                    Application.Current.Shutdown();
                });

                this.editLicense = new RelayCommand(() =>
                {
                    // Compares the current key with one fixed key string; for that key a message
                    // says a demo license cannot be changed, and edit mode stays off.
                    if (License.LicenseKey == "idDUqk/lIvn3PH/wKBHGe2ndSpMSYNdaNG2rptgiZ6pczhGBFS299dEUD1rRvIAiF0ZBwjnErBpdAYV2LDaQs9c25/HwUoyMQYl2arYHuym9NxnJae50bvmuOT0G9i6x1+blWcap/uDWeuqGwfiy8gE+/2t4GcTVOOeQKbrF2mw=#QwBvAG0AcABhAG4AeQBOAGEAbQBlACoARABFAE0ATwB8AEMAbwBtAHAAYQBuAHkAUAByAG8AZgBpAGwAZQAqAEQARQBNAE8AfABDAG8AbQBwAGEAbgB5AEUAbQBpAHMATgB1AG0AYgBlAHIAKgA5ADkAOQA5ADkAOQA5ADkAfABMAGkAYwBlAG4AcwBlAFQAeQBwAGUAKgBEAGUAdgBpAGMAZQB8AEEAUwBFACoAMQAqAFQAcgB1AGUAfABQAFMAUgAqADEAKgBUAHIAdQBlAHwASwBUAFYAKgAxACoAVAByAHUAZQB8AFIAVwBQACoAMQAqAFQAcgB1AGUAfABWAFMARAAqADEAKgBUAHIAdQBlAHwARABTAFAAKgAxACoAVAByAHUAZQB8AEQAUABEACoAMQAqAFQAcgB1AGUAfABEAFAAQgAqADEAKgBUAHIAdQBlAHwARQBBAEwAKgAxACoAVAByAHUAZQB8AEUAWABWACoAMQAqAFQAcgB1AGUAfABHAEwAUwAqADEAKgBUAHIAdQBlAHwAUwBXAFAAKgAxACoAVAByAHUAZQB8AFQATgBUACoAMQAqAFQAcgB1AGUAfABVAFAAUwAqADEAKgBUAHIAdQBlAHwAVgBMAE8AKgAxACoAVAByAHUAZQB8AEUATABWACoAMQAqAFQAcgB1AGUAfABFAFIAUAAqADEAKgBGAGEAbABzAGUAfAA="
                        )
                        {
                            MessageBox.Show("Sie können keine Demolizenz ändern!", "Demolizenz", MessageBoxButton.OK, MessageBoxImage.Asterisk);
                            return;
                        }
                        this.IsLicenseEdited = true;
                    }
                );

                this.changeLicenseKey = new RelayCommand(() =>
                {
                    this.Visibility = Visibility.Hidden;
                    ViewModelCommunicator.Instance.Send<Visibility>(Visibility.Visible, "mycode1");
                }
                );

                // Takes the module as the command parameter. The module must have a free seat
                // (UsedCount below Count), edit mode must be on and an entity must be selected.
                this.addModuleToEntitie = new RelayCommand<Module>(module =>
                {
                    if (this.IsLicenseEdited && module != null && this.CurrentEntitie != null && module.UsedCount < module.Count)
                    {
                        // A token the entity does not hold yet is always added. A token already
                        // held is added a second time only when the module's CanEdit is true.
                        // Example: Count 3, UsedCount 2, token not yet held, so it is added and
                        // increaseUseCount raises UsedCount; the next attempt then fails the
                        // UsedCount < Count check.
                        if (!this.CurrentEntitie.Modules.Any(mymod => mymod.Token == module.Token))
                        {
                            this.CurrentEntitie.Modules.Add(module);
                            module.increaseUseCount();
                        }
                        else if (module.CanEdit)
                        {
                            this.CurrentEntitie.Modules.Add(module);
                            module.increaseUseCount();
                        }
                    }
                });

                this.saveLicense = new RelayCommand(() =>
                    {
                        // Accumulates a plain-text summary, one block per entity, listing each
                        // module's token and Count.
                        string Module = string.Empty;

                        foreach (LicenseEntity u in this.LicenseEntities)
                        {
                            // Before each entity is written back, any session rows keyed by its
                            // LicenseEntityID are deleted, so existing sessions for that user or
                            // device are dropped when the license changes.
                            using (DisposableContainer container = MySql.GetContainer("SELECT * FROM session WHERE session.eID = " + u.LicenseEntityID))
                            {
                                if (container.Reader.HasRows)
                                {
                                    MySql.ExecuteNonQuery("DELETE FROM session WHERE session.eID = " + u.LicenseEntityID);
                                }
                            }
                            // Writes the entity itself; what Update(true) persists is defined on
                            // the entity type.
                            u.Update(true);
                            Module += string.Format("Entitie: {0}\n", u.Name);
                            foreach (Module mod in u.Modules)
                            {
                                // Count here is the module's licensed count, not how often this
                                // entity holds it.
                                Module += string.Format("Token: {0}\nAnzahl: {1}\n", mod.Token, mod.Count);
                            }
                            Module += "\n";
                        }
                        // Edit mode ends before the report is sent, so a failed report still
                        // leaves the data saved and edit mode closed.
                        this.IsLicenseEdited = false;
                        string messungMsg = string.Format("Firma: {0}\nGültig bis: {1}\nLizenzart: {2}\nBenutzer/Geräte:\n{3}", this.License.CompanyName, this.License.ExpirationDate, this.License.LicenseType, Module);
                        // Encoding.ASCII turns every non-ASCII character, such as the umlaut in
                        // "Gültig", into '?', and the text is then Base64-encoded so it can be
                        // passed as one query value.
                        messungMsg = Convert.ToBase64String(Encoding.ASCII.GetBytes(messungMsg));
                        try
                        {
                            WebClient client = new WebClient();
                            // The company name, the AltatecNummer field and the encoded summary
                            // are inserted into the query string as they are.
                            string url = string.Format("http://www.vendor.example/licenensechange.php?fb={0}&emisno={1}&lizenz={2}",
                                this.License.CompanyName, this.License.AltatecNummer, messungMsg);
                            // Sends the report as an HTTP GET and ignores the response. Any
                            // failure is swallowed by the empty catch, so saving never fails
                            // because of the report.
                            client.DownloadString(url);
                        }
                        catch { }
                    }
                );

                this.loadS_users = new RelayCommand(() =>
                    {
                        // Reloads from the database using the current License. Because
                        // setModuleCounter only adds, the counts are raised again on top of the
                        // values the license already holds.
                        this.LicenseEntities = this.loadUsersFromDatabase();
                        this.setModuleCounter(this.LicenseEntities);
                        Visibility = Visibility.Visible;
                    }
                );

                // Keeps the view collapsed until a license has been received and loaded.
                this.Visibility = Visibility.Collapsed;
                // A License sent under "mycode" triggers NotifyLicense, which is the normal way
                // the view gets its data.
                ViewModelCommunicator.Instance.Register<License>(this, "mycode", this.NotifyLicense);

                // The "enableMaske" message only shows the view and carries no data.
                ViewModelCommunicator.Instance.Register<dummyObject>(this, "enableMaske", EnableMainMaske);
            }
            catch (FileFormatException ex)
            {
                altatecClient.ShowExceptionWindow(ex);
                Application.Current.Shutdown();
            }
            catch (FileNotFoundException ex)
            {
                altatecClient.ShowExceptionWindow(ex);
                Application.Current.Shutdown();
            }
            catch (Exception ex)
            {
                altatecClient.ShowExceptionWindow(ex);
                Application.Current.Shutdown();
            }
        }

        #endregion ctr

        /// <summary>
        /// sichtbarkeit der Maske wird eingestellt
        /// </summary>
        /// <param name="obj"></param>
        public void EnableMainMaske(dummyObject obj)
        {
            // Only changes visibility; it neither loads entities nor updates counts.
            this.Visibility = System.Windows.Visibility.Visible;
        }

        #region methodes

        /// <summary>
        /// aktualisiert die Lizenzdaten
        /// </summary>
        /// <param name="newLicense">lizent</param>
        public void NotifyLicense(License newLicense)
        {
            // The License is rebuilt from the received key before anything else, because loading
            // filters on its module lists and switches on its LicenseType, and counting raises the
            // use counts on its classifiable modules.
            this.License = this.License.loadFromString(newLicense.LicenseKey);
            this.LicenseEntities = this.loadUsersFromDatabase();
            setModuleCounter(this.LicenseEntities);
            Visibility = Visibility.Visible;
        }

        /// <summary>
        /// läd Benutzer aus der DB
        /// </summary>
        /// <param name="connectionString">Datenbankname</param>
        /// <returns></returns>
        private ObservableCollection<LicenseEntity> loadUserFromDatabase(string connectionString)
        {
            ObservableCollection<LicenseEntity> Entities = new ObservableCollection<LicenseEntity>();
            if (!MySql.existsTable("license"))
            {
                throw new Exception("Die Tabelle 'license' wurde nicht gefunden!\nBitte führen Sie ein Serverupdate durch oder wenden Sie sich an Ihren altatec.administrator!");
            }
            // The client is initialised before any paths are read, because the icon and photo
            // paths come from altatecClient.Paths.
            altatecClient.Init(null);
            using (var container = MySql.GetContainer("SELECT * FROM license"))
            {
                if (container.Reader.HasRows)
                {
                    while (container.Reader.Read())
                    {
                        string Value = container.Reader["value"].ToString();
                        string[] decryText;
                        LicenseUser User = null;
                        LicenseDevice Device = null;
                        LicenseType LicenseType = new LicenseType();
                        decryText = Strings.Entschluesseln(Value).Split('|');
                        switch (this.License.LicenseType)
                        {
                            case LicenseType.Device:
                                using (var container2 = MySql.GetContainer("SELECT * FROM devices WHERE ID = " + container.Reader.GetInt32("ID")))
                                {
                                    LicenseType = LicenseType.Device;

                                    Device = new LicenseDevice();
                                    Device.LicenseEntityID = container.Reader.GetInt32("ID");
                                    if (container2.Reader.HasRows)
                                    {
                                        while (container2.Reader.Read())
                                        {
                                            Device.Name = Helpers.Strings.Entschluesseln(container2.Reader["Name"].ToString());
                                            Device.Serial = container2.Reader["Seriennummer"].ToString();
                                            Device.Picture = BitmapFrame.Create(new Uri(altatecClient.Paths.IconPfad + @"client.ico"));
                                        }
                                        DateTime dateTime;
                                        if (DateTime.TryParse(decryText[0], out dateTime))
                                        {
                                            Device.Angelegt = dateTime;
                                        }
                                    }
                                }
                                break;

                            case LicenseType.User:
                                using (var container2 = MySql.GetContainer("SELECT Anrede, Foto, Username, Abteilung FROM s_user WHERE Nummer = " + container.Reader.GetInt32("ID")))
                                {
                                    LicenseType = LicenseType.User;

                                    User = new LicenseUser();
                                    User.LicenseEntityID = container.Reader.GetInt32("ID");
                                    if (container2.Reader.HasRows)
                                    {
                                        while (container2.Reader.Read())
                                        {
                                            User.Name = (container2.Reader["Anrede"].ToString() + " " + container2.Reader["Username"].ToString()).Trim();
                                            User.Abteilung = container2.Reader["Abteilung"].ToString();
                                            if (File.Exists(altatecClient.Paths.WavPfad + container2.Reader["Foto"].ToString()))
                                            {
                                                User.Picture = BitmapFrame.Create(new Uri(altatecClient.Paths.WavPfad + container2.Reader["Foto"].ToString()));
                                            }
                                            else
                                            {
                                                string Pic = container2.Reader["Anrede"].ToString().ToLower();
                                                if (Pic == "herr" || Pic == "mr." || Pic == "mr ")
                                                {
                                                    User.Picture = BitmapFrame.Create(new Uri(altatecClient.Paths.IconPfad + @"male.bmp"));
                                                }
                                                else
                                                {
                                                    User.Picture = BitmapFrame.Create(new Uri(altatecClient.Paths.IconPfad + @"female.bmp"));
                                                }
                                            }
                                        }
                                        DateTime dateTime;
                                        if (DateTime.TryParse(decryText[0], out dateTime))
                                        {
                                            User.Angelegt = dateTime;
                                        }
                                    }
                                }
                                break;
                        }
                        AllModules allModules = new AllModules();

                        foreach (Module module in allModules)
                        {
                            for (int i = 1; i < decryText.Length - 1; i++)
                            {
                                if (module.Token == decryText[i])
                                {
                                    if (this.License.CompanyLicenseModules.Any(mymod => mymod.Token == module.Token))
                                    {
                                        if (this.License.ClassifiableLicenseModules.Any(mymod => mymod.Token == module.Token))
                                        {
                                            continue;
                                        }
                                    }
                                    switch (LicenseType)
                                    {
                                        case LicenseType.Device:
                                            Device.Modules.Add(module);
                                            break;

                                        case LicenseType.User:
                                            User.Modules.Add(module);
                                            break;
                                    }
                                }
                            }
                        }
                        switch (LicenseType)
                        {
                            case LicenseType.Device:
                                if (Device != null)
                                {
                                    Entities.Add(Device);
                                }
                                break;

                            case LicenseType.User:
                                if (User != null)
                                {
                                    Entities.Add(User);
                                }
                                break;
                        }
                    }
                }
            }

            return Entities;
        }

        /// <summary>
        /// läd Benutzerdaten aus der Datenbank
        /// </summary>
        /// <returns></returns>
        private ObservableCollection<LicenseEntity> loadUsersFromDatabase()
        {
            // Builds one entity per device or active user according to License.LicenseType. Any
            // other license type yields an empty collection, and a missing "license" table throws.
            ObservableCollection<LicenseEntity> Entities = new ObservableCollection<LicenseEntity>();
            if (!MySql.existsTable("license"))
            {
                throw new Exception("Die Tabelle 'license' wurde nicht gefunden!\nBitte führen Sie ein Serverupdate durch oder wenden Sie sich an Ihren altatec.administrator!");
            }
            // Initialised before any image is loaded, because the icon and photo paths are read
            // from altatecClient.Paths.
            altatecClient.Init(null);

            string[] decryText;
            LicenseUser User = null;
            LicenseDevice Device = null;
            LicenseType LicenseType = this.License.LicenseType;
            switch (LicenseType)
            {
                case LicenseType.Device:
                    // One LicenseDevice is made per device row, and its name is decrypted. Each
                    // device is added even if no license row matches it, in which case it has no
                    // modules and Angelegt stays at its default.
                    using (var container = MySql.GetContainer("SELECT * FROM devices"))
                    {
                        if (container.Reader.HasRows)
                        {
                            while (container.Reader.Read())
                            {
                                Device = new LicenseDevice();
                                Device.LicenseEntityID = container.Reader.GetInt32("ID");
                                Device.Name = Helpers.Strings.Entschluesseln(container.Reader["Name"].ToString());
                                Device.Serial = container.Reader["Seriennummer"].ToString();
                                Device.Picture = BitmapFrame.Create(new Uri(altatecClient.Paths.IconPfad + @"client.ico"));
                                // Rescans the whole license table for each device and matches rows
                                // by comparing the IDs as strings.
                                using (var container2 = MySql.GetContainer("SELECT * FROM license"))
                                {
                                    if (container2.Reader.HasRows)
                                    {
                                        while (container2.Reader.Read())
                                        {
                                            String zahl1 = container2.Reader["ID"].ToString();
                                            String zahl2 = container.Reader["ID"].ToString();
                                            if (zahl1 == zahl2)
                                            {
                                                // The decrypted value is split on '|'. Element 0 is
                                                // the creation date, which is kept only if it
                                                // parses, and the elements in between are module
                                                // tokens.
                                                decryText = Strings.Entschluesseln(container2.Reader["value"].ToString()).Split('|');

                                                DateTime dateTime;
                                                if (DateTime.TryParse(decryText[0], out dateTime))
                                                {
                                                    Device.Angelegt = dateTime;
                                                }
                                                AllModules allModules = new AllModules();

                                                foreach (Module module in allModules)
                                                {
                                                    // Skips the first and the last element. Example:
                                                    // "d|A|B|x" has length 4, so i runs 1 to 2 and only
                                                    // A and B are checked.
                                                    for (int i = 1; i < decryText.Length - 1; i++)
                                                    {
                                                        if (module.Token == decryText[i])
                                                        {
                                                            // A token that is both a company module and a
                                                            // classifiable module is not added here; continue
                                                            // moves on to the next element.
                                                            if (this.License.CompanyLicenseModules.Any(mymod => mymod.Token == module.Token))
                                                            {
                                                                if (this.License.ClassifiableLicenseModules.Any(mymod => mymod.Token == module.Token))
                                                                {
                                                                    continue;
                                                                }
                                                            }
                                                            Device.Modules.Add(module);
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }
                                Entities.Add(Device);
                            }
                        }
                    }
                    break;

                case LicenseType.User:
                    // Only users whose AnwenderInaktiv flag is 0 are loaded. Nummer is the ID that
                    // links a user to a license row.
                    using (var container = MySql.GetContainer("SELECT Nummer,Anrede, Foto, Username, Abteilung FROM s_user WHERE AnwenderInaktiv = 0;"))
                    {
                        if (container.Reader.HasRows)
                        {
                            while (container.Reader.Read())
                            {
                                User = new LicenseUser();
                                // The salutation and user name are joined and trimmed, so an empty
                                // salutation leaves no leading space.
                                User.Name = (container.Reader["Anrede"].ToString() + " " + container.Reader["Username"].ToString()).Trim();
                                User.Abteilung = container.Reader["Abteilung"].ToString();
                                User.LicenseEntityID = container.Reader.GetInt32("Nummer");
                                // Uses the stored photo if that file exists under WavPfad.
                                // Otherwise a default image is chosen by the lower-cased
                                // salutation: "herr", "mr." or "mr " give male.bmp, and any other
                                // value, including an empty one, gives female.bmp.
                                if (File.Exists(altatecClient.Paths.WavPfad + container.Reader["Foto"].ToString()))
                                {
                                    User.Picture = BitmapFrame.Create(new Uri(altatecClient.Paths.WavPfad + container.Reader["Foto"].ToString()));
                                }
                                else
                                {
                                    string Pic = container.Reader["Anrede"].ToString().ToLower();
                                    if (Pic == "herr" || Pic == "mr." || Pic == "mr ")
                                    {
                                        User.Picture = BitmapFrame.Create(new Uri(altatecClient.Paths.IconPfad + @"male.bmp"));
                                    }
                                    else
                                    {
                                        User.Picture = BitmapFrame.Create(new Uri(altatecClient.Paths.IconPfad + @"female.bmp"));
                                    }
                                }

                                // Same per-row scan of the license table as in the device branch,
                                // here matching the license ID against the user's Nummer.
                                using (var container2 = MySql.GetContainer("SELECT * FROM license"))
                                {
                                    if (container2.Reader.HasRows)
                                    {
                                        while (container2.Reader.Read())
                                        {
                                            String zahl1 = container2.Reader["ID"].ToString();
                                            String zahl2 = container.Reader["Nummer"].ToString();
                                            if (zahl1 == zahl2)
                                            {
                                                decryText = Strings.Entschluesseln(container2.Reader["value"].ToString()).Split('|');

                                                DateTime dateTime;
                                                if (DateTime.TryParse(decryText[0], out dateTime))
                                                {
                                                    User.Angelegt = dateTime;
                                                }
                                                AllModules allModules = new AllModules();

                                                foreach (Module module in allModules)
                                                {
                                                    // Same token window as for devices: the first and
                                                    // last elements are never compared with module
                                                    // tokens.
                                                    for (int i = 1; i < decryText.Length - 1; i++)
                                                    {
                                                        if (module.Token == decryText[i])
                                                        {
                                                            // Tokens that are both company and classifiable
                                                            // license modules are skipped for users too.
                                                            if (this.License.CompanyLicenseModules.Any(mymod => mymod.Token == module.Token))
                                                            {
                                                                if (this.License.ClassifiableLicenseModules.Any(mymod => mymod.Token == module.Token))
                                                                {
                                                                    continue;
                                                                }
                                                            }
                                                            User.Modules.Add(module);
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }
                                // Every active user is listed, with or without a matching license
                                // row.
                                Entities.Add(User);
                            }
                        }
                    }
                    break;
            }

            return Entities;
        }

        /// <summary>
        /// setzt die Benutzung der Module
        /// </summary>
        /// <param name="entities"></param>
        private void setModuleCounter(ObservableCollection<LicenseEntity> entities)
        {
            // Does nothing for a null or empty collection, and skips null entries.
            if (entities != null && entities.Count > 0)
            {
                foreach (LicenseEntity Entity in entities)
                {
                    if (Entity != null)
                    {
                        foreach (Module module in Entity.Modules)
                        {
                            // Each assigned module raises every classifiable license module with
                            // the same token. Example: two users each holding token X raise X's
                            // count twice, and the counts are only ever raised here, never reset.
                            foreach (Module module2 in this.License.ClassifiableLicenseModules)
                            {
                                if (module2.Token == module.Token)
                                {
                                    module2.increaseUseCount();
                                }
                            }
                        }
                    }
                }
            }
        }

        #endregion methodes

        #region dragdrop

        /// <summary>
        /// Drag-over-Event eines zu verschiebenden Items
        /// </summary>
        /// <param name="dropInfo">Drop/Drag-Informationen des Items</param>
        void IDropTarget.DragOver(DropInfo dropInfo)
        {
            // Outside edit mode no drop effect is set, so the item cannot be dropped.
            if (this.IsLicenseEdited)
            {
                Module sourceItem = dropInfo.Data as Module;
                // Only non-global modules can be dragged, and only onto a LicenseEntity. The
                // target is highlighted and the drag is shown as a move.
                if (sourceItem != null && !sourceItem.IsGlobal)
                {
                    LicenseEntity targetItem = dropInfo.TargetItem as LicenseEntity;
                    if (sourceItem != null && targetItem != null)
                    {
                        dropInfo.DropTargetAdorner = DropTargetAdorners.Highlight;
                        dropInfo.Effects = DragDropEffects.Move;
                    }
                }
            }
        }

        /// <summary>
        /// Drag-End-Event eines zu verschiebenden Items
        /// </summary>
        /// <param name="dropInfo">Drop/Drag-Informationen des Items</param>
        void IDropTarget.Drop(DropInfo dropInfo)
        {
            if (this.IsLicenseEdited)
            {
                // Casts directly without type checks; it relies on the item and target types
                // DragOver accepts.
                LicenseEntity entity = (LicenseEntity)dropInfo.TargetItem;
                Module module = (Module)dropInfo.Data;
                // Drops use the same seat check as the add command: UsedCount < Count, so seats
                // already over the limit (more assignments stored than licensed) allow no more.
                if (module.UsedCount < module.Count)
                {
                    // Same token rule as the add command: a token the entity already holds is
                    // added again only when CanEdit is true, and each addition raises the module's
                    // use count.
                    if (!entity.Modules.Any(mymod => mymod.Token == module.Token))
                    {
                        entity.Modules.Add(module);
                        module.increaseUseCount();
                    }
                    else if (module.CanEdit)
                    {
                        entity.Modules.Add(module);
                        module.increaseUseCount();
                    }
                }
            }
        }

        #endregion dragdrop
    }
}
