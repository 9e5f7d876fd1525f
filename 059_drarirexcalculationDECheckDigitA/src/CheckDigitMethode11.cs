/*
 * Check method "11" forwards the digit arrays built by the base calculate overloads, together with
 * itself, to App.Embedded.InstanceHolder099.Instance.Invoke and returns its bool as the result.
 */
namespace drarirex.calculation.DE.CheckDigitAccountNumber {
    class CheckDigitMethode11 : ACheckDigitMethode {
        
        public static string CheckDigitCalculationMethodeIdentifier = "11";
        
        public CheckDigitMethode11() {
        }
        
        /// <summary>
        /// Method 11
        /// </summary>
        public override bool calculateCheckDigit(int[] pAccountNumber, int[] pBankAccountNumber) {
            return App.Embedded.InstanceHolder099.Instance.Invoke(this, pAccountNumber, pBankAccountNumber);
        }
    }
}
