/*
 * Holds one license's company data and module allotments as a bindable entity, and moves it
 * between a key string, the firmaemis table, a file and a customer address record. Loading runs
 * through loadFromString: it reads the stored Validate value, has the external
 * LicenseValidator.exe turn a long key into '|' and '*' separated text, stores the key with
 * saveToDatabase, and then parses that text into company fields and module copies taken from
 * AllModules. createLicenseKey writes the same text format and passes it to
 * LicensingTools.GenerateLicense. The LoggedInUsers, CurrentUser and AllAltatecUsers getters query
 * the database on every read, and LicenseType decides how they read names. canAccessModule counts
 * only what LoggedInUsers last loaded, so read that property first to get a current count.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Management;
using System.Text;
using System.Windows;
using altatec.Database;
using altatec.Helpers;
using altatec.IO;
using altatec.Licensing;
using altatec.MVVM;

namespace altatec.Entities.Lizenzverwaltung
{
    using MySql = altatec.Database.MySql;

    /// <summary>
    /// Setters raise NotifyPropertyChanged so that bound views refresh. The three user collections
    /// are instead rebuilt inside their getters each time they are read.
    /// </summary>
    public class License : EntitieBase
    {
        #region | Variables |
        private string companyName = string.Empty;
        private string companyProfile = string.Empty;
        private string altatecNummer = string.Empty;
        /// <summary>
        /// Normally derived by the CompanyName setter; saveToFile writes the key to this path.
        /// </summary>
        private string licensePath = string.Empty;
        private string expirationDate = string.Empty;
        /// <summary>
        /// Cache that the LoggedInUsers getter fills. canAccessModule reads this field directly and
        /// does not trigger a query, so its counts are only as fresh as the last getter call.
        /// </summary>
        private ObservableCollection<LicenseEntity> loggedInUsers = new ObservableCollection<LicenseEntity>();
        /// <summary>
        /// Reused across reads of CurrentUser; its getter fills Name and Modules on this same
        /// instance.
        /// </summary>
        private LicenseEntity currentUser = new LicenseEntity();
        private ObservableCollection<LicenseEntity> allAltatecUsers = new ObservableCollection<LicenseEntity>();
        private ObservableCollection<Module> classifiableLicenseModules = new ObservableCollection<Module>();
        private ObservableCollection<Module> companyLicenseModules = new ObservableCollection<Module>();
        private string licenseKey = string.Empty;
        private string decodedlicenseKey = string.Empty;
        /// <summary>
        /// Starts as User, so user-table queries and plain names apply until a parsed key sets
        /// Device.
        /// </summary>
        private LicenseType licenseType = LicenseType.User;
        #endregion variables


        #region | Properties |
        public string CompanyName
        {
            get
            {
                return this.companyName;
            }
            set
            {
                // The path is built before the name is stored. For example, "Acme" gives
                // X:\\Acme\emislicense.elic, because the verbatim literal keeps both backslashes.
                this.LicensePath = @"X:\\" + value + @"\emislicense.elic";
                this.companyName = value;
                NotifyPropertyChanged("CompanyName");
            }
        }
        public string CompanyProfile
        {
            get
            {
                return this.companyProfile;
            }
            set
            {
                this.companyProfile = value;
                NotifyPropertyChanged("CompanyProfile");
            }
        }
        public string AltatecNummer
        {
            get
            {
                return this.altatecNummer;
            }
            set
            {
                this.altatecNummer = value;
                NotifyPropertyChanged("AltatecNummer");
            }
        }
        public string LicensePath
        {
            get
            {
                return this.licensePath;
            }
            set
            {
                this.licensePath = value;
                NotifyPropertyChanged("LicensePath");
            }
        }
        public string ExpirationDate
        {
            get
            {
                return this.expirationDate;
            }
            set
            {
                this.expirationDate = value;
                NotifyPropertyChanged("ExpirationDate");
            }
        }
        /// <summary>
        /// Anwender/Geräte, die aktuell im altaTec angemeldet sind
        /// </summary>
        public ObservableCollection<LicenseEntity> LoggedInUsers
        {
            // Re-runs the session query on every read and refills the same collection instance.
            // Each session row becomes one LicenseEntity whose Modules come from the decrypted
            // license value joined to that session.
            get
            {
                string query = "";
                string modules = "";

                // Both license types use the same query; they differ only in how EName is decoded
                // below. Any other enum value leaves the query empty.
                switch (this.LicenseType)
                {
                    case LicenseType.User:
                        query = "SELECT s_user.UserName AS EName, session.value AS LastTime, session.ID, license.value AS Module FROM license INNER JOIN (s_user INNER JOIN session ON s_user.Nummer = session.eID) ON license.ID = session.eID;";
                        break;
                    case LicenseType.Device:
                        query = "SELECT s_user.UserName AS EName, session.value AS LastTime, session.ID, license.value AS Module FROM license INNER JOIN (s_user INNER JOIN session ON s_user.Nummer = session.eID) ON license.ID = session.eID;";
                        break;
                    default:
                        break;
                }
                // Clears rather than replaces, so views bound to the existing instance see the
                // refill.
                this.loggedInUsers.Clear();

                using (DisposableContainer cont = MySql.GetContainer(query))
                {
                    if (cont.Reader.HasRows)
                    {
                        while (cont.Reader.Read())
                        {
                            // The license value is stored encrypted and is decrypted before it is
                            // split into tokens.
                            modules = Strings.Entschluesseln(cont.Reader["module"].ToString());

                            LicenseEntity le = new LicenseEntity();

                            // In Device mode names are stored in encrypted form (CurrentUser looks
                            // devices up by Verschluesseln of the machine name), so they are
                            // decrypted here. In User mode they are taken as is.
                            switch (this.LicenseType)
                            {
                                case LicenseType.User:
                                    le.Name = cont.Reader["EName"].ToString();
                                    break;
                                case LicenseType.Device:
                                    le.Name = Strings.Entschluesseln(cont.Reader["EName"].ToString());
                                    break;
                                default:
                                    break;
                            }
                            le.LicenseEntityID = cont.Reader.GetInt32("ID");

                            // Only a value containing '|' yields modules. "AB|ZLI|" splits into
                            // "AB", "ZLI" and "", which gives two modules because the empty tail
                            // is skipped. A single token with no '|' gives none.
                            if (modules.Contains("|"))
                            {
                                string[] modulesarray = modules.Split('|');
                                Module singleModule;
                                foreach (string singleModuleString in modulesarray)
                                {
                                    if (singleModuleString != string.Empty)
                                    {
                                        singleModule = new Module();
                                        singleModule.Token = singleModuleString;
                                        // The ZLI token gets its Count raised by one above
                                        // whatever Module starts with. canAccessModule later reads
                                        // that Count as the allowed number of logins.
                                        if (singleModule.Token == "ZLI")
                                        {
                                            singleModule.Count += 1;
                                        }
                                        le.Modules.Add(singleModule);
                                    }
                                }
                            }
                            loggedInUsers.Add(le);
                        }
                    }
                }
                return this.loggedInUsers;
            }
            set
            {
                this.loggedInUsers = value;
                NotifyPropertyChanged("LoggedInUsers");
            }
        }
        /// <summary>
        /// Anwender, der gerade altaTec verwendet
        /// </summary>
        public LicenseEntity CurrentUser
        {
            // Resolves the current user's or device's license row ID, then reads that row's module
            // list into currentUser. In User mode the lookup is by the client's username; in
            // Device mode it is by the machine name.
            get
            {
                int id = 0;
                string query = "";
                string modules = "";

                switch (this.LicenseType)
                {
                    case LicenseType.User:
                        using (DisposableContainer cont = MySql.GetContainer("SELECT Nummer FROM s_user WHERE Username='" + global::MySql.Data.MySqlClient.MySqlHelper.EscapeString(altatecClient.CurrentUser.Username) + "';"))
                        {
                            if (cont.Reader.HasRows)
                            {
                                while (cont.Reader.Read())
                                {
                                    // If several rows match, the last one read wins; no match
                                    // leaves id at 0.
                                    id = cont.Reader.GetInt32("Nummer");
                                }
                            }
                        }
                        this.currentUser.Name = altatecClient.CurrentUser.Username;
                        break;
                    case LicenseType.Device:
                        // Device names are stored encrypted, so the machine name is encrypted and
                        // escaped before the comparison.
                        using (DisposableContainer cont = MySql.GetContainer("SELECT ID FROM devices WHERE Name='" + global::MySql.Data.MySqlClient.MySqlHelper.EscapeString(Strings.Verschluesseln(Environment.MachineName)) + "';"))
                        {
                            if (cont.Reader.HasRows)
                            {
                                while (cont.Reader.Read())
                                {
                                    id = cont.Reader.GetInt32("ID");
                                }
                            }
                        }
                        this.currentUser.Name = Environment.MachineName;
                        break;
                    default:
                        break;
                }

                // When no ID was found, -1 is used so that the query still runs; it returns a row
                // only if a license row has that ID.
                if (id !=0 )
                {
                    query = "SELECT * FROM license WHERE license.ID = " + id;
                }else
                {
                    query = "SELECT * FROM license WHERE license.ID = -1";
                }
                using (DisposableContainer cont = MySql.GetContainer(query))
                {
                    if (cont.Reader.HasRows)
                    {
                        while (cont.Reader.Read())
                        {
                            // Only the last row's value is kept and then decrypted once below.
                            modules = cont.Reader["value"].ToString();
                        }

                        string clearMods = Strings.Entschluesseln(modules);

                        // Same token rule as LoggedInUsers: the list is split on '|', empty pieces
                        // are skipped, and ZLI has its Count raised.
                        if (clearMods.Contains("|"))
                        {
                            string[] modulesarray = clearMods.Split('|');
                            Module singleModule;
                            foreach (string singleModuleString in modulesarray)
                            {
                                if (singleModuleString != string.Empty)
                                {
                                    singleModule = new Module();
                                    singleModule.Token = singleModuleString;
                                    if (singleModule.Token == "ZLI")
                                    {
                                        singleModule.Count += 1;
                                    }
                                    if (singleModuleString != string.Empty)
                                        this.currentUser.Modules.Add(singleModule);
                                }
                            }
                        }
                    }
                }
                return this.currentUser;
            }
            set
            {
                this.currentUser = value;
                NotifyPropertyChanged("CurrentUser");
            }
        }
        /// <summary>
        /// alle altaTec Anwender
        /// </summary>
        public ObservableCollection<LicenseEntity> AllAltatecUsers
        {
            // Lists every active user that is not a 'Ressource' entry and attaches each user's
            // module list from the license table.
            get
            {

                string query = "";
                string modules;

                string query2 = string.Empty;

                // This query always reads s_user, even in Device mode; only the name decoding
                // follows LicenseType.
                query = "SELECT s_user.Nummer,s_user.Username AS EName, s_user.Anrede,s_user.AnwenderInaktiv FROM s_user WHERE s_user.AnwenderInaktiv = 0 AND s_user.Anrede != 'Ressource';";

                query2 = "SELECT * FROM license";

                this.allAltatecUsers.Clear();

                using (DisposableContainer cont1 = MySql.GetContainer(query))
                {
                    if (cont1.Reader.HasRows)
                    {
                        while (cont1.Reader.Read())
                        {
                            LicenseEntity le = new LicenseEntity();
                            switch (this.LicenseType)
                            {
                                case LicenseType.User:
                                    le.Name = cont1.Reader["EName"].ToString();
                                    break;
                                case LicenseType.Device:
                                    le.Name = Strings.Entschluesseln(cont1.Reader["EName"].ToString());
                                    break;
                                default:
                                    break;
                            }
                            // Nummer is the key that is matched against license.ID below.
                            le.LicenseEntityID = cont1.Reader.GetInt32("Nummer");

                            switch (this.LicenseType)
                            {
                                case LicenseType.User:
                                    le.Name = cont1.Reader["EName"].ToString();
                                    break;
                                case LicenseType.Device:
                                    le.Name = Strings.Entschluesseln(cont1.Reader["EName"].ToString());
                                    break;
                                default:
                                    break;
                            }

                            // The whole license table is read once per user, so N users cost N+1
                            // queries. A user with no matching row keeps an empty Modules list.
                            using (DisposableContainer cont2 = MySql.GetContainer(query2))
                            {
                                if (cont2.Reader.HasRows)
                                {
                                    while (cont2.Reader.Read())
                                    {
                                        // Both sides are converted to Int64, so differing integer
                                        // column types still compare by value.
                                        if (Convert.ToInt64(cont2.Reader["ID"]) == Convert.ToInt64(cont1.Reader["Nummer"]))
                                        {
                                            // An empty value is skipped before decryption, and
                                            // that user gets no modules.
                                            if (!string.IsNullOrEmpty(cont2.Reader["value"].ToString()))
                                            {
                                                modules = Strings.Entschluesseln(cont2.Reader["value"].ToString());

                                                if (modules.Contains("|"))
                                                {
                                                    string[] modulesarray = modules.Split('|');
                                                    Module singleModule;
                                                    foreach (string singleModuleString in modulesarray)
                                                    {
                                                        if (singleModuleString != string.Empty)
                                                        {
                                                            singleModule = new Module();
                                                            singleModule.Token = singleModuleString;
                                                            if (singleModule.Token == "ZLI")
                                                            {
                                                                singleModule.Count += 1;
                                                            }
                                                            le.Modules.Add(singleModule);
                                                        }
                                                    }
                                                }
                                            }
                                        }

                                    }
                                }
                            }

                            this.allAltatecUsers.Add(le);
                        }
                    }
                }
                return this.allAltatecUsers;
            }
            set
            {
                this.allAltatecUsers = value;
                NotifyPropertyChanged("AllAltatecUsers");
            }
        }
        /// <summary>
        /// Alle Module, die der Lizenz zugewiesen werden
        /// </summary>
        public ObservableCollection<Module> ClassifiableLicenseModules
        {
            get
            {
                return this.classifiableLicenseModules;
            }
            set
            {
                this.classifiableLicenseModules = value;
                NotifyPropertyChanged("ClassifiableLicenseModules");
            }
        }
        /// <summary>
        /// Alle Module, die für die gesamte Lizenz gelten
        /// </summary>
        public ObservableCollection<Module> CompanyLicenseModules
        {
            get
            {
                return this.companyLicenseModules;
            }
            set
            {
                this.companyLicenseModules = value;
                NotifyPropertyChanged("CompanyLicenseModules");
            }
        }
        public string LicenseKey
        {
            get
            {
                return this.licenseKey;
            }
            set
            {
                this.licenseKey = value;
                NotifyPropertyChanged("LicenseKey");
            }
        }
        public LicenseType LicenseType
        {
            get
            {
                return this.licenseType;
            }
            set
            {
                this.licenseType = value;
                NotifyPropertyChanged("LicenseType");
            }
        }
        #endregion


        #region | Methods |

        #region | Loading |
        /// <summary>
        /// lädt Lizenz aus verschlüsseltem String
        /// </summary>
        /// <param name="licenseString">verschlüsselter String</param>
        /// <returns>geladene Lizenz</returns>
        public License loadFromString(string licenseString)
        {
            // Builds and returns a new License; this instance is not changed. The steps run in
            // order: check the columns, read Validate, run the validator for a long key, write the
            // key back to the database, then parse the text.
            License license = new License();
            string expirationdate = string.Empty;
            // For input of 50 characters or fewer, this built-in text is what gets split and
            // parsed, because the validator does not run.
            string skeyCompany = @"idDUqk/lIvn3PH/wKBHGe2ndSpMSYNdaNG2rptgiZ6pczhGBFS299dEUD1rRvIAiF0ZBwjnErBpdAYV2LDaQs9c25/HwUoyMQYl2arYHuym9NxnJae50bvmuOT0G9i6x1+blWcap/uDWeuqGwfiy8gE+/2t4GcTVOOeQKbrF2mw=#QwBvAG0AcABhAG4AeQBOAGEAbQBlACoARABFAE0ATwB8AEMAbwBtAHAAYQBuAHkAUAByAG8AZgBpAGwAZQAqAEQARQBNAE8AfABDAG8AbQBwAGEAbgB5AEUAbQBpAHMATgB1AG0AYgBlAHIAKgA5ADkAOQA5ADkAOQA5ADkAfABMAGkAYwBlAG4AcwBlAFQAeQBwAGUAKgBEAGUAdgBpAGMAZQB8AEEAUwBFACoAMQAqAFQAcgB1AGUAfABQAFMAUgAqADEAKgBUAHIAdQBlAHwASwBUAFYAKgAxACoAVAByAHUAZQB8AFIAVwBQACoAMQAqAFQAcgB1AGUAfABWAFMARAAqADEAKgBUAHIAdQBlAHwARABTAFAAKgAxACoAVAByAHUAZQB8AEQAUABEACoAMQAqAFQAcgB1AGUAfABEAFAAQgAqADEAKgBUAHIAdQBlAHwARQBBAEwAKgAxACoAVAByAHUAZQB8AEUAWABWACoAMQAqAFQAcgB1AGUAfABHAEwAUwAqADEAKgBUAHIAdQBlAHwAUwBXAFAAKgAxACoAVAByAHUAZQB8AFQATgBUACoAMQAqAFQAcgB1AGUAfABVAFAAUwAqADEAKgBUAHIAdQBlAHwAVgBMAE8AKgAxACoAVAByAHUAZQB8AEUATABWACoAMQAqAFQAcgB1AGUAfABFAFIAUAAqADEAKgBGAGEAbABzAGUAfAA=";

            // Throws before anything is read or written if either column is missing.
            if (!MySql.existsTableAttribute("firmaemis", "Lizenz"))
                throw new Exception("Das Feld Lizenz wurde nicht gefunden! \nBitte führen Sie ein Serverupdate durch oder wenden Sie sich an Ihren altatec.administrator!");
            if (!MySql.existsTableAttribute("firmaemis", "Validate"))
                throw new Exception("Das Feld Validate wurde nicht gefunden! \nBitte führen Sie ein Serverupdate durch oder wenden Sie sich an Ihren altatec.administrator!");

            // The last row's Validate value sets ExpirationDate; it is decrypted only when it is
            // non-empty.
            using (DisposableContainer cont = MySql.GetContainer("SELECT " + " Validate FROM firmaemis"))
            {
                if (cont.Reader.HasRows)
                {
                    while (cont.Reader.Read())
                    {
                        expirationdate = cont.Reader["Validate"].ToString();
                        if (!string.IsNullOrEmpty(expirationdate))
                            expirationdate = Strings.Entschluesseln(expirationdate);
                        license.ExpirationDate = expirationdate;
                    }
                }
            }



            // Only a key longer than 50 characters is validated and becomes LicenseKey. Shorter
            // input leaves LicenseKey empty, and that empty value is what saveToDatabase writes
            // below.
            if (licenseString.Length > 50)
            {
                if (!File.Exists(altatecClient.Paths.WavPfad + @"LicenseValidator.exe"))
                    throw new FileNotFoundException(string.Format("Die Datei {0} wurde nicht gefunden! \nVorgang kann nicht fortgesetzt werden. Bitte wenden Sie sich an Ihren altatec.administrator.", altatecClient.Paths.WavPfad + @"LicenseValidator.exe"));
                Process pr = new Process();
                // QuoteArgument wraps the key in quotes so that the validator receives it as one
                // argument.
                pr.StartInfo = new ProcessStartInfo(altatecClient.Paths.WavPfad + @"LicenseValidator.exe", QuoteArgument(licenseString));
                pr.StartInfo.RedirectStandardOutput = true;
                pr.StartInfo.UseShellExecute = false;
                pr.StartInfo.CreateNoWindow = true;
                pr.Start();
                pr.WaitForExit();
                // The validator's whole standard output becomes the text that is parsed below.
                skeyCompany = pr.StandardOutput.ReadToEnd();

                // Output that starts with '-' or '#' is treated as an error message and thrown as
                // the exception text.
                if (skeyCompany.StartsWith("-") || skeyCompany.StartsWith("#"))
                    throw new FileFormatException(skeyCompany);

                license.LicenseKey = licenseString;
                // A validated key is marked "Unbegrenzt", overriding the Validate value read
                // above.
                license.ExpirationDate = "Unbegrenzt";
            }
            // The built-in key is itself longer than 50 characters, so it also ran the validator.
            // This line restores the Validate value for it instead of "Unbegrenzt".
            if (licenseString == @"idDUqk/lIvn3PH/wKBHGe2ndSpMSYNdaNG2rptgiZ6pczhGBFS299dEUD1rRvIAiF0ZBwjnErBpdAYV2LDaQs9c25/HwUoyMQYl2arYHuym9NxnJae50bvmuOT0G9i6x1+blWcap/uDWeuqGwfiy8gE+/2t4GcTVOOeQKbrF2mw=#QwBvAG0AcABhAG4AeQBOAGEAbQBlACoARABFAE0ATwB8AEMAbwBtAHAAYQBuAHkAUAByAG8AZgBpAGwAZQAqAEQARQBNAE8AfABDAG8AbQBwAGEAbgB5AEUAbQBpAHMATgB1AG0AYgBlAHIAKgA5ADkAOQA5ADkAOQA5ADkAfABMAGkAYwBlAG4AcwBlAFQAeQBwAGUAKgBEAGUAdgBpAGMAZQB8AEEAUwBFACoAMQAqAFQAcgB1AGUAfABQAFMAUgAqADEAKgBUAHIAdQBlAHwASwBUAFYAKgAxACoAVAByAHUAZQB8AFIAVwBQACoAMQAqAFQAcgB1AGUAfABWAFMARAAqADEAKgBUAHIAdQBlAHwARABTAFAAKgAxACoAVAByAHUAZQB8AEQAUABEACoAMQAqAFQAcgB1AGUAfABEAFAAQgAqADEAKgBUAHIAdQBlAHwARQBBAEwAKgAxACoAVAByAHUAZQB8AEUAWABWACoAMQAqAFQAcgB1AGUAfABHAEwAUwAqADEAKgBUAHIAdQBlAHwAUwBXAFAAKgAxACoAVAByAHUAZQB8AFQATgBUACoAMQAqAFQAcgB1AGUAfABVAFAAUwAqADEAKgBUAHIAdQBlAHwAVgBMAE8AKgAxACoAVAByAHUAZQB8AEUATABWACoAMQAqAFQAcgB1AGUAfABFAFIAUAAqADEAKgBGAGEAbABzAGUAfAA=")
                license.ExpirationDate = expirationdate;
            // Persists the key before parsing, so an exception from parsing does not undo this
            // write.
            license.saveToDatabase("");

            //licensekey aufsplitten

            string[] modulesParts = skeyCompany.Split('|');
            // AllModules serves as the catalogue; each key token is matched against it to copy the
            // name, group, description, image and edit flag.
            ObservableCollection<Module> oc = new AllModules();

            foreach (string modulePart in modulesParts)
            {
                if (!string.IsNullOrEmpty(modulePart))
                {
                    // The LicenseType and company segments need at least two '*' fields, and
                    // module segments need three. Fewer fields throw IndexOutOfRangeException when
                    // they match.
                    string[] parts = modulePart.Split('*');

                    switch (parts[0])
                    {
                        // The label includes a leading '+', so only a segment spelled exactly
                        // "+CompanyName" sets the name (and, through its setter, LicensePath).
                        case "+CompanyName":
                            license.CompanyName = parts[1];
                            break;
                        case "CompanyProfile":
                            license.CompanyProfile = parts[1];
                            break;
                        case "CompanyAltatecNumber":
                            license.AltatecNummer = parts[1];
                            break;
                        // Any value other than "Device" falls back to User.
                        case "LicenseType":
                            switch (parts[1])
                            {
                                case "Device":
                                    license.LicenseType = LicenseType.Device;
                                    break;
                                case "User":
                                    license.LicenseType = LicenseType.User;
                                    break;
                                default:
                                    license.LicenseType = LicenseType.User;
                                    break;
                            }
                            break;
                        default:
                            // A token that is not in the catalogue adds nothing. A match takes
                            // Count and IsGlobal from the key ("True"/"False", case-insensitive)
                            // and its other fields from the catalogue.
                            IEnumerable<Module> moo = from mod in oc
                                                      where mod.Token == parts[0]
                                                      select mod;
                            foreach (Module m in moo)
                            {
                                Module newModule = new Module
                                {
                                    Token = m.Token,
                                    Name = m.Name,
                                    Count = Convert.ToInt32(parts[1]),
                                    Group = m.Group,
                                    Description = m.Description,
                                    IsGlobal = Convert.ToBoolean(parts[2]),
                                    Image = m.Image,
                                    CanEdit = m.CanEdit
                                };
                                // Global modules count for the whole license; the others can be
                                // assigned to individual users.
                                if (newModule.IsGlobal)
                                    license.CompanyLicenseModules.Add(newModule);
                                else
                                    license.ClassifiableLicenseModules.Add(newModule);
                            }
                            break;
                    }


                }
            }
            return license;
        }
        /// <summary>
        /// Same parsing as loadFromString, with two differences: nothing is written to the
        /// database, and the validator output is not checked for a '-' or '#' prefix. An error
        /// message is therefore split and parsed like a key. It returns a new License.
        /// </summary>
        public License loadFromString_NoActivation(string licenseString)
        {
            License license = new License();
            string expirationdate = string.Empty;
            string skeyCompany = @"idDUqk/lIvn3PH/wKBHGe2ndSpMSYNdaNG2rptgiZ6pczhGBFS299dEUD1rRvIAiF0ZBwjnErBpdAYV2LDaQs9c25/HwUoyMQYl2arYHuym9NxnJae50bvmuOT0G9i6x1+blWcap/uDWeuqGwfiy8gE+/2t4GcTVOOeQKbrF2mw=#QwBvAG0AcABhAG4AeQBOAGEAbQBlACoARABFAE0ATwB8AEMAbwBtAHAAYQBuAHkAUAByAG8AZgBpAGwAZQAqAEQARQBNAE8AfABDAG8AbQBwAGEAbgB5AEUAbQBpAHMATgB1AG0AYgBlAHIAKgA5ADkAOQA5ADkAOQA5ADkAfABMAGkAYwBlAG4AcwBlAFQAeQBwAGUAKgBEAGUAdgBpAGMAZQB8AEEAUwBFACoAMQAqAFQAcgB1AGUAfABQAFMAUgAqADEAKgBUAHIAdQBlAHwASwBUAFYAKgAxACoAVAByAHUAZQB8AFIAVwBQACoAMQAqAFQAcgB1AGUAfABWAFMARAAqADEAKgBUAHIAdQBlAHwARABTAFAAKgAxACoAVAByAHUAZQB8AEQAUABEACoAMQAqAFQAcgB1AGUAfABEAFAAQgAqADEAKgBUAHIAdQBlAHwARQBBAEwAKgAxACoAVAByAHUAZQB8AEUAWABWACoAMQAqAFQAcgB1AGUAfABHAEwAUwAqADEAKgBUAHIAdQBlAHwAUwBXAFAAKgAxACoAVAByAHUAZQB8AFQATgBUACoAMQAqAFQAcgB1AGUAfABVAFAAUwAqADEAKgBUAHIAdQBlAHwAVgBMAE8AKgAxACoAVAByAHUAZQB8AEUATABWACoAMQAqAFQAcgB1AGUAfABFAFIAUAAqADEAKgBGAGEAbABzAGUAfAA=";

            if (!MySql.existsTableAttribute("firmaemis", "Lizenz"))
                throw new Exception("Das Feld Lizenz wurde nicht gefunden! \nBitte führen Sie ein Serverupdate durch oder wenden Sie sich an Ihren altatec.administrator!");
            if (!MySql.existsTableAttribute("firmaemis", "Validate"))
                throw new Exception("Das Feld Validate wurde nicht gefunden! \nBitte führen Sie ein Serverupdate durch oder wenden Sie sich an Ihren altatec.administrator!");

            using (DisposableContainer cont = MySql.GetContainer("SELECT " + " Validate FROM firmaemis"))
            {
                if (cont.Reader.HasRows)
                {
                    while (cont.Reader.Read())
                    {
                        expirationdate = cont.Reader["Validate"].ToString();
                        if (!string.IsNullOrEmpty(expirationdate))
                            expirationdate = Strings.Entschluesseln(expirationdate);
                        license.ExpirationDate = expirationdate;
                    }
                }
            }



            if (licenseString.Length > 50)
            {
                if (!File.Exists(altatecClient.Paths.WavPfad + @"LicenseValidator.exe"))
                    throw new FileNotFoundException(string.Format("Die Datei {0} wurde nicht gefunden! \nVorgang kann nicht fortgesetzt werden. Bitte wenden Sie sich an Ihren altatec.administrator.", altatecClient.Paths.WavPfad + @"LicenseValidator.exe"));
                Process pr = new Process();
                pr.StartInfo = new ProcessStartInfo(altatecClient.Paths.WavPfad + @"LicenseValidator.exe", QuoteArgument(licenseString));
                Clipboard.SetText(licenseString);
                pr.StartInfo.RedirectStandardOutput = true;
                pr.StartInfo.UseShellExecute = false;
                pr.StartInfo.CreateNoWindow = true;
                pr.Start();
                pr.WaitForExit();
                // With no prefix check, an error message parsed here usually adds nothing unless
                // its segments happen to match a case.
                skeyCompany = pr.StandardOutput.ReadToEnd();

                license.LicenseKey = licenseString;
                license.ExpirationDate = "Unbegrenzt";
            }
            if (licenseString == @"idDUqk/lIvn3PH/wKBHGe2ndSpMSYNdaNG2rptgiZ6pczhGBFS299dEUD1rRvIAiF0ZBwjnErBpdAYV2LDaQs9c25/HwUoyMQYl2arYHuym9NxnJae50bvmuOT0G9i6x1+blWcap/uDWeuqGwfiy8gE+/2t4GcTVOOeQKbrF2mw=#QwBvAG0AcABhAG4AeQBOAGEAbQBlACoARABFAE0ATwB8AEMAbwBtAHAAYQBuAHkAUAByAG8AZgBpAGwAZQAqAEQARQBNAE8AfABDAG8AbQBwAGEAbgB5AEUAbQBpAHMATgB1AG0AYgBlAHIAKgA5ADkAOQA5ADkAOQA5ADkAfABMAGkAYwBlAG4AcwBlAFQAeQBwAGUAKgBEAGUAdgBpAGMAZQB8AEEAUwBFACoAMQAqAFQAcgB1AGUAfABQAFMAUgAqADEAKgBUAHIAdQBlAHwASwBUAFYAKgAxACoAVAByAHUAZQB8AFIAVwBQACoAMQAqAFQAcgB1AGUAfABWAFMARAAqADEAKgBUAHIAdQBlAHwARABTAFAAKgAxACoAVAByAHUAZQB8AEQAUABEACoAMQAqAFQAcgB1AGUAfABEAFAAQgAqADEAKgBUAHIAdQBlAHwARQBBAEwAKgAxACoAVAByAHUAZQB8AEUAWABWACoAMQAqAFQAcgB1AGUAfABHAEwAUwAqADEAKgBUAHIAdQBlAHwAUwBXAFAAKgAxACoAVAByAHUAZQB8AFQATgBUACoAMQAqAFQAcgB1AGUAfABVAFAAUwAqADEAKgBUAHIAdQBlAHwAVgBMAE8AKgAxACoAVAByAHUAZQB8AEUATABWACoAMQAqAFQAcgB1AGUAfABFAFIAUAAqADEAKgBGAGEAbABzAGUAfAA=")
                license.ExpirationDate = expirationdate;

            //licensekey aufsplitten

            string[] modulesParts = skeyCompany.Split('|');
            ObservableCollection<Module> oc = new AllModules();

            foreach (string modulePart in modulesParts)
            {
                if (!string.IsNullOrEmpty(modulePart))
                {
                    string[] parts = modulePart.Split('*');

                    switch (parts[0])
                    {
                        case "+CompanyName":
                            license.CompanyName = parts[1];
                            break;
                        case "CompanyProfile":
                            license.CompanyProfile = parts[1];
                            break;
                        case "CompanyAltatecNumber":
                            license.AltatecNummer = parts[1];
                            break;
                        case "LicenseType":
                            switch (parts[1])
                            {
                                case "Device":
                                    license.LicenseType = LicenseType.Device;
                                    break;
                                case "User":
                                    license.LicenseType = LicenseType.User;
                                    break;
                                default:
                                    license.LicenseType = LicenseType.User;
                                    break;
                            }
                            break;
                        default:
                            IEnumerable<Module> moo = from mod in oc
                                                      where mod.Token == parts[0]
                                                      select mod;
                            foreach (Module m in moo)
                            {
                                Module newModule = new Module
                                {
                                    Token = m.Token,
                                    Name = m.Name,
                                    Count = Convert.ToInt32(parts[1]),
                                    Group = m.Group,
                                    Description = m.Description,
                                    IsGlobal = Convert.ToBoolean(parts[2]),
                                    Image = m.Image,
                                    CanEdit = m.CanEdit
                                };
                                if (newModule.IsGlobal)
                                    license.CompanyLicenseModules.Add(newModule);
                                else
                                    license.ClassifiableLicenseModules.Add(newModule);
                            }
                            break;
                    }


                }
            }
            return license;
        }
        /// <summary>
        /// lädt Lizenz aus Datei
        /// </summary>
        /// <param name="filePath">Dateipfad</param>
        /// <returns>Lizenz</returns>
        public License loadFromFile(string filePath)
        {
            // Reads the whole file with the system default encoding and parses it through
            // loadFromString, so the same database write happens.
            using (StreamReader reader = new StreamReader(filePath, Encoding.Default))
            {
                return this.loadFromString(reader.ReadToEnd());
            }
        }
        /// <summary>
        /// Liest die Lizenz aus der Datenbank heraus
        /// </summary>
        /// <returns>Lizenz</returns>
        public License loadFromDatabase(altatec.Database.Database database = null)
        {
            // Stays empty if firmaemis has no rows, which triggers the built-in fallback below.
            string str = string.Empty;
            try
            {
                // A missing column returns a License whose LicenseKey begins with '#', the same
                // prefix loadFromString treats as an error. Exceptions from these checks are
                // swallowed, and reading goes on.
                if (!MySql.existsTableAttribute("firmaemis", "Lizenz", database))
                    return new License { LicenseKey = "#Das Feld Lizenz wurde nicht gefunden! \nBitte führen Sie ein Serverupdate durch oder wenden Sie sich an Ihren altatec.administrator!" };
                if (!MySql.existsTableAttribute("firmaemis", "Validate", database))
                    return new License { LicenseKey = "#Das Feld Validate wurde nicht gefunden! \nBitte führen Sie ein Serverupdate durch oder wenden Sie sich an Ihren altatec.administrator!" };
            }
            catch
            {


            }
            // The optional database is used for the checks and this read. loadFromString
            // afterwards queries through its own default calls.
            using (DisposableContainer cont = MySql.GetContainer("SELECT Lizenz, Validate FROM firmaemis",database))
            {
                if (cont.Reader.HasRows)
                {
                    while (cont.Reader.Read())
                    {
                        str = cont.Reader["Lizenz"].ToString();
                        string firmaemislizenz = cont.Reader["Validate"].ToString();
                        if (!string.IsNullOrEmpty(firmaemislizenz))
                            firmaemislizenz = Strings.Entschluesseln(firmaemislizenz);
                        // Sets this instance's ExpirationDate; the License that is returned reads
                        // Validate again itself.
                        this.ExpirationDate = firmaemislizenz;
                    }
                }
            }

            // An empty Lizenz column falls back to the built-in key.
            if (string.IsNullOrEmpty(str))
                str = @"idDUqk/lIvn3PH/wKBHGe2ndSpMSYNdaNG2rptgiZ6pczhGBFS299dEUD1rRvIAiF0ZBwjnErBpdAYV2LDaQs9c25/HwUoyMQYl2arYHuym9NxnJae50bvmuOT0G9i6x1+blWcap/uDWeuqGwfiy8gE+/2t4GcTVOOeQKbrF2mw=#QwBvAG0AcABhAG4AeQBOAGEAbQBlACoARABFAE0ATwB8AEMAbwBtAHAAYQBuAHkAUAByAG8AZgBpAGwAZQAqAEQARQBNAE8AfABDAG8AbQBwAGEAbgB5AEUAbQBpAHMATgB1AG0AYgBlAHIAKgA5ADkAOQA5ADkAOQA5ADkAfABMAGkAYwBlAG4AcwBlAFQAeQBwAGUAKgBEAGUAdgBpAGMAZQB8AEEAUwBFACoAMQAqAFQAcgB1AGUAfABQAFMAUgAqADEAKgBUAHIAdQBlAHwASwBUAFYAKgAxACoAVAByAHUAZQB8AFIAVwBQACoAMQAqAFQAcgB1AGUAfABWAFMARAAqADEAKgBUAHIAdQBlAHwARABTAFAAKgAxACoAVAByAHUAZQB8AEQAUABEACoAMQAqAFQAcgB1AGUAfABEAFAAQgAqADEAKgBUAHIAdQBlAHwARQBBAEwAKgAxACoAVAByAHUAZQB8AEUAWABWACoAMQAqAFQAcgB1AGUAfABHAEwAUwAqADEAKgBUAHIAdQBlAHwAUwBXAFAAKgAxACoAVAByAHUAZQB8AFQATgBUACoAMQAqAFQAcgB1AGUAfABVAFAAUwAqADEAKgBUAHIAdQBlAHwAVgBMAE8AKgAxACoAVAByAHUAZQB8AEUATABWACoAMQAqAFQAcgB1AGUAfABFAFIAUAAqADEAKgBGAGEAbABzAGUAfAA="; ;

            // The returned object is new, and loadFromString also writes the key back through
            // saveToDatabase.
            return this.loadFromString(str);
        }
        /// <summary>
        /// Reads the license text kept in an address record's SonstigesMemo10 field and parses it
        /// without activation. With no matching row, an empty License is returned. If several rows
        /// match, the last one parsed wins.
        /// </summary>
        public License LoadCustomerLicense(long ALTATECNummer)
        {
            License license = new License();
            string lizenzenthal = string.Empty;
            // The number is a long, so the concatenation can only insert digits.
            using (DisposableContainer cont = MySql.GetContainer("SELECT SonstigesMemo10 FROM adressen WHERE EMISnummer = " + ALTATECNummer + ";"))
            {
                if (cont.Reader.HasRows)
                {
                    while (cont.Reader.Read())
                    {
                        lizenzenthal = cont.Reader["SonstigesMemo10"].ToString();
                        license = this.loadFromString_NoActivation(lizenzenthal);
                    }
                }
            }
            return license;
        }
        /// <summary>
        /// Returns an empty License unless both the directory and the file exist. A bare file name
        /// has an empty directory part, which Directory.Exists rejects, so it also gives an empty
        /// License.
        /// </summary>
        public License LoadCustomerLicense(string filePath)
        {
            License license = new License();
            if (Directory.Exists(Path.GetDirectoryName(filePath)))
            {
                if (File.Exists(filePath))
                {
                    string str = new TextFile().ReadFile(filePath);
                    license = this.loadFromString_NoActivation(str);
                }
            }
            return license;
        }

        /// <summary>
        /// Quotes a string by the usual Windows command-line rules so that it arrives as exactly
        /// one argument. Backslashes are counted and written out only when the next character shows
        /// how many are needed.
        /// </summary>
        private static string QuoteArgument(string argument)
        {
            StringBuilder sb = new StringBuilder("\"");
            int backslashes = 0;
            foreach (char c in argument)
            {
                // Backslashes are held back, because their count must double when a quote or the
                // closing quote follows.
                if (c == '\\')
                {
                    backslashes++;
                    continue;
                }
                // Before a quote, n pending backslashes become 2n+1: a\"b is written as a\\\"b, so
                // the quote stays literal. Before any other character they are copied unchanged.
                if (c == '"')
                    sb.Append('\\', backslashes * 2 + 1);
                else
                    sb.Append('\\', backslashes);
                backslashes = 0;
                sb.Append(c);
            }
            // Trailing backslashes are doubled so the closing quote is not escaped: ab\ becomes
            // "ab\\".
            sb.Append('\\', backslashes * 2);
            sb.Append('"');
            return sb.ToString();
        }

        #endregion

        #region | Saving |
        /// <summary>
        /// speichert Lizenz in Datenbank
        /// </summary>
        public bool saveToDatabase(string connectionString)
        {
            string query = string.Empty;
            // The key is escaped for MySQL. With no WHERE clause, the update sets Lizenz on every
            // firmaemis row.
            query = string.Format("UPDATE firmaemis SET Lizenz = '{0}';", global::MySql.Data.MySqlClient.MySqlHelper.EscapeString(this.LicenseKey));
            // Convert.ToBoolean maps a nonzero numeric result to true and zero to false.
            return Convert.ToBoolean(MySql.ExecuteNonQuery(query, null));
        }

        /// <summary>
        /// speichert Lizenz in Datei
        /// </summary>
        /// <param name="filePath">Dateipfad der Lizenz</param>
        public void saveToFile(string filePath)
        {
            // Creates the folder that LicensePath names if it is missing, then overwrites the file
            // with the raw key.
            if (!Directory.Exists(Path.GetDirectoryName(this.LicensePath)))
            {
                Directory.CreateDirectory(Path.GetDirectoryName(this.LicensePath));
            }
            using (StreamWriter writer = new StreamWriter(this.LicensePath, false))
            {
                writer.Write(this.LicenseKey);
            }
        }
        #endregion

        #region | Creating
        /// <summary>
        /// erzeugt den LicenseKey
        /// </summary>
        /// <param name="privateKey">Private Key</param>
        public void createLicenseKey(string privateKey)
        {
            // Throws before serialising if the name, profile, modules or ALTATEC number are missing.
            this.checkLicense();

            //Module serialisieren
            string licenseKeyString = string.Empty;
            // Builds text such as
            // "CompanyName*Acme|CompanyProfile*P|CompanyAltatecNumber*7|LicenseType*User|AB*2*False|".
            // Values must not contain '|' or '*', because the parser splits on them.
            licenseKeyString += "CompanyName*" + this.CompanyName + "|";
            licenseKeyString += "CompanyProfile*" + this.CompanyProfile + "|";
            licenseKeyString += "CompanyAltatecNumber*" + this.AltatecNummer.ToString() + "|";
            // The enum name is written ("User" or "Device"), which is what the parser's
            // LicenseType switch compares.
            licenseKeyString += "LicenseType*" + this.LicenseType + "|";
            foreach (Module m in this.CompanyLicenseModules)
            {
                // Each module is written as token, count and global flag. Company modules come
                // first, then the assignable ones.
                licenseKeyString += m.Token + "*" + m.Count + "*" + m.IsGlobal.ToString() + "|";
            }
            foreach (Module m in this.ClassifiableLicenseModules)
            {
                licenseKeyString += m.Token + "*" + m.Count + "*" + m.IsGlobal.ToString() + "|";
            }
            //Lizenz Verschlüsseln
            this.LicenseKey = LicensingTools.GenerateLicense(privateKey, licenseKeyString);
        }

        /// <summary>
        /// prüft die Einstellungen in der Lizenz
        /// </summary>
        /// <returns>Lizenz gültig?</returns>
        public bool checkLicense()
        {
            //prüfen ob Name vorhanden
            if (String.IsNullOrEmpty(this.CompanyName.Trim()))
                throw new Exception("Es wurde noch kein Firmenname angegeben!");

            //prüfen ob Profil vorhanden
            if (String.IsNullOrEmpty(this.CompanyProfile.Trim()))
                throw new Exception("Es wurde noch kein Firmenschalter angegeben!");

            //prüfen ob Module vorhanden
            if (this.ClassifiableLicenseModules.Count == 0 && this.CompanyLicenseModules.Count == 0)
                throw new Exception("Es wurden noch keine Module angegeben!");

            //prüfen ob ALTATEC-Nummer vorhanden
            if (this.AltatecNummer == "" || this.AltatecNummer == null)
                throw new Exception("Es wurde noch keine ALTATECNummer angegeben!");

            // Reached only when all four checks pass. Each failure throws instead of returning
            // false, and the first failing check wins.
            return true;
        }
        #endregion

        /// <summary>
        /// Prüft ob autorisierter Anwender die Lizenz hält
        /// </summary>
        /// <param name="module">zu prüfendes Modul</param>
        /// <returns>Anwender kann Modul benutzen</returns>
        public bool canAccessModule(string module)
        {
            // Counts how many cached sessions carry the module. A module listed in the license is
            // allowed while that count is below its Count. ZLI has its own per-user rule. Any
            // module found in neither list is allowed.
            int moduleCountUser = 0; //Anzahl der Benutzer, in denen das Modul enthalten ist
            int moduleLicenceCount = 0; //Auflageanzahl, die dem aktuellen Anwender zugewiesen ist
            int moduleUserCurrent = 0; //Anzahl der Anmeldungen des aktuellen Anwenders
            if (this.loggedInUsers != null)
            {
                // Example: if three cached sessions each hold token "AB", moduleCountUser becomes
                // 3.
                foreach (LicenseEntity le in this.loggedInUsers)
                {
                    foreach (Module m in le.Modules)
                        if (m.Token == module) //Ermittlung der Anzahl der aktuellen Nutzung des Moduls
                            moduleCountUser++;
                }
            }

            if (this.loggedInUsers != null)
            {
                // Assignable modules are checked before company modules, and the first entry whose
                // token matches decides. With Count 3, two sessions allow access and three deny
                // it.
                foreach (Module comMod in this.ClassifiableLicenseModules)
                    if (comMod.Token == module)
                    {
                        if (moduleCountUser < comMod.Count) // Auflage und Ermittlung
                            return true;
                        else
                            return false;
                    }
                foreach (Module comMod in this.CompanyLicenseModules)
                    if (comMod.Token == module)
                    {
                        if (moduleCountUser < comMod.Count) // Auflage und Ermittlung
                            return true;
                        else
                            return false;
                    }
            }
            //Administrator-Zugriff nur für erlaubten Geräte
            if (module == "ZLI")
            {
                // Counts the cached sessions whose name equals the current username, and takes the
                // ZLI Count from those sessions; the last match wins. Two such sessions against a
                // Count of 1 give false.
                foreach (LicenseEntity le in this.loggedInUsers)
                {
                    if (le.Name == altatecClient.CurrentUser.Username)
                    {
                        moduleUserCurrent++;
                        foreach (Module m in le.Modules)
                            if (m.Token == module)
                                moduleLicenceCount = m.Count;
                    }
                }
                if (moduleUserCurrent < moduleLicenceCount)
                    return true;
                else
                    return false;
            }
            else
                return true;
        }

        #endregion
    }
}
