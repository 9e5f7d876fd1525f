/*
 * Check method "33" passes this instance, the account digits and the bank code digits to
 * App.Embedded.InstanceHolder007.Instance.Invoke and returns that bool verbatim.
 */
namespace drarirex.calculation.DE.CheckDigitAccountNumber {
    class CheckDigitMethode33 : ACheckDigitMethode {
        
        public static string CheckDigitCalculationMethodeIdentifier = "33";
        
        public CheckDigitMethode33() {
        }
        
        /// <summary>
        /// Method 33
        /// </summary>
        public override bool calculateCheckDigit(int[] pAccountNumber, int[] pBankAccountNumber) {
            return App.Embedded.InstanceHolder007.Instance.Invoke(this, pAccountNumber, pBankAccountNumber);
        }
    }
}
