/*
 * Checks account numbers against their bank codes using digit-wise methods. Each public calculate
 * overload turns its input into an array of single digits and ends in the int-array overload,
 * which calls the abstract calculateCheckDigit that each subclass overrides. Protected static
 * helpers give subclasses weighted digit sums, the complement to the next multiple of ten, and
 * digit sums. getFullAccountNumber rebuilds a ten-digit long from the digits. No instance state is
 * kept.
 */
using System;

namespace drarirex.calculation.DE.CheckDigitAccountNumber {
    using System;
    
    abstract class ACheckDigitMethode {
        
        /// <summary>
        /// Calculates the Checkdigit and determines whether the CheckDigit is valid
        /// </summary>
        /// <param name="pAccountNumber">An integer array with each account number digit</param>
        /// <param name="pBankAccountNumber">An integer array with each BLZ digit</param>
        /// <returns>true, if the check digit is correct or false, if not</returns>
        public abstract bool calculateCheckDigit(int[] pAccountNumber, int[] pBankAccountNumber);
        
        /// <summary>
        /// The constructor for an abstract Check digit methode Objekt
        /// </summary>
        protected ACheckDigitMethode() {
        }
        
        /// <summary>
        /// All other overloads end here, and the arrays go to calculateCheckDigit as given, with no
        /// length or range checks.
        /// </summary>
        public bool calculate(int[] pAccountNumber, int[] pBankAccountNumber) {
            return this.calculateCheckDigit(pAccountNumber, pBankAccountNumber);
        }
        
        /// <summary>
        /// Every character must be a decimal digit, or the conversion throws FormatException.
        /// Leading zeros survive, so "0012" becomes [0,0,1,2].
        /// </summary>
        public bool calculate(string pAccountNumber, string pBankAccountNumber) {
            int[] ipAccountNumber = ACheckDigitMethode.ConvertStringToIntArray(pAccountNumber);
            int[] ipBankAccountNumber = ACheckDigitMethode.ConvertStringToIntArray(pBankAccountNumber);
            return this.calculate(ipAccountNumber, ipBankAccountNumber);
        }
        
        public bool calculate(char[] pAccountNumber, char[] pBankAccountNumber) {
            String sAccountNumber = new String(pAccountNumber);
            String sBankAccountNumber = new String(pBankAccountNumber);
            int[] ipAccountNumber = ACheckDigitMethode.ConvertStringToIntArray(sAccountNumber);
            int[] ipBankAccountNumber = ACheckDigitMethode.ConvertStringToIntArray(sBankAccountNumber);
            return this.calculate(ipAccountNumber, ipBankAccountNumber);
        }
        
        /// <summary>
        /// ToString drops leading zeros, so 0123456789 yields only the nine digits 1 to 9. A
        /// negative value adds a sign character, which the conversion rejects with FormatException.
        /// </summary>
        public bool calculate(int pAccountNumber, int pBankAccountNumber) {
            String sAccountNumber = pAccountNumber.ToString();
            String sBankAccountNumber = pBankAccountNumber.ToString();
            int[] ipAccountNumber = ACheckDigitMethode.ConvertStringToIntArray(sAccountNumber);
            int[] ipBankAccountNumber = ACheckDigitMethode.ConvertStringToIntArray(sBankAccountNumber);
            return this.calculate(ipAccountNumber, ipBankAccountNumber);
        }
        
        public bool calculate(long pAccountNumber, long pBankAccountNumber) {
            String sAccountNumber = pAccountNumber.ToString();
            String sBankAccountNumber = pBankAccountNumber.ToString();
            int[] ipAccountNumber = ACheckDigitMethode.ConvertStringToIntArray(sAccountNumber);
            int[] ipBankAccountNumber = ACheckDigitMethode.ConvertStringToIntArray(sBankAccountNumber);
            return this.calculate(ipAccountNumber, ipBankAccountNumber);
        }
        
        public long getFullAccountNumber(int[] pAccountNumber) {
            int[] iAccountNumber = ((int[])(pAccountNumber.Clone()));
            Array.Resize<int>(ref iAccountNumber, 9);
            // The nine-digit copy pads shorter input with trailing zeros and cuts longer input,
            // then gets a zero after its third digit, so [1,2,3,4,5,6,7,8,9] gives 1230456789.
            long lRetVal = long.Parse(iAccountNumber[0].ToString() + iAccountNumber[1] + iAccountNumber[2] + "0" + iAccountNumber[3] + iAccountNumber[4] + iAccountNumber[5] + iAccountNumber[6] + iAccountNumber[7] + iAccountNumber[8]);
            return lRetVal;
        }
        
