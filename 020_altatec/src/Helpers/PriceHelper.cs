/*
 * Formats prices as currency strings, parses them back, converts between net and gross at a
 * percentage rate, and reads exchange rates from the gruppen table. The FormatPrice overloads
 * chain down to the three-argument one, which fills in "€" and two decimals.
 */
using System;

using ExtensionMethods;
using MySql.Data.MySqlClient;

namespace altatec.Helpers {
    public class PriceHelper {
        public string FormatPrice(double price, string currency, int decimals) {
            return price.ToCurrencyFormat(decimals, currency);
        }

        public string FormatPrice(double price, string currency) {
            return FormatPrice(price, currency, 2);
        }

        public string FormatPrice(double price) {
            return FormatPrice(price, "€");
        }

        public double FormatStringToDouble(string price) {
            // Strips euro signs and surrounding whitespace, then double.Parse reads the rest under
            // the current culture, so any other currency symbol makes it throw.
            string p = price.Replace("€", "").Trim();

            return double.Parse(p);
        }

        public double ReplaceAllNonNumerics(string numString) {
            string numCor = "";

            foreach (char c in numString) {
                // Keeps only digits, commas and periods; every other character hits continue and
                // is skipped. For example, "EUR 1.234,50" becomes "1.234,50" before Double.Parse
                // reads it under the current culture.
                switch (c) {
                    case ',':
                        break;
                    case '.':
                        break;
                    case '0':
                        break;
                    case '1':
                        break;
                    case '2':
                        break;
                    case '3':
                        break;
                    case '4':
                        break;
                    case '5':
                        break;
                    case '6':
                        break;
                    case '7':
                        break;
                    case '8':
                        break;
                    case '9':
                        break;
                    default:
                        continue;
                }

                numCor += c.ToString();
            }

            return Double.Parse(numCor);
        }

        /// <summary>
        /// BruttoPreis zu NettoPreis
        /// </summary>
        public double GetNettoPrice(double brutto, double satz)
        {
            // Divides out the rate: 119 gross at 19 percent gives 119 / 119 * 100 = 100.
            return brutto / (100 + satz) * 100;
        }
        /// <summary>
        /// nettoPreis zu brutto
        /// </summary>
        public double GetBruttoPrice(double netto, double satz)
        {
            // Adds satz percent of the net: 100 net at 19 gives 100 + 1 * 19 = 119, the inverse of
            // GetNettoPrice.
            return netto + ((netto / 100) * satz);
        }

        /// <summary>
        /// holt den Umrechnungsfaktor zu einer Fremdwährung EUR=1
        /// </summary>
        /// <param name="waehrung">Kurzbezeichnung der Waehrung</param>
        /// <returns>Kurs</returns>
        public double GetWaehrungsKurs(string waehrung)
        {
            double kurs = 1;

            // The rate is the Gewicht of the 'Währung' group row named after the currency; if
            // there is no such row, the rate stays 1.
            object objKurs = Core.DB.ExecuteScalar(String.Format("SELECT Gewicht FROM gruppen WHERE Gruppenname='{0}' AND Gruppe='Währung'", MySqlHelper.EscapeString(waehrung)));
            if(objKurs != null)
                kurs = (double)objKurs;

            return kurs;
        }
    }
}
