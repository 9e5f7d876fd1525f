/*
 * Describes the auftrag0zusatz table to the shared Entity base. The constructors pass it the table
 * name, the key column Nummer and the record id, and addAttributes registers each column with its
 * MySQL type. Each column goes into _attributes as an Attribute, stored under its lowercase name,
 * while the Attribute keeps the original spelling. The relations hook is left empty. Entity
 * decides when addAttributes and loadRelations run, so this class only supplies the column list
 * and holds no state of its own.
 */
using System;
using MySql.Data.MySqlClient;
using altatec.Database.Entities;
using Attribute = altatec.Database.Entities.Attribute;

namespace altatec.DBObjects
{
    /// <summary>
    /// One instance stands for a single row of auftrag0zusatz keyed by Nummer. It adds no members
    /// beyond the two overrides, so loading, saving and searching come from Entity.
    /// </summary>
    public class AuftragZusatz : Entity
    {
        #region Konstruktor, Destruktor        
        /// <summary>
        /// Constructor (id > 0, Datensatz soll geladen werde)
        /// </summary>
        /// <param name="id"></param>
        public AuftragZusatz(Int32 id)
            : base("auftrag0zusatz", "Nummer", id, false)
        {
        }

        /// <summary>
        /// Constructor (für Datensatz anlegen/suchen)
        /// </summary>
        public AuftragZusatz()
            : this(-1)
        {
        }
        #endregion
        #region Attribute
        /// <summary>
        /// Registers 63 columns: the key, eight Vers_ text fields, ten each of SonstigesJN,
        /// SonstigesText and SonstigesMemo, five Name/Start/Ende/Abgeschlossen blocks and four
        /// Mahnung dates. Each key is the column name passed through ToLower. For example,
        /// "Vers_PLZ" is stored under "vers_plz" while the Attribute still carries "Vers_PLZ" as
        /// its column name.
        /// </summary>
        protected override void addAttributes()
        {
            // Nummer is the key column also named in the constructor. It uses the plain
            // three-argument Attribute form, without the extra arguments EcommerceArtikel passes
            // for its own Nummer.
            _attributes.Add("Nummer".ToLower(), new Attribute(null, "Nummer", MySqlDbType.Int32));
            // The eight Vers_ columns, from Vers_Name1 through Vers_ASP, are all mapped as
            // VarChar.
            _attributes.Add("Vers_Name1".ToLower(), new Attribute(null, "Vers_Name1", MySqlDbType.VarChar));
            _attributes.Add("Vers_Name2".ToLower(), new Attribute(null, "Vers_Name2", MySqlDbType.VarChar));
            _attributes.Add("Vers_Name3".ToLower(), new Attribute(null, "Vers_Name3", MySqlDbType.VarChar));
            _attributes.Add("Vers_Strasse".ToLower(), new Attribute(null, "Vers_Strasse", MySqlDbType.VarChar));
            _attributes.Add("Vers_PLZ".ToLower(), new Attribute(null, "Vers_PLZ", MySqlDbType.VarChar));
            _attributes.Add("Vers_Ort".ToLower(), new Attribute(null, "Vers_Ort", MySqlDbType.VarChar));
            _attributes.Add("Vers_Land".ToLower(), new Attribute(null, "Vers_Land", MySqlDbType.VarChar));
            _attributes.Add("Vers_ASP".ToLower(), new Attribute(null, "Vers_ASP", MySqlDbType.VarChar));
            // SonstigesJN01 to SonstigesJN10 are mapped as Int16, the same type used for the
            // Abgeschlossen columns further down.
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
            // SonstigesText01 to SonstigesText10 use VarChar, while the matching SonstigesMemo
            // columns below use LongText. All three series share the two-digit suffixes 01 to 10.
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
            // SonstigesMemo01 to SonstigesMemo10 are the only LongText columns of this table.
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
            // Name, Start, Ende and Abgeschlossen are registered in groups of four that share a
            // suffix from 1 to 5: a VarChar, two DateTime values and an Int16. Another group would
            // need all four names with the next suffix.
            _attributes.Add("Name1".ToLower(), new Attribute(null, "Name1", MySqlDbType.VarChar));
            _attributes.Add("Start1".ToLower(), new Attribute(null, "Start1", MySqlDbType.DateTime));
            _attributes.Add("Ende1".ToLower(), new Attribute(null, "Ende1", MySqlDbType.DateTime));
            _attributes.Add("Abgeschlossen1".ToLower(), new Attribute(null, "Abgeschlossen1", MySqlDbType.Int16));
            _attributes.Add("Name2".ToLower(), new Attribute(null, "Name2", MySqlDbType.VarChar));
            _attributes.Add("Start2".ToLower(), new Attribute(null, "Start2", MySqlDbType.DateTime));
            _attributes.Add("Ende2".ToLower(), new Attribute(null, "Ende2", MySqlDbType.DateTime));
            _attributes.Add("Abgeschlossen2".ToLower(), new Attribute(null, "Abgeschlossen2", MySqlDbType.Int16));
            _attributes.Add("Name3".ToLower(), new Attribute(null, "Name3", MySqlDbType.VarChar));
            _attributes.Add("Start3".ToLower(), new Attribute(null, "Start3", MySqlDbType.DateTime));
            _attributes.Add("Ende3".ToLower(), new Attribute(null, "Ende3", MySqlDbType.DateTime));
            _attributes.Add("Abgeschlossen3".ToLower(), new Attribute(null, "Abgeschlossen3", MySqlDbType.Int16));
            _attributes.Add("Name4".ToLower(), new Attribute(null, "Name4", MySqlDbType.VarChar));
            _attributes.Add("Start4".ToLower(), new Attribute(null, "Start4", MySqlDbType.DateTime));
            _attributes.Add("Ende4".ToLower(), new Attribute(null, "Ende4", MySqlDbType.DateTime));
            _attributes.Add("Abgeschlossen4".ToLower(), new Attribute(null, "Abgeschlossen4", MySqlDbType.Int16));
            // Group 5 is the last numbered block, and the columns after it are not grouped by
            // suffix.
            _attributes.Add("Name5".ToLower(), new Attribute(null, "Name5", MySqlDbType.VarChar));
            _attributes.Add("Start5".ToLower(), new Attribute(null, "Start5", MySqlDbType.DateTime));
            _attributes.Add("Ende5".ToLower(), new Attribute(null, "Ende5", MySqlDbType.DateTime));
            _attributes.Add("Abgeschlossen5".ToLower(), new Attribute(null, "Abgeschlossen5", MySqlDbType.Int16));
            // Mahnung1 to Mahnung4 are each a DateTime column, and there are exactly four of them.
            _attributes.Add("Mahnung1".ToLower(), new Attribute(null, "Mahnung1", MySqlDbType.DateTime));
            _attributes.Add("Mahnung2".ToLower(), new Attribute(null, "Mahnung2", MySqlDbType.DateTime));
            _attributes.Add("Mahnung3".ToLower(), new Attribute(null, "Mahnung3", MySqlDbType.DateTime));
            _attributes.Add("Mahnung4".ToLower(), new Attribute(null, "Mahnung4", MySqlDbType.DateTime));
        }        

        #endregion

        #region Relationen
        /// <summary>
        /// The override is empty, so this class attaches no related entities.
        /// </summary>
        protected override void loadRelations()
        {
        }
        #endregion
    }
}
