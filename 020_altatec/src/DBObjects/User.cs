/*
 * Maps the s_user table onto an Entity subclass: each instance describes one row, keyed by the
 * Nummer column. addAttributes registers every column name with its MySQL type under a lower-cased
 * key, and the base class receives the table and key names through the constructors. The username
 * constructor then runs its own SELECT and copies each registered column into both _dataCurrent
 * and Data. UserName reads back from Data. Columns added to the table only reach these collections
 * once they are listed in addAttributes, because the username loader reads exactly the registered
 * keys and nothing else.
 */
using System;
using MySql.Data.MySqlClient;

using altatec.Database.Entities;
using Attribute = altatec.Database.Entities.Attribute;

namespace altatec.DBObjects
{
    /// <summary>
    /// One row of s_user. The shared collections _attributes, _dataCurrent and Data come from
    /// Entity. The column list lives in addAttributes, and the username constructor fills the two
    /// data collections by walking the keys of that list.
    /// </summary>
    public class User : Entity
    {
        #region Properties
        /// <summary>
        /// Read-only access to the row's Username value, converted to text with ToString. It reads
        /// from Data, so it shows whatever a constructor or later code placed there under the key
        /// "Username". A missing or null entry surfaces here as whatever the Data indexer and
        /// ToString do with it.
        /// </summary>
        public String UserName
        {
            get 
            {
                return this.Data["Username"].ToString();
            }
        }
        #endregion

        #region Constructors
        /// <summary>
        /// Hands the table name "s_user", the key column "Nummer" and the given id to the Entity
        /// constructor. The other two constructors chain here with -1, so any change to these names
        /// affects every way of building a User. Both names must also agree with the hard-coded
        /// SELECT in the username constructor and with the "Nummer" entry in addAttributes.
        /// </summary>
        public User(int id)
            : base("s_user", "Nummer", id)
        {
        }

        /// <summary>
        /// Looks a user up by name instead of by key. The base part is first built with id -1
        /// through the chained constructor. The row is then loaded directly from the reader, with
        /// each registered attribute copied into both _dataCurrent and Data.
        /// </summary>
        public User(String userName)
            : this(-1)
        {
            // Runs _init after the chained User(-1) has finished and before any value is added.
            // The loop below therefore adds into the collections in the state _init leaves them,
            // which is what the two Add calls rely on.
            this._init();
            // The name is passed through MySqlHelper.EscapeString before being formatted into the
            // quoted literal. For a name such as ab'c the quote gains a backslash, giving SELECT *
            // FROM s_user WHERE Username='ab\'c'. A null name is replaced with String.Empty first,
            // so the query becomes Username='' and escaping never receives null.
            MySqlDataReader dataReader = Core.DB.ExecuteReader(String.Format("SELECT * FROM s_user WHERE Username='{0}'", MySqlHelper.EscapeString(userName ?? String.Empty)));

            // When no row matches, the whole copy step is skipped. _dataCurrent and Data then stay
            // as _init left them, and the reader is still closed below.
            if (dataReader.HasRows)
            {
                // Every matching row is visited, not only the first. With two rows sharing one
                // username, the second pass adds the same attribute names again. Whatever the
                // collections do with a repeated key, any exception is caught per attribute by the
                // handler below.
                while (dataReader.Read())
                {
                    // The keys come from addAttributes and are lower-case, for example "nummer" or
                    // "p_e-mail". Each key is used both as the column name for the reader lookup
                    // and as the key stored in the two collections. As a result, the loaded values
                    // sit under lower-case names.
                    foreach (String attribute_name in this._attributes.Keys)
                    {
                        // The try wraps each attribute on its own, so one failing column does not
                        // stop the rest from loading. An example is a registered name that the
                        // result set lacks, where MySqlDataReader's string indexer throws. If the
                        // first Add succeeds and the second throws, the value ends up only in
                        // _dataCurrent.
                        try
                        {
                            // The same reader value is written to _dataCurrent and to Data. Both
                            // collections therefore start out holding identical values for every
                            // attribute that loaded without an exception.
                            this._dataCurrent.Add(attribute_name, dataReader[attribute_name]);
                            this.Data.Add(attribute_name, dataReader[attribute_name]);
                        }
                        catch (Exception ex)
                        {
                            // A failure is reported only as its message on the console. The
                            // constructor carries on with the next attribute and never rethrows,
                            // so callers cannot tell a partial load from a full one.
                            Console.WriteLine(ex.Message);
                        }
                        
                    }
                }
            }
            // Closes the reader once all rows are consumed. This line is reached on both the found
            // and the not-found path, because only the per-attribute step has a handler.
            dataReader.Close();
        }

        /// <summary>
        /// Parameterless form, equivalent to User(-1): the base receives the same table, key column
        /// and id -1, and no query is run here.
        /// </summary>
        public User()
            : this(-1)
        {
        }
        #endregion

        #region Static Methods
        public static Int64 getUserIDByName(String userName)
        {
            return -1;
        }
        #endregion

