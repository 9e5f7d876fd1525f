using System;

using drarirex.calculation.DE.CheckDigitAccountNumber;
using drarirex.common.globals;

namespace drarirex.calculation.DE.CheckDigitAccountNumber
{

    #region CheckDigit Methode 63

    /// <summary>
    /// Klasse zum Prüfen der Bankverbindung
    /// </summary>
    class CheckDigitMethode63 : ACheckDigitMethode
    {

        public static String CheckDigitCalculationMethodeIdentifier = "63";


        #region "Methoden"


        /// <overloads>
        /// Gleichnamige Grundmethode mit jeweils unterschiedlicher Parameterübergabe von Konto- und Bankleitzahl.
        /// </overloads>
        /// <summary>
        /// Prüfmethode wird gestartet
        /// </summary>
        /// <param name="pAccountNumber">int-Array der 10 Konto-Ziffern ohne Prüfziffer (ggf. führende Nullen)</param>
        /// <param name="pBankAccountNumber">int-Array der 8 BLZ-Ziffern (ggf. führende Nullen)</param>
        /// <returns>True, falls die Prüfung erfolgreich war, False andernfalls</returns>
        override public Boolean calculateCheckDigit(Int32[] pAccountNumber, Int32[] pBankAccountNumber)
        {
            #region new methods

            int[] p = new int[] { 3, 9, 3 };

            int pot2 = ((pos4 * p[0] + pos5 * p[1] + pos6 * p[2]) % 10);

            return pot2 == pos10;

            #endregion


        }

        #endregion
    }


    #endregion
}
