/*
 * Maps an eBay item ID to an Artikel by matching it against the ArtikelnummerKunde column of the
 * artikel table.
 */
using System;
using MySql.Data.MySqlClient;

namespace altatec.Helpers {
    public class ArtikelHelper {
        /// <summary>
        /// gibt den Artikel zur eBay-Artikelnummer zurück
        /// </summary>
        /// <param name="itemId">ebay-Item-ID</param>
        /// <returns>Artikel</returns>
        public altatec.DBObjects.Artikel getArtikelFromEbayItem(string itemId)
        {
            object ArtikelNummer = Core.DB.ExecuteScalar(String.Format("SELECT nummer FROM artikel WHERE ArtikelnummerKunde='{0}'", MySqlHelper.EscapeString(itemId)));
            // No matching row gives null; otherwise the returned nummer loads the Artikel.
            if (ArtikelNummer != null)
                return new altatec.DBObjects.Artikel((int)ArtikelNummer);
            else
                return null;
        }
    }
}
