/*
 * Extensions that format a double as a grouped number with fixed decimals and a currency suffix,
 * and convert any object to a double through PriceHelper.
 */
using altatec.Helpers;

namespace ExtensionMethods
{
    public static class DoubleExtensions
    {
        public static string ToCurrencyFormat(this double d, int decimals, string currency)
        {
            // With decimals 2 and d 1234.5, this builds "{0:N2}" and gives "1,234.50" under an
            // en-US culture. The separators follow the current culture.
            string format = "0:N" + decimals.ToString();
            string basicFormatting = string.Format("{" + format + "}", d);
            return basicFormatting + " " + currency;
        }
        public static double ToDouble(this object o)
        {
            if(o == null)
                return 0;
            // Null and empty text return 0 without calling PriceHelper.
            if (o.ToString() == "")
                return 0;
            PriceHelper helper = new PriceHelper();
            return helper.ReplaceAllNonNumerics(o.ToString());
        }
    }
}
