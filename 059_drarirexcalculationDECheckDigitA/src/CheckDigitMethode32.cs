using System;

using drarirex.calculation.DE.CheckDigitAccountNumber;
using drarirex.common.globals;

namespace drarirex.calculation.DE.CheckDigitAccountNumber
{

    #region CheckDigit Methode 32

    /// <summary>
    /// Klasse zum Prüfen der Bankverbindung
    /// </summary>
    class CheckDigitMethode32 : ACheckDigitMethode
    {

        public static String CheckDigitCalculationMethodeIdentifier = "32";


        #region "Methoden"


        /// <overloads>
        /// Gleichnamige Grundmethode mit jeweils unterschiedlicher Parameterübergabe von Konto- und Bankleitzahl.
        /// </overloads>
        /// <summary>
        /// Prüfmethode wird gestartet
        /// </summary>
        /// <param name="pAccountNumber">int-Array der 10 Konto-Ziffern ohne Prüfziffer (ggf. führende Nullen)</param>
        /// <param name="pBankAccountNumber">int-Array der 8 BLZ-Ziffern (ggf. führende Nullen)</param>
        /// <returns>True: Prüfung erfolgreich, False: Prüfung nicht erfolgreich</returns>
        override public Boolean calculateCheckDigit(Int32[] pAccountNumber, Int32[] pBankAccountNumber)
        {
            #region new methods

            int[] p = new int[] { 7, 3, 1, 7, 3, 1, 7, 3 };
            int[] pX = new int[] { 8, 4, 0, 8, 4, 0, 8, 4 };

            int pos1 = pBankAccountNumber[0];
            int pos2 = pBankAccountNumber[1];
            int pos3 = pBankAccountNumber[2];

            try
            {
                int x_modulo10 = (pos1 * pX[0] + pos2 * pX[1] + pos3 * pX[2]) % 10;
                int pot2 = 0;
                // Sonderregelung für die Ut-Funktion:
                int ut = ((pos4 * 2 % 10) + (int)(pos4 * 2 / 10));

                switch (x_modulo10)
                {
                    case 0: pot2 = ((pos4 * p[3] + pos5 * p[4] + pos6 * p[5]) % 10); break;

                    case 1: pot2 = (pos4 + pos5 + pos6) % 10; break;

                    // Standard ist bei allen anderen x_modulo10 die Ut-Funktion
                    default:
                        pot2 = ((ut +
                                pos5 * 3 % 10 + (int)(pos5 * 3 / 10) +
                                pos6 * 7 % 10 + (int)(pos6 * 7 / 10)) % 10);
                        break;
                }

                return (pot2 == pos10);
            }
            catch (Exception ex)
            {
                // bei Exception, darf aktuell nicht passieren
                throw new ErrorInNet("Die Berechnung in " + this.GetType().ToString() + " ist fehlgeschlagen (Exception): " + ex.Message);
            }

            #endregion


        }
        #endregion
    }

    #endregion
}
