/*
 * Method "88" relies on App.Embedded.CheckDigitRoutineHolder17.Instance.Invoke. That call receives
 * this instance, the account digits and the bank code digits, and its bool is returned directly as
 * the check result.
 */
namespace drarirex.calculation.DE.CheckDigitAccountNumber {
    /// <summary>
    /// Method AE_2_2.2 - Deutschland - AE_88_GEWNORM
    /// </summary>
    class CheckDigitMethode88 : ACheckDigitMethode {
        
        public static string CheckDigitCalculationMethodeIdentifier = "88";
        
        public CheckDigitMethode88() {
        }
        
        public override bool calculateCheckDigit(int[] pAccountNumber, int[] pBankAccountNumber) {
            return App.Embedded.CheckDigitRoutineHolder17.Instance.Invoke(this, pAccountNumber, pBankAccountNumber);
        }
    }
}
