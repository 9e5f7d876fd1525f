/*
 * Method "44" does no arithmetic of its own. The check result is whatever
 * App.Embedded.CheckDigitRoutineHolder04.Instance.Invoke returns for this instance and both digit
 * arrays.
 */
namespace drarirex.calculation.DE.CheckDigitAccountNumber {
    /// <summary>
    /// AE_44_GEWNORM_ERW
    /// </summary>
    class CheckDigitMethode44 : ACheckDigitMethode {
        
        public static string CheckDigitCalculationMethodeIdentifier = "44";
        
        public CheckDigitMethode44() {
        }
        
        public override bool calculateCheckDigit(int[] pAccountNumber, int[] pBankAccountNumber) {
            return App.Embedded.CheckDigitRoutineHolder04.Instance.Invoke(this, pAccountNumber, pBankAccountNumber);
        }
    }
}
