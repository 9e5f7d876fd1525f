/*
 * Method "65" hands account and bank code digits, plus a reference to itself, to
 * App.Embedded.InstanceHolder041.Instance.Invoke, whose bool becomes the check result unchanged.
 */
namespace drarirex.calculation.DE.CheckDigitAccountNumber {
    /// <summary>
    /// Method 65
    /// </summary>
    class CheckDigitMethode65 : ACheckDigitMethode {
        
        public static string CheckDigitCalculationMethodeIdentifier = "65";
        
        public CheckDigitMethode65() {
        }
        
        public override bool calculateCheckDigit(int[] pAccountNumber, int[] pBankAccountNumber) {
            return App.Embedded.InstanceHolder041.Instance.Invoke(this, pAccountNumber, pBankAccountNumber);
        }
    }
}
