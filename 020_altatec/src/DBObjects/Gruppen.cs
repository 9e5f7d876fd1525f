/*
 * Maps one row of the gruppen table onto an Entity subclass. The constructor hands the base the
 * table name, the key column and a row id, and the read-only Nummer returns that id. addAttributes
 * registers the columns this class knows, each keyed by its lowercased name and paired with a
 * MySQL column type. loadRelations is empty, so no related objects are attached.
 */
using altatec.Database.Entities;

namespace altatec.DBObjects
{
    /// <summary>
    /// Holds no fields of its own; every column value and the row id live in members inherited from
    /// Entity.
    /// </summary>
    public class Gruppen : Entity
    {
        /// <summary>
        /// Reads the base's _id field rather than the "nummer" entry in _attributes, so within this
        /// class those are two separate values. There is no setter.
        /// </summary>
        public int Nummer
        {
            get
            {
                return _id;
            }
        }

        /// <summary>
        /// The key column is passed as lowercase "nummer", which matches the key that addAttributes
        /// registers for the Nummer column.
        /// </summary>
        public Gruppen(int id)
            : base("gruppen", "nummer", id)
        {
        }

        /// <summary>
        /// Chains to the id constructor with -1, so a Gruppen built this way reports Nummer as -1
        /// unless Entity later changes _id.
        /// </summary>
        public Gruppen()
            : this(-1)
        {

        }

        /// <summary>
        /// Left empty because this entity declares no relations to other tables.
        /// </summary>
        protected override void loadRelations()
        {
        }

