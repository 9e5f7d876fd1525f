/*
 * Check method "22" leaves the whole decision to App.Embedded.InstanceHolder008.Instance.Invoke.
 */
namespace drarirex.calculation.DE.CheckDigitAccountNumber {
    class CheckDigitMethode22 : ACheckDigitMethode {
        
        /// <summary>
        /// The static code "22" can be read without creating an instance of this class.
        /// </summary>
        public static string CheckDigitCalculationMethodeIdentifier = "22";
        
        public CheckDigitMethode22() {
        }
        
        /// <summary>
        /// Method 22
        /// </summary>
        public override bool calculateCheckDigit(int[] pAccountNumber, int[] pBankAccountNumber) {
            return App.Embedded.InstanceHolder008.Instance.Invoke(this, pAccountNumber, pBankAccountNumber);
        }
    }
}