        /// <summary>
        /// Calculates the Checknumber divisible by 10 by weighting each digit with pWeighting
        /// pFirst .. pLast and add them.
        /// </summary>
        /// <returns>The amount of all multiplied digits</returns>
        protected static int addProducts(int[] pAccountNumber, int pFirst, int pLast, int[] pWeighting, bool pWithChecksum) {
            int[] iWeighting = ((int[])(pWeighting.Clone()));
            int[] iToCalculateAsArray = ((int[])(pAccountNumber.Clone()));
            // Missing weights become 0 and extra ones are dropped. The account array is not
            // resized, so pLast must not exceed its length.
            Array.Resize<int>(ref iWeighting, pLast - pFirst);
            // With a checksum the loop stops one position early, so pFirst 0 and pLast 10 cover
            // indexes 0 to 8.
            if (pWithChecksum) {
                pLast = pLast - 1;
            }
            int iRetval = 0;
            int calc = 0;
            for (int i = pFirst; i < pLast; i++) {
                int iPos = i - pFirst;
                calc = (iToCalculateAsArray[i] * iWeighting[iPos]);
                iRetval = (iRetval + calc);
            }
            if (pWithChecksum) {
                iRetval = (iRetval - pAccountNumber[(pLast - 1)]);
                // A sum of 23 gives (10 - 3) % 10 = 7. A sum of 30 gives 0, because the outer
                // modulo turns 10 into 0.
                iRetval = (10 - (iRetval % 10)) % 10;
            }
            return iRetval;
        }
        
        /// <summary>
        /// Calculates the Checknumber divisible by 10 by weighting each digit with pWeighting
        /// pFirst .. pLast and add them.
        /// </summary>
        /// <returns>The amount of all multiplied digits</returns>
        protected static int addProductsFromRight(int[] pAccountNumber, int pLeft, int pRight, int[] pWeighting, bool pWithChecksum) {
            // The walk starts at the second-to-last digit, so with Length 10 it begins at index 8
            // and the last digit is never weighted.
            int iCursor = (pAccountNumber.Length - 2);
            int[] iWeighting = ((int[])(pWeighting.Clone()));
            Array.Reverse(iWeighting);
            int[] iToCalculateAsArray = ((int[])(pAccountNumber.Clone()));
            Array.Resize<int>(ref iWeighting, ((pLeft - pRight) + 2));
            if (pWithChecksum) {
                pRight = (pRight - 1);
            }
            int iRetval = 0;
            int calc = 0;
            for (int i = iCursor; (i > pRight); i--) {
                // Digit i takes weight i - pLeft + 2 of the reversed copy. The checksum flag
                // lowers pRight by one, so index pRight is then included.
                int iPos = ((i - pLeft) + 2);
                calc = (iToCalculateAsArray[i] * iWeighting[iPos]);
                iRetval = (iRetval + calc);
            }
            if (pWithChecksum) {
                iRetval = (iRetval - pAccountNumber[(pAccountNumber.Length - 1)]);
                iRetval = (10 - (iRetval % 10)) % 10;
            }
            return iRetval;
        }
        
        /// <summary>
        /// The digit sum is built with % 10 and / 10, so 47 gives 11, and a zero or negative x
        /// gives 0. The recursive flag sums only once more: 99 gives 18, then 9.
        /// </summary>
        protected static int quersumme(int x, bool recursive) {
            int iRetval = 0;
            for (int iRest = x; (iRest > 0); iRest = (iRest / 10)) {
                iRetval = (iRetval + (iRest % 10));
            }
            if (recursive) {
                iRetval = quersumme(iRetval, false);
            }
            return iRetval;
        }
        
        private static int[] ConvertStringToIntArray(string pNumber) {
            char[] cArray = pNumber.ToCharArray();
            int[] iReturn = new int[cArray.Length];
            for (int i = 0; (i < cArray.Length); i++) {
                iReturn[i] = Convert.ToInt32(cArray[i].ToString());
            }
            return iReturn;
        }
    }
}