        #region Override Methods
        /// <summary>
        /// Fills _attributes with one entry per s_user column. Each key is the column name
        /// lower-cased with ToLower, and each value is an Attribute built from null, the exact
        /// column name and its MySqlDbType. The username constructor walks these keys to decide
        /// which columns to read, so adding, removing or renaming an entry here changes what gets
        /// loaded. A name missing from the table only shows up later as a console message during
        /// loading.
        /// </summary>
        protected override void addAttributes()
        {
            // Nummer is the key column that the constructors give to the base class, and it is
            // registered here as Int32. Its key is "nummer", while the base class receives the
            // mixed-case "Nummer".
            this._attributes.Add("Nummer".ToLower(),new Attribute(null,"Nummer",MySqlDbType.Int32));
            // Registered under the key "username". UserName reads Data with the capitalised
            // "Username", so it depends on how Data treats the case of its keys.
            this._attributes.Add("Username".ToLower(),new Attribute(null,"Username",MySqlDbType.VarChar));
            this._attributes.Add("Titel".ToLower(),new Attribute(null,"Titel",MySqlDbType.VarChar));
            this._attributes.Add("Passwort".ToLower(),new Attribute(null,"Passwort",MySqlDbType.VarChar));
            this._attributes.Add("StandardSprache".ToLower(),new Attribute(null,"StandardSprache",MySqlDbType.VarChar));
            this._attributes.Add("HomePfad".ToLower(),new Attribute(null,"HomePfad",MySqlDbType.VarChar));
            this._attributes.Add("Telefon".ToLower(),new Attribute(null,"Telefon",MySqlDbType.VarChar));
            this._attributes.Add("Telefax".ToLower(),new Attribute(null,"Telefax",MySqlDbType.VarChar));
            this._attributes.Add("Mobil".ToLower(),new Attribute(null,"Mobil",MySqlDbType.VarChar));
            this._attributes.Add("UserEMail".ToLower(),new Attribute(null,"UserEMail",MySqlDbType.VarChar));
            // The columns from here on that are typed Int16 mostly hold small integer values; this
            // entry and the ones after it use that type. The type is only declared here, and the
            // reader returns whatever value the database delivers for the column.
            this._attributes.Add("Admin".ToLower(),new Attribute(null,"Admin",MySqlDbType.Int16));
            this._attributes.Add("Aussendienst".ToLower(),new Attribute(null,"Aussendienst",MySqlDbType.Int32));
            this._attributes.Add("Durchwahl".ToLower(),new Attribute(null,"Durchwahl",MySqlDbType.VarChar));
            this._attributes.Add("Serienbrief".ToLower(),new Attribute(null,"Serienbrief",MySqlDbType.Int16));
            this._attributes.Add("LoeschenMoeglich".ToLower(),new Attribute(null,"LoeschenMoeglich",MySqlDbType.Int16));
            this._attributes.Add("DemoUser".ToLower(),new Attribute(null,"DemoUser",MySqlDbType.Int16));
            this._attributes.Add("AdressenEditieren".ToLower(),new Attribute(null,"AdressenEditieren",MySqlDbType.Int16));
            this._attributes.Add("GespraechsnotizenEditieren".ToLower(),new Attribute(null,"GespraechsnotizenEditieren",MySqlDbType.Int16));
            this._attributes.Add("P_Strasse".ToLower(),new Attribute(null,"P_Strasse",MySqlDbType.VarChar));
            this._attributes.Add("P_Land".ToLower(),new Attribute(null,"P_Land",MySqlDbType.VarChar));
            this._attributes.Add("P_PLZ".ToLower(),new Attribute(null,"P_PLZ",MySqlDbType.VarChar));
            this._attributes.Add("P_Ort".ToLower(),new Attribute(null,"P_Ort",MySqlDbType.VarChar));
            // P_Bemerkung is the first LongText column in the list. The others are PinBoard,
            // Unterschrift, HTMLEmailText and UnterschriftEnglisch, while most text columns are
            // VarChar.
            this._attributes.Add("P_Bemerkung".ToLower(),new Attribute(null,"P_Bemerkung",MySqlDbType.LongText));
            this._attributes.Add("P_Telefon".ToLower(),new Attribute(null,"P_Telefon",MySqlDbType.VarChar));
            this._attributes.Add("P_Telefax".ToLower(),new Attribute(null,"P_Telefax",MySqlDbType.VarChar));
            // The column name P_E-Mail contains a hyphen. Lower-cased it becomes "p_e-mail", and
            // it is used unchanged as the reader's column name.
            this._attributes.Add("P_E-Mail".ToLower(),new Attribute(null,"P_E-Mail",MySqlDbType.VarChar));
            this._attributes.Add("P_Internet".ToLower(),new Attribute(null,"P_Internet",MySqlDbType.VarChar));
            this._attributes.Add("P_Mobil".ToLower(),new Attribute(null,"P_Mobil",MySqlDbType.VarChar));
            this._attributes.Add("Bild".ToLower(),new Attribute(null,"Bild",MySqlDbType.VarChar));
            this._attributes.Add("PAdresse".ToLower(),new Attribute(null,"PAdresse",MySqlDbType.Int16));
            // Geburtstag is the only column registered as DateTime. Other date-like columns
            // further down, such as Eintrittdatum and Austrittdatum, are registered as VarChar.
            this._attributes.Add("Geburtstag".ToLower(),new Attribute(null,"Geburtstag",MySqlDbType.DateTime));
            this._attributes.Add("AuftragEditJN".ToLower(),new Attribute(null,"AuftragEditJN",MySqlDbType.Int16));
            this._attributes.Add("AuftragViewJN".ToLower(),new Attribute(null,"AuftragViewJN",MySqlDbType.Int16));
            this._attributes.Add("PinBoard".ToLower(),new Attribute(null,"PinBoard",MySqlDbType.LongText));
            this._attributes.Add("IPAdresse".ToLower(),new Attribute(null,"IPAdresse",MySqlDbType.VarChar));
            this._attributes.Add("PortNummer".ToLower(),new Attribute(null,"PortNummer",MySqlDbType.VarChar));
            this._attributes.Add("GebText".ToLower(),new Attribute(null,"GebText",MySqlDbType.VarChar));
            this._attributes.Add("Farbe".ToLower(),new Attribute(null,"Farbe",MySqlDbType.VarChar));
            this._attributes.Add("UrlaubAdmin".ToLower(),new Attribute(null,"UrlaubAdmin",MySqlDbType.Int16));
            // Recht1 through Recht30 are thirty consecutive Int16 columns. Numbering resumes with
            // Recht31 through Recht40 further down, and Recht41 appears alone near the end, so
            // these entries are not in one block.
            this._attributes.Add("Recht1".ToLower(),new Attribute(null,"Recht1",MySqlDbType.Int16));
            this._attributes.Add("Recht2".ToLower(),new Attribute(null,"Recht2",MySqlDbType.Int16));
            this._attributes.Add("Recht3".ToLower(),new Attribute(null,"Recht3",MySqlDbType.Int16));
            this._attributes.Add("Recht4".ToLower(),new Attribute(null,"Recht4",MySqlDbType.Int16));
            this._attributes.Add("Recht5".ToLower(),new Attribute(null,"Recht5",MySqlDbType.Int16));
            this._attributes.Add("Recht6".ToLower(),new Attribute(null,"Recht6",MySqlDbType.Int16));
            this._attributes.Add("Recht7".ToLower(),new Attribute(null,"Recht7",MySqlDbType.Int16));
            this._attributes.Add("Recht8".ToLower(),new Attribute(null,"Recht8",MySqlDbType.Int16));
            this._attributes.Add("Recht9".ToLower(),new Attribute(null,"Recht9",MySqlDbType.Int16));
            this._attributes.Add("Recht10".ToLower(),new Attribute(null,"Recht10",MySqlDbType.Int16));
            this._attributes.Add("Recht11".ToLower(),new Attribute(null,"Recht11",MySqlDbType.Int16));
            this._attributes.Add("Recht12".ToLower(),new Attribute(null,"Recht12",MySqlDbType.Int16));
            this._attributes.Add("Recht13".ToLower(),new Attribute(null,"Recht13",MySqlDbType.Int16));
            this._attributes.Add("Recht14".ToLower(),new Attribute(null,"Recht14",MySqlDbType.Int16));
            this._attributes.Add("Recht15".ToLower(),new Attribute(null,"Recht15",MySqlDbType.Int16));
            this._attributes.Add("Recht16".ToLower(),new Attribute(null,"Recht16",MySqlDbType.Int16));
            this._attributes.Add("Recht17".ToLower(),new Attribute(null,"Recht17",MySqlDbType.Int16));
            this._attributes.Add("Recht18".ToLower(),new Attribute(null,"Recht18",MySqlDbType.Int16));
            this._attributes.Add("Recht19".ToLower(),new Attribute(null,"Recht19",MySqlDbType.Int16));
            this._attributes.Add("Recht20".ToLower(),new Attribute(null,"Recht20",MySqlDbType.Int16));
            this._attributes.Add("Recht21".ToLower(),new Attribute(null,"Recht21",MySqlDbType.Int16));
            this._attributes.Add("Recht22".ToLower(),new Attribute(null,"Recht22",MySqlDbType.Int16));
            this._attributes.Add("Recht23".ToLower(),new Attribute(null,"Recht23",MySqlDbType.Int16));
            this._attributes.Add("Recht24".ToLower(),new Attribute(null,"Recht24",MySqlDbType.Int16));
            this._attributes.Add("Recht25".ToLower(),new Attribute(null,"Recht25",MySqlDbType.Int16));
            this._attributes.Add("Recht26".ToLower(),new Attribute(null,"Recht26",MySqlDbType.Int16));
            this._attributes.Add("Recht27".ToLower(),new Attribute(null,"Recht27",MySqlDbType.Int16));
            this._attributes.Add("Recht28".ToLower(),new Attribute(null,"Recht28",MySqlDbType.Int16));
            this._attributes.Add("Recht29".ToLower(),new Attribute(null,"Recht29",MySqlDbType.Int16));
            this._attributes.Add("Recht30".ToLower(),new Attribute(null,"Recht30",MySqlDbType.Int16));
            // SicherheitsStufe is registered as Int16, while SSicherheitsstufe a few lines below
            // is VarChar. Their lower-case keys, "sicherheitsstufe" and "ssicherheitsstufe",
            // differ by the leading s.
            this._attributes.Add("SicherheitsStufe".ToLower(),new Attribute(null,"SicherheitsStufe",MySqlDbType.Int16));
            this._attributes.Add("Unterschrift".ToLower(),new Attribute(null,"Unterschrift",MySqlDbType.LongText));
            this._attributes.Add("BarCode".ToLower(),new Attribute(null,"BarCode",MySqlDbType.VarChar));
            this._attributes.Add("BarCode2".ToLower(),new Attribute(null,"BarCode2",MySqlDbType.VarChar));
            this._attributes.Add("MandantArtikel".ToLower(),new Attribute(null,"MandantArtikel",MySqlDbType.VarChar));
            this._attributes.Add("Zeichen".ToLower(),new Attribute(null,"Zeichen",MySqlDbType.VarChar));
            this._attributes.Add("SSicherheitsstufe".ToLower(),new Attribute(null,"SSicherheitsstufe",MySqlDbType.VarChar));
            this._attributes.Add("SMSAntwort".ToLower(),new Attribute(null,"SMSAntwort",MySqlDbType.VarChar));
            // IPAdressen sits next to IPAdresse further up. After lower-casing, their keys are
            // "ipadressen" and "ipadresse", which are distinct.
            this._attributes.Add("IPAdressen".ToLower(),new Attribute(null,"IPAdressen",MySqlDbType.VarChar));
            this._attributes.Add("PinboardSecJN".ToLower(),new Attribute(null,"PinboardSecJN",MySqlDbType.VarChar));
            this._attributes.Add("PinboardSecPWD".ToLower(),new Attribute(null,"PinboardSecPWD",MySqlDbType.VarChar));
            this._attributes.Add("Anrede".ToLower(),new Attribute(null,"Anrede",MySqlDbType.VarChar));
            // WG01 through WG20 are twenty Double columns, each with a zero-padded two-digit
            // suffix, so their keys run from "wg01" to "wg20".
            this._attributes.Add("WG01".ToLower(),new Attribute(null,"WG01",MySqlDbType.Double));
            this._attributes.Add("WG02".ToLower(),new Attribute(null,"WG02",MySqlDbType.Double));
            this._attributes.Add("WG03".ToLower(),new Attribute(null,"WG03",MySqlDbType.Double));
            this._attributes.Add("WG04".ToLower(),new Attribute(null,"WG04",MySqlDbType.Double));
            this._attributes.Add("WG05".ToLower(),new Attribute(null,"WG05",MySqlDbType.Double));
            this._attributes.Add("WG06".ToLower(),new Attribute(null,"WG06",MySqlDbType.Double));
            this._attributes.Add("WG07".ToLower(),new Attribute(null,"WG07",MySqlDbType.Double));
            this._attributes.Add("WG08".ToLower(),new Attribute(null,"WG08",MySqlDbType.Double));
            this._attributes.Add("WG09".ToLower(),new Attribute(null,"WG09",MySqlDbType.Double));
            this._attributes.Add("WG10".ToLower(),new Attribute(null,"WG10",MySqlDbType.Double));
            this._attributes.Add("WG11".ToLower(),new Attribute(null,"WG11",MySqlDbType.Double));
            this._attributes.Add("WG12".ToLower(),new Attribute(null,"WG12",MySqlDbType.Double));
            this._attributes.Add("WG13".ToLower(),new Attribute(null,"WG13",MySqlDbType.Double));
            this._attributes.Add("WG14".ToLower(),new Attribute(null,"WG14",MySqlDbType.Double));
            this._attributes.Add("WG15".ToLower(),new Attribute(null,"WG15",MySqlDbType.Double));
            this._attributes.Add("WG16".ToLower(),new Attribute(null,"WG16",MySqlDbType.Double));
            this._attributes.Add("WG17".ToLower(),new Attribute(null,"WG17",MySqlDbType.Double));
            this._attributes.Add("WG18".ToLower(),new Attribute(null,"WG18",MySqlDbType.Double));
            this._attributes.Add("WG19".ToLower(),new Attribute(null,"WG19",MySqlDbType.Double));
            this._attributes.Add("WG20".ToLower(),new Attribute(null,"WG20",MySqlDbType.Double));
            // EmailAdr1 through EmailAdr5 are five VarChar columns. They are separate from
            // UserEMail and P_E-Mail registered above.
            this._attributes.Add("EmailAdr1".ToLower(),new Attribute(null,"EmailAdr1",MySqlDbType.VarChar));
            this._attributes.Add("EmailAdr2".ToLower(),new Attribute(null,"EmailAdr2",MySqlDbType.VarChar));
            this._attributes.Add("EmailAdr3".ToLower(),new Attribute(null,"EmailAdr3",MySqlDbType.VarChar));
            this._attributes.Add("EmailAdr4".ToLower(),new Attribute(null,"EmailAdr4",MySqlDbType.VarChar));
            this._attributes.Add("EmailAdr5".ToLower(),new Attribute(null,"EmailAdr5",MySqlDbType.VarChar));
            this._attributes.Add("FB1".ToLower(),new Attribute(null,"FB1",MySqlDbType.VarChar));
            this._attributes.Add("FB2".ToLower(),new Attribute(null,"FB2",MySqlDbType.VarChar));
            this._attributes.Add("Strasse".ToLower(),new Attribute(null,"Strasse",MySqlDbType.VarChar));
            this._attributes.Add("Land".ToLower(),new Attribute(null,"Land",MySqlDbType.VarChar));
            this._attributes.Add("PLZ".ToLower(),new Attribute(null,"PLZ",MySqlDbType.VarChar));
            this._attributes.Add("Ort".ToLower(),new Attribute(null,"Ort",MySqlDbType.VarChar));
            // Sort is registered as Int32 rather than the Int16 used by most integer flags.
            // Aussendienst and the Controling counters below share this Int32 type.
            this._attributes.Add("Sort".ToLower(),new Attribute(null,"Sort",MySqlDbType.Int32));
            this._attributes.Add("HTMLEmailText".ToLower(),new Attribute(null,"HTMLEmailText",MySqlDbType.LongText));
            // These five POP3 columns are plain VarChar, including POP3Password. The EPOP3 group
            // further down follows the same pattern with three columns.
            this._attributes.Add("POP3Server".ToLower(),new Attribute(null,"POP3Server",MySqlDbType.VarChar));
            this._attributes.Add("POP3MailFrom".ToLower(),new Attribute(null,"POP3MailFrom",MySqlDbType.VarChar));
            this._attributes.Add("POP3Username".ToLower(),new Attribute(null,"POP3Username",MySqlDbType.VarChar));
            this._attributes.Add("POP3UsernameAntwort".ToLower(),new Attribute(null,"POP3UsernameAntwort",MySqlDbType.VarChar));
            this._attributes.Add("POP3Password".ToLower(),new Attribute(null,"POP3Password",MySqlDbType.VarChar));
            this._attributes.Add("Abteilung".ToLower(),new Attribute(null,"Abteilung",MySqlDbType.VarChar));
            this._attributes.Add("SMSUsername".ToLower(),new Attribute(null,"SMSUsername",MySqlDbType.VarChar));
            this._attributes.Add("SMSKennwort".ToLower(),new Attribute(null,"SMSKennwort",MySqlDbType.VarChar));
            // ControlingWV through ControlingJN are Int32, while the following
            // ControlingAuftragNetto through ControlingAngebotWertung are Double. Both groups
            // share the "controling" prefix in their keys.
            this._attributes.Add("ControlingWV".ToLower(),new Attribute(null,"ControlingWV",MySqlDbType.Int32));
            this._attributes.Add("ControlingGN".ToLower(),new Attribute(null,"ControlingGN",MySqlDbType.Int32));
            this._attributes.Add("ControlingBB".ToLower(),new Attribute(null,"ControlingBB",MySqlDbType.Int32));
            this._attributes.Add("ControlingKorr".ToLower(),new Attribute(null,"ControlingKorr",MySqlDbType.Int32));
            this._attributes.Add("ControlingTelAn".ToLower(),new Attribute(null,"ControlingTelAn",MySqlDbType.Int32));
            this._attributes.Add("ControlingTelAb".ToLower(),new Attribute(null,"ControlingTelAb",MySqlDbType.Int32));
            this._attributes.Add("ControlingAuftrag".ToLower(),new Attribute(null,"ControlingAuftrag",MySqlDbType.Int32));
            this._attributes.Add("ControlingAngebot".ToLower(),new Attribute(null,"ControlingAngebot",MySqlDbType.Int32));
            this._attributes.Add("ControlingBestell".ToLower(),new Attribute(null,"ControlingBestell",MySqlDbType.Int32));
            this._attributes.Add("ControlingJN".ToLower(),new Attribute(null,"ControlingJN",MySqlDbType.Int32));
            this._attributes.Add("ControlingAuftragNetto".ToLower(),new Attribute(null,"ControlingAuftragNetto",MySqlDbType.Double));
            this._attributes.Add("ControlingAuftragMarge".ToLower(),new Attribute(null,"ControlingAuftragMarge",MySqlDbType.Double));
            this._attributes.Add("ControlingAngebotNetto".ToLower(),new Attribute(null,"ControlingAngebotNetto",MySqlDbType.Double));
            this._attributes.Add("ControlingAngebotMarge".ToLower(),new Attribute(null,"ControlingAngebotMarge",MySqlDbType.Double));
            this._attributes.Add("ControlingAngebotWertung".ToLower(),new Attribute(null,"ControlingAngebotWertung",MySqlDbType.Double));
            // From Stundensatz onward, many values that look numeric or date-like are registered
            // as VarChar. Examples are Eintrittdatum, TaeglicheArbeitszeit, Resturlaub and
            // UrlaubProJahr, so code reading them gets whatever the reader returns for those
            // columns.
            this._attributes.Add("Stundensatz".ToLower(),new Attribute(null,"Stundensatz",MySqlDbType.VarChar));
            this._attributes.Add("GehaltArt".ToLower(),new Attribute(null,"GehaltArt",MySqlDbType.VarChar));
            this._attributes.Add("Bank".ToLower(),new Attribute(null,"Bank",MySqlDbType.VarChar));
            this._attributes.Add("KontoInhaber".ToLower(),new Attribute(null,"KontoInhaber",MySqlDbType.VarChar));
            this._attributes.Add("BLZ".ToLower(),new Attribute(null,"BLZ",MySqlDbType.VarChar));
            this._attributes.Add("Kontonummer".ToLower(),new Attribute(null,"Kontonummer",MySqlDbType.VarChar));
            this._attributes.Add("Sozialversicherungsnummer".ToLower(),new Attribute(null,"Sozialversicherungsnummer",MySqlDbType.VarChar));
            this._attributes.Add("Notfall".ToLower(),new Attribute(null,"Notfall",MySqlDbType.VarChar));
            this._attributes.Add("GesunheitlicheVermerke".ToLower(),new Attribute(null,"GesunheitlicheVermerke",MySqlDbType.VarChar));
            this._attributes.Add("Ausbildung".ToLower(),new Attribute(null,"Ausbildung",MySqlDbType.VarChar));
            this._attributes.Add("Eintrittdatum".ToLower(),new Attribute(null,"Eintrittdatum",MySqlDbType.VarChar));
            this._attributes.Add("Austrittdatum".ToLower(),new Attribute(null,"Austrittdatum",MySqlDbType.VarChar));
            this._attributes.Add("Austrittsgrund".ToLower(),new Attribute(null,"Austrittsgrund",MySqlDbType.VarChar));
            this._attributes.Add("TaeglicheArbeitszeit".ToLower(),new Attribute(null,"TaeglicheArbeitszeit",MySqlDbType.VarChar));
            this._attributes.Add("WoechentlicheArbeitszeit".ToLower(),new Attribute(null,"WoechentlicheArbeitszeit",MySqlDbType.VarChar));
            this._attributes.Add("Resturlaub".ToLower(),new Attribute(null,"Resturlaub",MySqlDbType.VarChar));
            this._attributes.Add("Urlaub".ToLower(),new Attribute(null,"Urlaub",MySqlDbType.VarChar));
            this._attributes.Add("Urlaubgenommen".ToLower(),new Attribute(null,"Urlaubgenommen",MySqlDbType.VarChar));
            this._attributes.Add("Staatsangehoerigkeit".ToLower(),new Attribute(null,"Staatsangehoerigkeit",MySqlDbType.VarChar));
            this._attributes.Add("Foto".ToLower(),new Attribute(null,"Foto",MySqlDbType.VarChar));
            this._attributes.Add("UnterschriftEnglisch".ToLower(),new Attribute(null,"UnterschriftEnglisch",MySqlDbType.LongText));
            this._attributes.Add("BeanspruchterUrlaub".ToLower(),new Attribute(null,"BeanspruchterUrlaub",MySqlDbType.VarChar));
            this._attributes.Add("ResturlaubVJ".ToLower(),new Attribute(null,"ResturlaubVJ",MySqlDbType.VarChar));
            this._attributes.Add("UrlaubProJahr".ToLower(),new Attribute(null,"UrlaubProJahr",MySqlDbType.VarChar));
            this._attributes.Add("EPOP3Server".ToLower(),new Attribute(null,"EPOP3Server",MySqlDbType.VarChar));
            this._attributes.Add("EPOP3Username".ToLower(),new Attribute(null,"EPOP3Username",MySqlDbType.VarChar));
            this._attributes.Add("EPOP3Password".ToLower(),new Attribute(null,"EPOP3Password",MySqlDbType.VarChar));
            // ALTATECMailJN lower-cases to "altatecmailjn". Like the other JN-suffixed entries
            // here, it is typed Int16.
            this._attributes.Add("ALTATECMailJN".ToLower(),new Attribute(null,"ALTATECMailJN",MySqlDbType.Int16));
            // dFeld1 through dFeld8 are eight Double columns. Their lower-case keys are "dfeld1"
            // to "dfeld8".
            this._attributes.Add("dFeld1".ToLower(),new Attribute(null,"dFeld1",MySqlDbType.Double));
            this._attributes.Add("dFeld2".ToLower(),new Attribute(null,"dFeld2",MySqlDbType.Double));
            this._attributes.Add("dFeld3".ToLower(),new Attribute(null,"dFeld3",MySqlDbType.Double));
            this._attributes.Add("dFeld4".ToLower(),new Attribute(null,"dFeld4",MySqlDbType.Double));
            this._attributes.Add("dFeld5".ToLower(),new Attribute(null,"dFeld5",MySqlDbType.Double));
            this._attributes.Add("dFeld6".ToLower(),new Attribute(null,"dFeld6",MySqlDbType.Double));
            this._attributes.Add("dFeld7".ToLower(),new Attribute(null,"dFeld7",MySqlDbType.Double));
            this._attributes.Add("dFeld8".ToLower(),new Attribute(null,"dFeld8",MySqlDbType.Double));
            // Recht31 through Recht40 continue the Int16 numbering started by Recht1 through
            // Recht30 above.
            this._attributes.Add("Recht31".ToLower(),new Attribute(null,"Recht31",MySqlDbType.Int16));
            this._attributes.Add("Recht32".ToLower(),new Attribute(null,"Recht32",MySqlDbType.Int16));
            this._attributes.Add("Recht33".ToLower(),new Attribute(null,"Recht33",MySqlDbType.Int16));
            this._attributes.Add("Recht34".ToLower(),new Attribute(null,"Recht34",MySqlDbType.Int16));
            this._attributes.Add("Recht35".ToLower(),new Attribute(null,"Recht35",MySqlDbType.Int16));
            this._attributes.Add("Recht36".ToLower(),new Attribute(null,"Recht36",MySqlDbType.Int16));
            this._attributes.Add("Recht37".ToLower(),new Attribute(null,"Recht37",MySqlDbType.Int16));
            this._attributes.Add("Recht38".ToLower(),new Attribute(null,"Recht38",MySqlDbType.Int16));
            this._attributes.Add("Recht39".ToLower(),new Attribute(null,"Recht39",MySqlDbType.Int16));
            this._attributes.Add("Recht40".ToLower(),new Attribute(null,"Recht40",MySqlDbType.Int16));
            this._attributes.Add("NurVtrAdressenJN".ToLower(),new Attribute(null,"NurVtrAdressenJN",MySqlDbType.Int16));
            this._attributes.Add("NurVtrAuftragJN".ToLower(),new Attribute(null,"NurVtrAuftragJN",MySqlDbType.Int16));
            // LoeschenMoeglichASP and LoeschenMoeglichAdr extend the earlier LoeschenMoeglich
            // column. All three keys are distinct after lower-casing.
            this._attributes.Add("LoeschenMoeglichASP".ToLower(),new Attribute(null,"LoeschenMoeglichASP",MySqlDbType.Int16));
            this._attributes.Add("LoeschenMoeglichAdr".ToLower(),new Attribute(null,"LoeschenMoeglichAdr",MySqlDbType.Int16));
            this._attributes.Add("ArtikelstammReadOnly".ToLower(),new Attribute(null,"ArtikelstammReadOnly",MySqlDbType.Int16));
            this._attributes.Add("NurVtrAngebotJN".ToLower(),new Attribute(null,"NurVtrAngebotJN",MySqlDbType.Int16));
            this._attributes.Add("UrlaubsAnsprEintrJahr".ToLower(),new Attribute(null,"UrlaubsAnsprEintrJahr",MySqlDbType.VarChar));
            this._attributes.Add("UrlaubsAnsprAustrJahr".ToLower(),new Attribute(null,"UrlaubsAnsprAustrJahr",MySqlDbType.VarChar));
            this._attributes.Add("UrlaubsAnsprEinstieg".ToLower(),new Attribute(null,"UrlaubsAnsprEinstieg",MySqlDbType.VarChar));
            this._attributes.Add("UrlaubsAnsprEinstiegJahr".ToLower(),new Attribute(null,"UrlaubsAnsprEinstiegJahr",MySqlDbType.VarChar));
            this._attributes.Add("AnwenderInaktiv".ToLower(),new Attribute(null,"AnwenderInaktiv",MySqlDbType.Int16));
            // Provision is a Double, while ProvisionZ just below is VarChar, even though the two
            // names differ only by a trailing letter.
            this._attributes.Add("Provision".ToLower(),new Attribute(null,"Provision",MySqlDbType.Double));
            this._attributes.Add("ProvisionZ".ToLower(),new Attribute(null,"ProvisionZ",MySqlDbType.VarChar));
            this._attributes.Add("KreditwJN".ToLower(),new Attribute(null,"KreditwJN",MySqlDbType.Int16));
            this._attributes.Add("ASPBildJN".ToLower(),new Attribute(null,"ASPBildJN",MySqlDbType.Int16));
            this._attributes.Add("ArtNoAendernJN".ToLower(),new Attribute(null,"ArtNoAendernJN",MySqlDbType.Int16));
            this._attributes.Add("NewsJN".ToLower(),new Attribute(null,"NewsJN",MySqlDbType.Int16));
            this._attributes.Add("VerkaufmitarbeiterJN".ToLower(),new Attribute(null,"VerkaufmitarbeiterJN",MySqlDbType.Int16));
            this._attributes.Add("CrystalExportJN".ToLower(),new Attribute(null,"CrystalExportJN",MySqlDbType.Int16));
            this._attributes.Add("ZVJN".ToLower(),new Attribute(null,"ZVJN",MySqlDbType.Int16));
            // MaxWVProTag is registered as VarChar, unlike the integer types used by most entries
            // nearby.
            this._attributes.Add("MaxWVProTag".ToLower(),new Attribute(null,"MaxWVProTag",MySqlDbType.VarChar));
            // ArbeitstagMontag through ArbeitszeitSonntag alternate, day by day from Montag to
            // Sonntag: an Int16 Arbeitstag column, then a Double Arbeitszeit column. That makes
            // fourteen entries in seven pairs.
            this._attributes.Add("ArbeitstagMontag".ToLower(),new Attribute(null,"ArbeitstagMontag",MySqlDbType.Int16));
            this._attributes.Add("ArbeitszeitMontag".ToLower(),new Attribute(null,"ArbeitszeitMontag",MySqlDbType.Double));
            this._attributes.Add("ArbeitstagDienstag".ToLower(),new Attribute(null,"ArbeitstagDienstag",MySqlDbType.Int16));
            this._attributes.Add("ArbeitszeitDienstag".ToLower(),new Attribute(null,"ArbeitszeitDienstag",MySqlDbType.Double));
            this._attributes.Add("ArbeitstagMittwoch".ToLower(),new Attribute(null,"ArbeitstagMittwoch",MySqlDbType.Int16));
            this._attributes.Add("ArbeitszeitMittwoch".ToLower(),new Attribute(null,"ArbeitszeitMittwoch",MySqlDbType.Double));
            this._attributes.Add("ArbeitstagDonnerstag".ToLower(),new Attribute(null,"ArbeitstagDonnerstag",MySqlDbType.Int16));
            this._attributes.Add("ArbeitszeitDonnerstag".ToLower(),new Attribute(null,"ArbeitszeitDonnerstag",MySqlDbType.Double));
            this._attributes.Add("ArbeitstagFreitag".ToLower(),new Attribute(null,"ArbeitstagFreitag",MySqlDbType.Int16));
            this._attributes.Add("ArbeitszeitFreitag".ToLower(),new Attribute(null,"ArbeitszeitFreitag",MySqlDbType.Double));
            this._attributes.Add("ArbeitstagSamstag".ToLower(),new Attribute(null,"ArbeitstagSamstag",MySqlDbType.Int16));
            this._attributes.Add("ArbeitszeitSamstag".ToLower(),new Attribute(null,"ArbeitszeitSamstag",MySqlDbType.Double));
            this._attributes.Add("ArbeitstagSonntag".ToLower(),new Attribute(null,"ArbeitstagSonntag",MySqlDbType.Int16));
            this._attributes.Add("ArbeitszeitSonntag".ToLower(),new Attribute(null,"ArbeitszeitSonntag",MySqlDbType.Double));
            // UnentgeldlicheUeberstunden and Ubertragsstunden are both Double, matching the
            // Arbeitszeit entries above them.
            this._attributes.Add("UnentgeldlicheUeberstunden".ToLower(),new Attribute(null,"UnentgeldlicheUeberstunden",MySqlDbType.Double));
            this._attributes.Add("Ubertragsstunden".ToLower(),new Attribute(null,"Ubertragsstunden",MySqlDbType.Double));
            // MontagVon through SonntagBis are fourteen VarChar columns in Von/Bis pairs per
            // weekday. They stay text, unlike the Double Arbeitszeit and Pause values.
            this._attributes.Add("MontagVon".ToLower(),new Attribute(null,"MontagVon",MySqlDbType.VarChar));
            this._attributes.Add("MontagBis".ToLower(),new Attribute(null,"MontagBis",MySqlDbType.VarChar));
            this._attributes.Add("DienstagVon".ToLower(),new Attribute(null,"DienstagVon",MySqlDbType.VarChar));
            this._attributes.Add("DienstagBis".ToLower(),new Attribute(null,"DienstagBis",MySqlDbType.VarChar));
            this._attributes.Add("MittwochVon".ToLower(),new Attribute(null,"MittwochVon",MySqlDbType.VarChar));
            this._attributes.Add("MittwochBis".ToLower(),new Attribute(null,"MittwochBis",MySqlDbType.VarChar));
            this._attributes.Add("DonnerstagVon".ToLower(),new Attribute(null,"DonnerstagVon",MySqlDbType.VarChar));
            this._attributes.Add("DonnerstagBis".ToLower(),new Attribute(null,"DonnerstagBis",MySqlDbType.VarChar));
            this._attributes.Add("FreitagVon".ToLower(),new Attribute(null,"FreitagVon",MySqlDbType.VarChar));
            this._attributes.Add("FreitagBis".ToLower(),new Attribute(null,"FreitagBis",MySqlDbType.VarChar));
            this._attributes.Add("SamstagVon".ToLower(),new Attribute(null,"SamstagVon",MySqlDbType.VarChar));
            this._attributes.Add("SamstagBis".ToLower(),new Attribute(null,"SamstagBis",MySqlDbType.VarChar));
            this._attributes.Add("SonntagVon".ToLower(),new Attribute(null,"SonntagVon",MySqlDbType.VarChar));
            this._attributes.Add("SonntagBis".ToLower(),new Attribute(null,"SonntagBis",MySqlDbType.VarChar));
            // PauseMontag through PauseSonntag are seven Double columns, one per weekday, in the
            // same Montag-to-Sonntag order as the groups above.
            this._attributes.Add("PauseMontag".ToLower(),new Attribute(null,"PauseMontag",MySqlDbType.Double));
            this._attributes.Add("PauseDienstag".ToLower(),new Attribute(null,"PauseDienstag",MySqlDbType.Double));
            this._attributes.Add("PauseMittwoch".ToLower(),new Attribute(null,"PauseMittwoch",MySqlDbType.Double));
            this._attributes.Add("PauseDonnerstag".ToLower(),new Attribute(null,"PauseDonnerstag",MySqlDbType.Double));
            this._attributes.Add("PauseFreitag".ToLower(),new Attribute(null,"PauseFreitag",MySqlDbType.Double));
            this._attributes.Add("PauseSamstag".ToLower(),new Attribute(null,"PauseSamstag",MySqlDbType.Double));
            this._attributes.Add("PauseSonntag".ToLower(),new Attribute(null,"PauseSonntag",MySqlDbType.Double));
            // Recht41 stands apart from the two earlier Recht runs, although it is typed Int16
            // like them.
            this._attributes.Add("Recht41".ToLower(),new Attribute(null,"Recht41",MySqlDbType.Int16));
            this._attributes.Add("DienstortPrivatJN".ToLower(),new Attribute(null,"DienstortPrivatJN",MySqlDbType.Int16));
            // AussendienstJN is the last column registered. It is Int16, while the earlier
            // Aussendienst column is Int32, and their keys "aussendienstjn" and "aussendienst" are
            // distinct.
            this._attributes.Add("AussendienstJN".ToLower(),new Attribute(null,"AussendienstJN",MySqlDbType.Int16));

        }

        protected override void loadRelations()
        {
        }
        #endregion
    }
}
