/*
 * Check method "D1" hands the account and bank code digit arrays, with itself, to
 * App.Embedded.InstanceHolder033.Instance.Invoke and returns that bool as the result.
 */
namespace drarirex.calculation.DE.CheckDigitAccountNumber {
    class CheckDigitMethodeD1 : ACheckDigitMethode {
        
        public static string CheckDigitCalculationMethodeIdentifier = "D1";
        
        public CheckDigitMethodeD1() {
        }
        
        /// <summary>
        /// Method D1
        /// </summary>
        public override bool calculateCheckDigit(int[] pAccountNumber, int[] pBankAccountNumber) {
            return App.Embedded.InstanceHolder033.Instance.Invoke(this, pAccountNumber, pBankAccountNumber);
        }
    }
}
