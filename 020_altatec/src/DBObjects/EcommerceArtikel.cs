/*
 * Maps the EcommerceArtikel table, keyed by Nummer, onto the Entity base and registers five Int32
 * attributes. The read-only EbayID property reads the loaded Data under the key "EbayID" and
 * returns it as a string.
 */
using System;
using MySql.Data.MySqlClient;
using altatec.Database.Entities;

namespace altatec.DBObjects
{
    public class EcommerceArtikel : Entity
    {
        #region Konstruktor, Destruktor        
        /// <summary>
        /// Constructor (id > 0, Datensatz soll geladen werde)
        /// </summary>
        /// <param name="id"></param>
        public EcommerceArtikel(Int32 id)
            : base("EcommerceArtikel", "Nummer", id)
        {
        }

        /// <summary>
        /// Constructor (für Datensatz anlegen/suchen)
        /// </summary>
        public EcommerceArtikel()
            : this(-1)
        {
        }
        #endregion

        #region Properties
        /// <summary>
        /// Concatenating with "" turns the value into its string form and returns an empty string
        /// instead of null when the entry is null.
        /// </summary>
        public string EbayID { get { return Data["EbayID"] + ""; } }
        #endregion
        #region Attribute
        protected override void addAttributes()
        {
            // Nummer is the only attribute here built with the six-argument form. The extra true,
            // 0 and true are interpreted by Attribute, not by this class.
            _attributes.Add("Nummer".ToLower(), new altatec.Database.Entities.Attribute(null, "Nummer", MySqlDbType.Int32, true, 0, true));
            _attributes.Add("TradoriaID".ToLower(), new altatec.Database.Entities.Attribute(null, "TradoriaID", MySqlDbType.Int32));
            _attributes.Add("AmazonID".ToLower(), new altatec.Database.Entities.Attribute(null, "AmazonID", MySqlDbType.Int32));
            _attributes.Add("EbayID".ToLower(), new altatec.Database.Entities.Attribute(null, "AmazonID", MySqlDbType.Int32));
            _attributes.Add("YategoID".ToLower(), new altatec.Database.Entities.Attribute(null, "AmazonID", MySqlDbType.Int32));
        }        

        #endregion

        #region Relationen
        /// <summary>
        /// Empty, so no related entities are loaded.
        /// </summary>
        protected override void loadRelations()
        {
        }
        #endregion
    }
}
