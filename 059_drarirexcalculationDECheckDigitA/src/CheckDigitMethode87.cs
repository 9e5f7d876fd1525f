/*
 * Method "87" keeps no fields beyond its static code. Its override calls
 * App.Embedded.InstanceHolder064.Instance.Invoke with this instance and both arrays and returns
 * that value.
 */
namespace drarirex.calculation.DE.CheckDigitAccountNumber {
    /// <summary>
    /// Method 87 -
    /// </summary>
    class CheckDigitMethode87 : ACheckDigitMethode {
        
        public static string CheckDigitCalculationMethodeIdentifier = "87";
        
        public CheckDigitMethode87() {
        }
        
        public override bool calculateCheckDigit(int[] pAccountNumber, int[] pBankAccountNumber) {
            return App.Embedded.InstanceHolder064.Instance.Invoke(this, pAccountNumber, pBankAccountNumber);
        }
    }
}