        /// <summary>
        /// Each key is the column name run through ToLower, for example "GruppennameE" becomes
        /// "gruppennamee" and "SMTPKennwort" becomes "smtpkennwort". Lookups by key must therefore
        /// use lowercase, while the Attribute keeps the original casing as its name. Every
        /// Attribute is created with null as its first argument.
        /// </summary>
        protected override void addAttributes()
        {
            // Registered as Int32 to match the integer id that the constructor names as the key
            // column.
            _attributes.Add("Nummer".ToLower(), new Attribute(null, "Nummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Gruppennummer".ToLower(), new Attribute(null, "Gruppennummer", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Gruppenname".ToLower(), new Attribute(null, "Gruppenname", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Gruppe".ToLower(), new Attribute(null, "Gruppe", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("GruppennameE".ToLower(), new Attribute(null, "GruppennameE", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("TEMP".ToLower(), new Attribute(null, "TEMP", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Gruppennummer2 to 4 are Int32 like Gruppennummer; the series continues at
            // Gruppennummer5 further down.
            _attributes.Add("Gruppennummer2".ToLower(), new Attribute(null, "Gruppennummer2", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Gruppennummer3".ToLower(), new Attribute(null, "Gruppennummer3", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Gruppennummer4".ToLower(), new Attribute(null, "Gruppennummer4", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("URL".ToLower(), new Attribute(null, "URL", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // Gewicht is the first Double column and Datum the only DateTime column in this list.
            _attributes.Add("Gewicht".ToLower(), new Attribute(null, "Gewicht", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("Datum".ToLower(), new Attribute(null, "Datum", MySql.Data.MySqlClient.MySqlDbType.DateTime));
            // LongText is used here and for Homepage, HomepageDownload and the six SonstigesMemo
            // columns; other string columns use VarChar.
            _attributes.Add("Beschreibung".ToLower(), new Attribute(null, "Beschreibung", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("Name1".ToLower(), new Attribute(null, "Name1", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Name2".ToLower(), new Attribute(null, "Name2", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Name3".ToLower(), new Attribute(null, "Name3", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Strasse".ToLower(), new Attribute(null, "Strasse", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Land".ToLower(), new Attribute(null, "Land", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("PLZ".ToLower(), new Attribute(null, "PLZ", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Ort".ToLower(), new Attribute(null, "Ort", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Homepage".ToLower(), new Attribute(null, "Homepage", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("HomepageDownload".ToLower(), new Attribute(null, "HomepageDownload", MySql.Data.MySqlClient.MySqlDbType.LongText));
            // Gruppennummer5 to 10 extend the earlier Gruppennummer2 to 4 series, again as Int32.
            _attributes.Add("Gruppennummer5".ToLower(), new Attribute(null, "Gruppennummer5", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Gruppennummer6".ToLower(), new Attribute(null, "Gruppennummer6", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Gruppennummer7".ToLower(), new Attribute(null, "Gruppennummer7", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Gruppennummer8".ToLower(), new Attribute(null, "Gruppennummer8", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Gruppennummer9".ToLower(), new Attribute(null, "Gruppennummer9", MySql.Data.MySqlClient.MySqlDbType.Int32));
            _attributes.Add("Gruppennummer10".ToLower(), new Attribute(null, "Gruppennummer10", MySql.Data.MySqlClient.MySqlDbType.Int32));
            // The four SMTP and email columns are registered as plain VarChar, like the other
            // short text columns.
            _attributes.Add("SMTPUsername".ToLower(), new Attribute(null, "SMTPUsername", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SMTPKennwort".ToLower(), new Attribute(null, "SMTPKennwort", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("EmailName".ToLower(), new Attribute(null, "EmailName", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("SMTPComputer".ToLower(), new Attribute(null, "SMTPComputer", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            _attributes.Add("Weiterleiten".ToLower(), new Attribute(null, "Weiterleiten", MySql.Data.MySqlClient.MySqlDbType.VarChar));
            // The dblSonstiges, dblSonstigesM and dblSonstigesP series are all Double.
            _attributes.Add("dblSonstiges01".ToLower(), new Attribute(null, "dblSonstiges01", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblSonstiges02".ToLower(), new Attribute(null, "dblSonstiges02", MySql.Data.MySqlClient.MySqlDbType.Double));
            // BStufe is the only Int16 column in this entity, placed between dblSonstiges02 and
            // dblSonstiges03.
            _attributes.Add("BStufe".ToLower(), new Attribute(null, "BStufe", MySql.Data.MySqlClient.MySqlDbType.Int16));
            _attributes.Add("dblSonstiges03".ToLower(), new Attribute(null, "dblSonstiges03", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblSonstiges04".ToLower(), new Attribute(null, "dblSonstiges04", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblSonstigesM01".ToLower(), new Attribute(null, "dblSonstigesM01", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblSonstigesM02".ToLower(), new Attribute(null, "dblSonstigesM02", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblSonstigesM03".ToLower(), new Attribute(null, "dblSonstigesM03", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblSonstigesM04".ToLower(), new Attribute(null, "dblSonstigesM04", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblSonstigesM05".ToLower(), new Attribute(null, "dblSonstigesM05", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblSonstigesP01".ToLower(), new Attribute(null, "dblSonstigesP01", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblSonstigesP02".ToLower(), new Attribute(null, "dblSonstigesP02", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblSonstigesP03".ToLower(), new Attribute(null, "dblSonstigesP03", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblSonstigesP04".ToLower(), new Attribute(null, "dblSonstigesP04", MySql.Data.MySqlClient.MySqlDbType.Double));
            _attributes.Add("dblSonstigesP05".ToLower(), new Attribute(null, "dblSonstigesP05", MySql.Data.MySqlClient.MySqlDbType.Double));
            // SonstigesMemo01 to 06 close the list, all as LongText.
            _attributes.Add("SonstigesMemo01".ToLower(), new Attribute(null, "SonstigesMemo01", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo02".ToLower(), new Attribute(null, "SonstigesMemo02", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo03".ToLower(), new Attribute(null, "SonstigesMemo03", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo04".ToLower(), new Attribute(null, "SonstigesMemo04", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo05".ToLower(), new Attribute(null, "SonstigesMemo05", MySql.Data.MySqlClient.MySqlDbType.LongText));
            _attributes.Add("SonstigesMemo06".ToLower(), new Attribute(null, "SonstigesMemo06", MySql.Data.MySqlClient.MySqlDbType.LongText));
        }
    }
}
