/*
 * Maps one row of the `ansprechpartner` table, keyed by the `Zähler` column, onto the generic
 * Entity base by passing it the table name, the quoted key column and an id. The overridden hooks
 * fill in the table-specific parts. addAttributes registers every column with its MySQL type under
 * a lowercased key. getSelectList turns those keys into a backtick-quoted column list in which the
 * key column is renamed to `nummer`. onBeforeInsert stamps the creator and modifier fields, and
 * loadRelations adds nothing because this table declares no relations here.
 */
using System;
using System.Linq;
using altatec.Database.Entities;
using altatec.Database;
using MySql.Data.MySqlClient;
using Attribute = altatec.Database.Entities.Attribute;

namespace altatec.DBObjects
{
    /// <summary>
    /// Entity subclass for a single contact-person row; all column knowledge lives in the attribute
    /// table built below, and the rest of the behaviour comes from the Entity base.
    /// </summary>
    public class Ansprechpartner : Entity
    {
        /// <summary>
        /// Liefert die Ansprechpartner-Nummer dieses Objekts
        /// </summary>
        public Int32 Nummer
        {
            // Read-only; callers cannot set the number through this property, only through the
            // constructor argument or whatever the base class does with _id.
            get
            {
                // Returns the _id field held by Entity, which starts as the value passed to the
                // constructor, so an object built with the parameterless constructor reports -1
                // unless the base class has since changed _id.
                return _id;
            }
        }



        /// <summary>
        /// Konstruktor für den Normalfall
        /// </summary>
        public Ansprechpartner(Int32 id)
            : base("ansprechpartner", "`Zähler`", id)
        {

        }

        /// <summary>
        /// Konsturktor für Einträge, welche noch in der Datenbank erstellt werden müssen.
        /// </summary>
        public Ansprechpartner()
            : this(-1)
        { }

