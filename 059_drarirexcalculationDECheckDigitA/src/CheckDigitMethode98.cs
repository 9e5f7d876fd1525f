/*
 * Check method "98" performs no calculation itself. It gives this instance and the two digit
 * arrays to App.Embedded.CheckDigitRoutineHolder12.Instance.Invoke and passes back that bool.
 */
namespace drarirex.calculation.DE.CheckDigitAccountNumber {
    class CheckDigitMethode98 : ACheckDigitMethode {
        
        public static string CheckDigitCalculationMethodeIdentifier = "98";
        
        public CheckDigitMethode98() {
        }
        
        /// <summary>
        /// Method 98
        /// </summary>
        public override bool calculateCheckDigit(int[] pAccountNumber, int[] pBankAccountNumber) {
            return App.Embedded.CheckDigitRoutineHolder12.Instance.Invoke(this, pAccountNumber, pBankAccountNumber);
        }
    }
}
