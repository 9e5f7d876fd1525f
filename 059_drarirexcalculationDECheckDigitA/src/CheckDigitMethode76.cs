/*
 * Method "76" delegates the check entirely. It passes itself and both digit arrays to
 * App.Embedded.InstanceHolder068.Instance.Invoke and returns the resulting bool unchanged.
 */
namespace drarirex.calculation.DE.CheckDigitAccountNumber {
    /// <summary>
    /// Method 76 - AE_76_GEWSCHEMA
    /// </summary>
    class CheckDigitMethode76 : ACheckDigitMethode {
        
        public static string CheckDigitCalculationMethodeIdentifier = "76";
        
        public CheckDigitMethode76() {
        }
        
        public override bool calculateCheckDigit(int[] pAccountNumber, int[] pBankAccountNumber) {
            return App.Embedded.InstanceHolder068.Instance.Invoke(this, pAccountNumber, pBankAccountNumber);
        }
    }
}
