using System;

namespace drarirex.calculation.DE.CheckDigitAccountNumber
{

    #region CheckDigit Methode 75

    /// <summary>
    /// Klasse zum Prüfen der Bankverbindung
    /// </summary>
    class CheckDigitMethode75 : ACheckDigitMethode
    {

        public static String CheckDigitCalculationMethodeIdentifier = App.Embedded.StringResources.ReadString(106);


        #region "Methoden"


        /// <summary>
        /// Prüfmethode wird gestartet
        /// </summary>
        /// <param name="pAccountNumber">int-Array der 10 Konto-Ziffern ohne Prüfziffer (ggf. führende Nullen)</param>
        /// <param name="pBankAccountNumber">int-Array der 8 BLZ-Ziffern (ggf. führende Nullen)</param>
        /// <returns>True, falls die Prüfung erfolgreich war, False andernfalls</returns>
        override public Boolean calculateCheckDigit(Int32[] pAccountNumber, Int32[] pBankAccountNumber)
        {
            return App.Embedded.InstanceHolder103.Instance.Invoke(this, pAccountNumber, pBankAccountNumber);
        }

        #endregion
    }

    #endregion
}
