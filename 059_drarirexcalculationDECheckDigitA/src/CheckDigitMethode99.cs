/*
 * Check method "99" forwards the digit arrays prepared by the base calculate overloads, with
 * itself, to App.Embedded.InstanceHolder044.Instance.Invoke and returns the bool unchanged.
 */
namespace drarirex.calculation.DE.CheckDigitAccountNumber {
    class CheckDigitMethode99 : ACheckDigitMethode {
        
        public static string CheckDigitCalculationMethodeIdentifier = "99";
        
        public CheckDigitMethode99() {
        }
        
        /// <summary>
        /// Method 99
        /// </summary>
        public override bool calculateCheckDigit(int[] pAccountNumber, int[] pBankAccountNumber) {
            return App.Embedded.InstanceHolder044.Instance.Invoke(this, pAccountNumber, pBankAccountNumber);
        }
    }
}
