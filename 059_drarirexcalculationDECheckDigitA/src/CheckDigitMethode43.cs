/*
 * Method "43" receives digit arrays from the base calculate overloads, then delegates them with
 * itself to App.Embedded.InstanceHolder028.Instance.Invoke and reports its answer unchanged.
 */
namespace drarirex.calculation.DE.CheckDigitAccountNumber {
    /// <summary>
    /// Method 43 - AE_4_3
    /// </summary>
    class CheckDigitMethode43 : ACheckDigitMethode {
        
        public static string CheckDigitCalculationMethodeIdentifier = "43";
        
        public CheckDigitMethode43() {
        }
        
        public override bool calculateCheckDigit(int[] pAccountNumber, int[] pBankAccountNumber) {
            return App.Embedded.InstanceHolder028.Instance.Invoke(this, pAccountNumber, pBankAccountNumber);
        }
    }
}
