/*
 * Maps the ecommerce_warengruppen table onto the Entity base with Nummer as key column and
 * registers nine columns with their MySQL types. The file also declares EcommerceWarengruppen, a
 * plain class of four virtual auto-properties. In the shown code it has no link to Entity or to
 * the mapped class.
 */
using System;
using MySql.Data.MySqlClient;
using altatec.Database.Entities;

namespace altatec.DBObjects
{
    public class EcommerceWarengruppe : Entity
    {
        #region Konstruktor, Destruktor        
        /// <summary>
        /// Constructor (id > 0, Datensatz soll geladen werde)
        /// </summary>
        /// <param name="id"></param>
        public EcommerceWarengruppe(Int32 id)
            : base("ecommerce_warengruppen", "Nummer", id)
        {
        }

        /// <summary>
        /// Constructor (für Datensatz anlegen/suchen)
        /// </summary>
        public EcommerceWarengruppe()
            : this(-1)
        {
        }
        #endregion

        #region Attribute
        /// <summary>
        /// Keys are stored in lowercase, e.g. "AltatecWarengruppeID" under "altatecwarengruppeid",
        /// while each Attribute keeps the mixed-case column name.
        /// </summary>
        protected override void addAttributes()
        {
            _attributes.Add("Nummer".ToLower(), new altatec.Database.Entities.Attribute(null, "Nummer", MySqlDbType.Int32));
            _attributes.Add("InterneArtikelNummer".ToLower(), new altatec.Database.Entities.Attribute(null, "InterneArtikelNummer", MySqlDbType.Int32));
            _attributes.Add("AltatecWarengruppeID".ToLower(), new altatec.Database.Entities.Attribute(null, "AltatecWarengruppeID", MySqlDbType.Int32));
            _attributes.Add("AltatecWarengruppeName".ToLower(), new altatec.Database.Entities.Attribute(null, "AltatecWarengruppeName", MySqlDbType.VarChar));
            // ExternerProvider, ExterneID and ExternerName are all VarChar, so the external ID is
            // kept as text in this mapping.
            _attributes.Add("ExternerProvider".ToLower(), new altatec.Database.Entities.Attribute(null, "ExternerProvider", MySqlDbType.VarChar));
            _attributes.Add("ExterneID".ToLower(), new altatec.Database.Entities.Attribute(null, "ExterneID", MySqlDbType.VarChar));
            _attributes.Add("ExternerName".ToLower(), new altatec.Database.Entities.Attribute(null, "ExternerName", MySqlDbType.VarChar));
            _attributes.Add("ParentID".ToLower(), new altatec.Database.Entities.Attribute(null, "ParentID", MySqlDbType.Int32));
            // Updated is the only Int16 column of this table.
            _attributes.Add("Updated".ToLower(), new altatec.Database.Entities.Attribute(null, "Updated", MySqlDbType.Int16));
        }        

        #endregion

        #region Relationen
        /// <summary>
        /// Empty, so this entity attaches no related entities.
        /// </summary>
        protected override void loadRelations()
        {
        }
        #endregion
    }



/// <summary>
/// Keeps its values in plain auto-properties instead of an attribute collection, and uses ID where
/// the entity uses Nummer.
/// </summary>
public class EcommerceWarengruppen
{

    /// <summary>
    /// All four properties are virtual, so a derived class may override them.
    /// </summary>
    public virtual int ID { get; set; }
    public virtual int ExterneID { get; set; }
    public virtual string ExternerName { get; set; }
    public virtual string ExternerProvider { get; set; }
}
}
