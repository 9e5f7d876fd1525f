/*
 * Check method "D0" leaves validation to App.Embedded.InstanceHolder093.Instance.Invoke, called
 * with this instance and both digit arrays, and returns its bool verbatim.
 */
namespace drarirex.calculation.DE.CheckDigitAccountNumber {
    class CheckDigitMethodeD0 : ACheckDigitMethode {
        
        public static string CheckDigitCalculationMethodeIdentifier = "D0";
        
        public CheckDigitMethodeD0() {
        }
        
        /// <summary>
        /// Method D0
        /// </summary>
        public override bool calculateCheckDigit(int[] pAccountNumber, int[] pBankAccountNumber) {
            return App.Embedded.InstanceHolder093.Instance.Invoke(this, pAccountNumber, pBankAccountNumber);
        }
    }
}
