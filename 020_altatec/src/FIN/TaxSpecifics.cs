/*
 * Derives a tax key and VAT percentage from a country code and a VAT ID. The constructor picks one
 * of four cases.
 */
using System;

namespace altatec.FIN {
    public class TaxSpecifics {

        public int TaxKey{get;set;}
        public double Vat{get;set;}

        public TaxSpecifics(string Land, string UStId)
        {
            // Matching ignores case, so "de" and "DE" both give key 1 at 19 percent.
            switch (Land.ToUpper())
            {
                case "DE":
                    TaxKey = 1;
                    Vat = 19;
                    break;
                case "BE": case "BG": case "DK": case "EE": case "FI": case "FR": case "GR": case "IE": case "IT": case "LV": case "LT": case "LU": case "MT": case "NL": case "AT": case "PL": case "PT": case "RO": case "SE": case "SK": case "SI": case "ES": case "CZ": case "HU": case "GB": case "CY":
                    // A VAT ID longer than four characters gives key 3 at 0 percent, e.g. "FR"
                    // with "FR12345"; an empty ID gives key 2 at 19 percent.
                    if (UStId.Length > 4)
                    {
                        TaxKey = 3;
                        Vat = 0;
                    }
                    else
                    {
                        TaxKey = 2;
                        Vat = 19;
                    }
                    break;
                default:
                    TaxKey = 4;
                    Vat = 0;
                    break;
            }
        }
    }
}
