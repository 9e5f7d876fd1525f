/*
 * Check method "00" keeps no state. Its calculateCheckDigit hands itself and both digit arrays to
 * App.Embedded.InstanceHolder020.Instance.Invoke and returns that bool unchanged.
 */
namespace drarirex.calculation.DE.CheckDigitAccountNumber {
    class CheckDigitMethode00 : ACheckDigitMethode {
        
        public static string CheckDigitCalculationMethodeIdentifier = "00";
        
        public CheckDigitMethode00() {
        }
        
        /// <summary>
        /// Method 00
        /// </summary>
        public override bool calculateCheckDigit(int[] pAccountNumber, int[] pBankAccountNumber) {
            return App.Embedded.InstanceHolder020.Instance.Invoke(this, pAccountNumber, pBankAccountNumber);
        }
    }
}