        /// <summary>
        /// Fügt alle Attribute hinzu
        /// </summary>
        protected override void addAttributes()
        {
            // Each key is the column name lowercased with the current culture, while the Attribute
            // keeps the original spelling; "Zähler" becomes "zähler", which is exactly the text
            // getSelectList searches for, so changing this key's spelling or casing would stop the
            // AS nummer rename from matching.
            _attributes.Add("Zähler".ToLower(), new Attribute(null, "Zähler", MySqlDbType.Int32));
            // Every attribute starts with a null value; the third argument fixes the MySQL
            // parameter type, so changing it changes how values for that column are bound.
            _attributes.Add("ALTATECNummer".ToLower(), new Attribute(null, "ALTATECNummer", MySqlDbType.Int32));
            _attributes.Add("Anrede".ToLower(), new Attribute(null, "Anrede", MySqlDbType.VarChar));
            _attributes.Add("AnsprechpartnerVorname".ToLower(), new Attribute(null, "AnsprechpartnerVorname", MySqlDbType.VarChar));
            // Int16 columns such as this one hold small numeric flags rather than booleans, so
            // code reading them gets integer values.
            _attributes.Add("AnsprechpartnerVorname_verwenden".ToLower(), new Attribute(null, "AnsprechpartnerVorname_verwenden", MySqlDbType.Int16));
            _attributes.Add("AnsprechpartnerNachname".ToLower(), new Attribute(null, "AnsprechpartnerNachname", MySqlDbType.VarChar));
            _attributes.Add("Funktion".ToLower(), new Attribute(null, "Funktion", MySqlDbType.VarChar));
            _attributes.Add("Abteilung".ToLower(), new Attribute(null, "Abteilung", MySqlDbType.VarChar));
            _attributes.Add("Anrede_Brief".ToLower(), new Attribute(null, "Anrede_Brief", MySqlDbType.VarChar));
            _attributes.Add("Telefon".ToLower(), new Attribute(null, "Telefon", MySqlDbType.VarChar));
            _attributes.Add("Telefax".ToLower(), new Attribute(null, "Telefax", MySqlDbType.VarChar));
            _attributes.Add("Mobiltelefon".ToLower(), new Attribute(null, "Mobiltelefon", MySqlDbType.VarChar));
            // The hyphen in this column name cannot appear in an unquoted MySQL identifier, which
            // is why getSelectList wraps every key in backticks.
            _attributes.Add("E-Mail".ToLower(), new Attribute(null, "E-Mail", MySqlDbType.VarChar));
            _attributes.Add("Serienbrief".ToLower(), new Attribute(null, "Serienbrief", MySqlDbType.Int16));
            // LongText is used for the free-text remark fields, as opposed to VarChar for the
            // short single-line fields.
            _attributes.Add("Bemerkung".ToLower(), new Attribute(null, "Bemerkung", MySqlDbType.LongText));
            // The four Geändert/Angelegt columns registered here are the ones onBeforeInsert fills
            // with the current user name and timestamp.
            _attributes.Add("Geändert_Von".ToLower(), new Attribute(null, "Geändert_Von", MySqlDbType.VarChar));
            _attributes.Add("Geändert_Am".ToLower(), new Attribute(null, "Geändert_Am", MySqlDbType.DateTime));
            _attributes.Add("Angelegt_Von".ToLower(), new Attribute(null, "Angelegt_Von", MySqlDbType.VarChar));
            _attributes.Add("Angelegt_Am".ToLower(), new Attribute(null, "Angelegt_Am", MySqlDbType.DateTime));
            // The P_ prefixed block is a second set of address and contact columns kept separate
            // from the unprefixed Telefon, Telefax and E-Mail fields above.
            _attributes.Add("P_Strasse".ToLower(), new Attribute(null, "P_Strasse", MySqlDbType.VarChar));
            _attributes.Add("P_Land".ToLower(), new Attribute(null, "P_Land", MySqlDbType.VarChar));
            _attributes.Add("P_PLZ".ToLower(), new Attribute(null, "P_PLZ", MySqlDbType.VarChar));
            _attributes.Add("P_Ort".ToLower(), new Attribute(null, "P_Ort", MySqlDbType.VarChar));
            _attributes.Add("P_Bemerkung".ToLower(), new Attribute(null, "P_Bemerkung", MySqlDbType.LongText));
            _attributes.Add("P_Telefon".ToLower(), new Attribute(null, "P_Telefon", MySqlDbType.VarChar));
            _attributes.Add("P_Telefax".ToLower(), new Attribute(null, "P_Telefax", MySqlDbType.VarChar));
            _attributes.Add("P_E-Mail".ToLower(), new Attribute(null, "P_E-Mail", MySqlDbType.VarChar));
            _attributes.Add("P_Internet".ToLower(), new Attribute(null, "P_Internet", MySqlDbType.VarChar));
            _attributes.Add("P_Mobil".ToLower(), new Attribute(null, "P_Mobil", MySqlDbType.VarChar));
            _attributes.Add("Bild".ToLower(), new Attribute(null, "Bild", MySqlDbType.VarChar));
            // Geburtstag is typed DateTime, unlike the Ausweis date fields further down, which are
            // stored as VarChar text.
            _attributes.Add("Geburtstag".ToLower(), new Attribute(null, "Geburtstag", MySqlDbType.DateTime));
            _attributes.Add("TelefonJN".ToLower(), new Attribute(null, "TelefonJN", MySqlDbType.Int16));
            _attributes.Add("MobilJN".ToLower(), new Attribute(null, "MobilJN", MySqlDbType.Int16));
            _attributes.Add("PTelefonJN".ToLower(), new Attribute(null, "PTelefonJN", MySqlDbType.Int16));
            _attributes.Add("PMobilJN".ToLower(), new Attribute(null, "PMobilJN", MySqlDbType.Int16));
            _attributes.Add("Kurzname".ToLower(), new Attribute(null, "Kurzname", MySqlDbType.VarChar));
            _attributes.Add("Sonstiges1".ToLower(), new Attribute(null, "Sonstiges1", MySqlDbType.VarChar));
            _attributes.Add("Sonstiges2".ToLower(), new Attribute(null, "Sonstiges2", MySqlDbType.VarChar));
            _attributes.Add("Sonstiges3".ToLower(), new Attribute(null, "Sonstiges3", MySqlDbType.VarChar));
            _attributes.Add("Sonstiges4".ToLower(), new Attribute(null, "Sonstiges4", MySqlDbType.VarChar));
            _attributes.Add("Sonstiges5".ToLower(), new Attribute(null, "Sonstiges5", MySqlDbType.VarChar));
            _attributes.Add("Sonstiges6".ToLower(), new Attribute(null, "Sonstiges6", MySqlDbType.VarChar));
            // Column names are used verbatim, odd spellings included, because getSelectList places
            // each key directly in the SQL.
            _attributes.Add("KHKNr1".ToLower(), new Attribute(null, "KHKNr1", MySqlDbType.VarChar));
            _attributes.Add("KHKNr2".ToLower(), new Attribute(null, "KHKNr2", MySqlDbType.VarChar));
            _attributes.Add("KHKKZ".ToLower(), new Attribute(null, "KHKKZ", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN01".ToLower(), new Attribute(null, "SonstigesJN01", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN02".ToLower(), new Attribute(null, "SonstigesJN02", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN03".ToLower(), new Attribute(null, "SonstigesJN03", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN04".ToLower(), new Attribute(null, "SonstigesJN04", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN05".ToLower(), new Attribute(null, "SonstigesJN05", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN06".ToLower(), new Attribute(null, "SonstigesJN06", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN07".ToLower(), new Attribute(null, "SonstigesJN07", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN08".ToLower(), new Attribute(null, "SonstigesJN08", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN09".ToLower(), new Attribute(null, "SonstigesJN09", MySqlDbType.Int16));
            _attributes.Add("SonstigesJN10".ToLower(), new Attribute(null, "SonstigesJN10", MySqlDbType.Int16));
            _attributes.Add("SonstigesText01".ToLower(), new Attribute(null, "SonstigesText01", MySqlDbType.VarChar));
            _attributes.Add("SonstigesText02".ToLower(), new Attribute(null, "SonstigesText02", MySqlDbType.VarChar));
            _attributes.Add("SonstigesText03".ToLower(), new Attribute(null, "SonstigesText03", MySqlDbType.VarChar));
            _attributes.Add("SonstigesText04".ToLower(), new Attribute(null, "SonstigesText04", MySqlDbType.VarChar));
            _attributes.Add("SonstigesText05".ToLower(), new Attribute(null, "SonstigesText05", MySqlDbType.VarChar));
            _attributes.Add("SonstigesText06".ToLower(), new Attribute(null, "SonstigesText06", MySqlDbType.VarChar));
            _attributes.Add("SonstigesText07".ToLower(), new Attribute(null, "SonstigesText07", MySqlDbType.VarChar));
            _attributes.Add("SonstigesText08".ToLower(), new Attribute(null, "SonstigesText08", MySqlDbType.VarChar));
            _attributes.Add("SonstigesText09".ToLower(), new Attribute(null, "SonstigesText09", MySqlDbType.VarChar));
            _attributes.Add("SonstigesText10".ToLower(), new Attribute(null, "SonstigesText10", MySqlDbType.VarChar));
            _attributes.Add("SonstigesMemo01".ToLower(), new Attribute(null, "SonstigesMemo01", MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo02".ToLower(), new Attribute(null, "SonstigesMemo02", MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo03".ToLower(), new Attribute(null, "SonstigesMemo03", MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo04".ToLower(), new Attribute(null, "SonstigesMemo04", MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo05".ToLower(), new Attribute(null, "SonstigesMemo05", MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo06".ToLower(), new Attribute(null, "SonstigesMemo06", MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo07".ToLower(), new Attribute(null, "SonstigesMemo07", MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo08".ToLower(), new Attribute(null, "SonstigesMemo08", MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo09".ToLower(), new Attribute(null, "SonstigesMemo09", MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo10".ToLower(), new Attribute(null, "SonstigesMemo10", MySqlDbType.LongText));
            // Ue48 and Ue50 are Int32 while Ue49 is Int16; the types must match the table
            // definition for parameter binding.
            _attributes.Add("Ue48".ToLower(), new Attribute(null, "Ue48", MySqlDbType.Int32));
            _attributes.Add("Ue49".ToLower(), new Attribute(null, "Ue49", MySqlDbType.Int16));
            _attributes.Add("Ue50".ToLower(), new Attribute(null, "Ue50", MySqlDbType.Int32));
            _attributes.Add("Fuzzy".ToLower(), new Attribute(null, "Fuzzy", MySqlDbType.VarChar));
            _attributes.Add("Titel".ToLower(), new Attribute(null, "Titel", MySqlDbType.VarChar));
            _attributes.Add("OLID".ToLower(), new Attribute(null, "OLID", MySqlDbType.VarChar));
            _attributes.Add("Hauspostcode".ToLower(), new Attribute(null, "Hauspostcode", MySqlDbType.VarChar));
            // Keys must equal the real table column names letter for letter, since a misspelt key
            // would produce an unknown-column error in the generated select list.
            _attributes.Add("Famiilienstand".ToLower(), new Attribute(null, "Famiilienstand", MySqlDbType.VarChar));
            _attributes.Add("Gueterstand".ToLower(), new Attribute(null, "Gueterstand", MySqlDbType.VarChar));
            _attributes.Add("Geburtsname".ToLower(), new Attribute(null, "Geburtsname", MySqlDbType.VarChar));
            _attributes.Add("Geburtsort".ToLower(), new Attribute(null, "Geburtsort", MySqlDbType.VarChar));
            _attributes.Add("Nationalität".ToLower(), new Attribute(null, "Nationalität", MySqlDbType.VarChar));
            _attributes.Add("SteuerdatenFinanzamt".ToLower(), new Attribute(null, "SteuerdatenFinanzamt", MySqlDbType.VarChar));
            _attributes.Add("SteuerdatenSteuernummer".ToLower(), new Attribute(null, "SteuerdatenSteuernummer", MySqlDbType.VarChar));
            _attributes.Add("AusweisDukument".ToLower(), new Attribute(null, "AusweisDukument", MySqlDbType.VarChar));
            _attributes.Add("AusweisNummer".ToLower(), new Attribute(null, "AusweisNummer", MySqlDbType.VarChar));
            _attributes.Add("AusweisBehörde".ToLower(), new Attribute(null, "AusweisBehörde", MySqlDbType.VarChar));
            _attributes.Add("AusweisAusstellungsort".ToLower(), new Attribute(null, "AusweisAusstellungsort", MySqlDbType.VarChar));
            // Ausstellungsdatum and GueltigBis are VarChar, so these values are handled as plain
            // strings and are not converted to DateTime.
            _attributes.Add("AusweisAusstellungsdatum".ToLower(), new Attribute(null, "AusweisAusstellungsdatum", MySqlDbType.VarChar));
            _attributes.Add("AusweisGueltigBis".ToLower(), new Attribute(null, "AusweisGueltigBis", MySqlDbType.VarChar));
            // The five Sperre_ columns are Int16 flags, one for each contact channel named in its
            // suffix.
            _attributes.Add("Sperre_EMail".ToLower(), new Attribute(null, "Sperre_EMail", MySqlDbType.Int16));
            _attributes.Add("Sperre_Telefax".ToLower(), new Attribute(null, "Sperre_Telefax", MySqlDbType.Int16));
            _attributes.Add("Sperre_Brief".ToLower(), new Attribute(null, "Sperre_Brief", MySqlDbType.Int16));
            _attributes.Add("Sperre_Telefon".ToLower(), new Attribute(null, "Sperre_Telefon", MySqlDbType.Int16));
            _attributes.Add("Sperre_SMS".ToLower(), new Attribute(null, "Sperre_SMS", MySqlDbType.Int16));
            _attributes.Add("Beruf".ToLower(), new Attribute(null, "Beruf", MySqlDbType.VarChar));
            _attributes.Add("Prioritaet".ToLower(), new Attribute(null, "Prioritaet", MySqlDbType.VarChar));
            _attributes.Add("AdressartASP".ToLower(), new Attribute(null, "AdressartASP", MySqlDbType.VarChar));
            // GEBMonat is a separate Int32 column and is not derived from Geburtstag anywhere in
            // this class.
            _attributes.Add("GEBMonat".ToLower(), new Attribute(null, "GEBMonat", MySqlDbType.Int32));
            _attributes.Add("SBJN".ToLower(), new Attribute(null, "SBJN", MySqlDbType.Int16));
            _attributes.Add("webkundejn".ToLower(), new Attribute(null, "webkundejn", MySqlDbType.Int16));
            // Last registered column; any new column must be added to this method to appear in the
            // select list and in Data.
            _attributes.Add("webshoppwd".ToLower(), new Attribute(null, "webshoppwd", MySqlDbType.VarChar));
        }

        /// <summary>
        /// Fülllt alle Relationen, welche in diesem objekt Bestehen
        /// </summary>
        protected override void loadRelations()
        {
        }

        /// <summary>
        /// Speichert noch zusätzliche informationen, bevor das Objekt gespeichert wird
        /// </summary>
        protected override void onBeforeInsert()
        {
            // Chained assignment writes the same user name into both the creator and modifier
            // fields; Core.CurrentUser must be non-null at insert time, otherwise reading UserName
            // throws a NullReferenceException.
            Data["Geändert_von"] = Data["Angelegt_von"] = Core.CurrentUser.UserName;
            // DateTime.Now is read once and assigned to both fields, so the creation and
            // modification timestamps of a new row are identical and in local time.
            Data["Geändert_am"] = Data["Angelegt_am"] = DateTime.Now;
        }

        /// <summary>
        /// Änderung der nummer
        /// </summary>
        protected override string getSelectList()
        {
            // Builds the column list from the lowercased attribute keys, for example
            // "`zähler`,`altatecnummer`,`anrede`,..."; the backticks let names with umlauts or
            // hyphens such as e-mail pass as identifiers, and an empty attribute table would yield
            // just "``".
            string list = "`" + String.Join("`,`", _attributes.Keys.ToArray()) + "`";
            // Rewrites the quoted key column so the result set exposes it as nummer, e.g.
            // "`zähler`,`anrede`" becomes "`zähler` AS nummer,`anrede`"; the match is exact and
            // case-sensitive, so it depends on the key registered as "zähler" in addAttributes.
            return list.Replace("`zähler`", "`zähler` AS nummer");
        }
    }
}
