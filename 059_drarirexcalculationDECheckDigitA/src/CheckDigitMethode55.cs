/*
 * Method "55" carries only its static code. calculateCheckDigit forwards itself and the two digit
 * arrays to App.Embedded.InstanceHolder104.Instance.Invoke and returns that bool.
 */
namespace drarirex.calculation.DE.CheckDigitAccountNumber {
    /// <summary>
    /// AE_55_GEWNORM_ERW
    /// </summary>
    class CheckDigitMethode55 : ACheckDigitMethode {
        
        public static string CheckDigitCalculationMethodeIdentifier = "55";
        
        public CheckDigitMethode55() {
        }
        
        public override bool calculateCheckDigit(int[] pAccountNumber, int[] pBankAccountNumber) {
            return App.Embedded.InstanceHolder104.Instance.Invoke(this, pAccountNumber, pBankAccountNumber);
        }
    }
}
