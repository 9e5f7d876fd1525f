/*
 * Maintains eBay category data. It prunes category mapping groups whose target e-commerce product
 * group no longer exists, and it loads every e-commerce article.
 */
using System;
using System.Text;
using System.Collections;

using MySql.Data.MySqlClient;

namespace altatec.Helpers {
    public class EbayHelper {
        /// <summary>
        /// löscht alle nicht mehr benötigten Kategoriereferenzen
        /// </summary>
        public void deleteCategoryRefs()
        {
            // Each row of group 'EbayKategorieZuordnung' keeps its external category reference in
            // Gruppenname.
            MySqlDataReader mdrZuordnungen = Core.DB.ExecuteReader("SELECT Nummer, Gruppenname FROM Gruppen WHERE Gruppe='EbayKategorieZuordnung'");
            while (mdrZuordnungen.Read())
            {
                string GruppenNummer = mdrZuordnungen.GetString(0);
                string GruppenName = mdrZuordnungen.GetString(1);
                // The group name is looked up as the ExterneID of an e-commerce product group; if
                // there is no match, the mapping row is deleted by its Nummer.
                object Warengruppe = Core.DB.ExecuteScalar(String.Format("SELECT Nummer FROM ecommerce_warengruppen WHERE ExterneID='{0}'", MySqlHelper.EscapeString(GruppenName)));
                if (Warengruppe == null)
                    Core.DB.ExecuteScalar(String.Format("DELETE FROM Gruppen WHERE Nummer='{0}'", MySqlHelper.EscapeString(GruppenNummer)));
            }
            mdrZuordnungen.Close();
        }

        public ArrayList getAllEcommerceArtikel()
        {
            ArrayList ListArtikel = new ArrayList();
            // Builds one EcommerceArtikel per Nummer of ecommerce_artikel, in reader order; an
            // empty table yields an empty list.
            MySqlDataReader mdrEcommerceArtikel = Core.DB.ExecuteReader("SELECT Nummer FROM ecommerce_artikel");
            if (mdrEcommerceArtikel.HasRows)
            {
                while (mdrEcommerceArtikel.Read())
                {
                    altatec.DBObjects.EcommerceArtikel EcommerceArtikel = new altatec.DBObjects.EcommerceArtikel(mdrEcommerceArtikel.GetInt32(0));
                    ListArtikel.Add(EcommerceArtikel);
                }
            }
            mdrEcommerceArtikel.Close();
            return ListArtikel;
        }
    }
}
