/*
 * Method "66" routes the digit arrays from the base overloads, with this instance, to
 * App.Embedded.InstanceHolder048.Instance.Invoke and returns its bool as is.
 */
namespace drarirex.calculation.DE.CheckDigitAccountNumber {
    /// <summary>
    /// Method 66
    /// </summary>
    class CheckDigitMethode66 : ACheckDigitMethode {
        
        public static string CheckDigitCalculationMethodeIdentifier = "66";
        
        public CheckDigitMethode66() {
        }
        
        public override bool calculateCheckDigit(int[] pAccountNumber, int[] pBankAccountNumber) {
            return App.Embedded.InstanceHolder048.Instance.Invoke(this, pAccountNumber, pBankAccountNumber);
        }
    }
}
