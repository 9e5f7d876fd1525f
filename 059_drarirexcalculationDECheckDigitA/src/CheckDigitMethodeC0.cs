/*
 * Check method "C0" holds only its static code. Calling calculateCheckDigit passes itself and both
 * digit arrays to App.Embedded.CheckDigitRoutineHolder23.Instance.Invoke, whose bool is returned
 * as is.
 */
namespace drarirex.calculation.DE.CheckDigitAccountNumber {
    class CheckDigitMethodeC0 : ACheckDigitMethode {
        
        public static string CheckDigitCalculationMethodeIdentifier = "C0";
        
        public CheckDigitMethodeC0() {
        }
        
        /// <summary>
        /// Method C0
        /// </summary>
        public override bool calculateCheckDigit(int[] pAccountNumber, int[] pBankAccountNumber) {
            return App.Embedded.CheckDigitRoutineHolder23.Instance.Invoke(this, pAccountNumber, pBankAccountNumber);
        }
    }
}
