/*
 * Resolves an e-mail address to an Adresse by finding its ALTATECNummer in up to three columns,
 * stopping at the first hit.
 */
using System;
using MySql.Data.MySqlClient;
using altatec.DBObjects;

namespace altatec.Helpers {
    public class AdressHelper {
        /// <summary>
        /// sucht die Adresse zu einer E-Mail-Adresse
        /// </summary>
        /// <param name="emailAdresse">Email des zu suchenden Datums</param>
        public Adresse AdresseByEmail(string emailAdresse)
        {
            // Null or empty input returns null without touching the database.
            if (emailAdresse == null || emailAdresse == "") return null;

            string altatecNummer = null;
            // First tries the contact's `E-Mail` column; only the first matching row is read, and
            // further matches are ignored.
            MySqlDataReader mdrEmails = Core.DB.ExecuteReader(String.Format("SELECT ALTATECNummer FROM ansprechpartner WHERE `E-Mail`='{0}'", MySqlHelper.EscapeString(emailAdresse)));
            if (mdrEmails.HasRows)
            {
                mdrEmails.Read();
                altatecNummer = mdrEmails["ALTATECNummer"].ToString();
            }
            mdrEmails.Close();

            // Falls back to the contact's `P_E-Mail` column only when the first lookup found
            // nothing.
            if (altatecNummer == null)
            {
                mdrEmails = Core.DB.ExecuteReader(String.Format("SELECT ALTATECNummer FROM ansprechpartner WHERE `P_E-Mail`='{0}'", MySqlHelper.EscapeString(emailAdresse)));
                if (mdrEmails.HasRows)
                {
                    mdrEmails.Read();
                    altatecNummer = mdrEmails["ALTATECNummer"].ToString();
                }
                mdrEmails.Close();
            }

            // The last resort is the `E-Mail` column of the adressen table itself.
            if (altatecNummer == null)
            {
                mdrEmails = Core.DB.ExecuteReader(String.Format("SELECT ALTATECNummer FROM adressen WHERE `E-Mail`='{0}'", MySqlHelper.EscapeString(emailAdresse)));
                if (mdrEmails.HasRows)
                {
                    mdrEmails.Read();
                    altatecNummer = mdrEmails["ALTATECNummer"].ToString();
                }
                mdrEmails.Close();
            }

            if(altatecNummer == null) return null;
            // The stored number is parsed as int to load the Adresse; if none of the three queries
            // matches, null is returned.
            return new Adresse(int.Parse(altatecNummer));
        }
    }
}
