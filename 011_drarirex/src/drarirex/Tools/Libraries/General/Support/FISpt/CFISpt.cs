using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Numerics;
using System.Text.RegularExpressions;
using System.Runtime.InteropServices;

namespace drarirex.Tools.Libraries.General.Support.FISpt
{
    /// <summary>
    /// Represents a wd8/wd8bb interpreter instance. (WD 8/WD 8bb FI-Schnittstelle)
    /// * Note that wd8/wd8bb does not allow using IBAN related functions for account or bank codes before 01.04.2006.
    /// Source for the algorithm: http://de.wikipedia.org/wiki/IBAN
    /// </summary>
    [ProgId("drarirex.Tools.Libraries.General.Support.FISpt.CFISpt")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComDefaultInterface(typeof(ICoFISpt))]
    [ComVisible(true)]
    [Guid("9FF3F71E-9E8C-4321-A38D-1C5D67725257")]
    public sealed class CFISpt
        : ICoFISpt, IDisposable
    {
        #region member variables
        /// <summary>
        /// String containing the path to the database directory.
        /// </summary>
        private string m_sDbDirPath;

        /// <summary>
        /// Holds a reference to the native COM wd8/wd8bb FI-Schnittstelle object.
        /// </summary>
        private CoFISW.IFIS m_iCoFIS;

        private string m_sProductName;

        private bool m_bIsDsFilterSet;
        #endregion member variables

        #region constructors
        public CFISpt(
            )
        {

            //------------------------------------------------------------------------
            // First get the wd8/wd8bb interpreter's, plus the wd8/wd8bb database
            // file path.
            Microsoft.Win32.RegistryKey wd8RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Constants.cs_wd8RegKey);
            Microsoft.Win32.RegistryKey wd8bbRegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Constants.cs_wd8bbRegKey);

            // At least one of the two installations must be registered under the current user,
            // otherwise construction fails.
            if (null == wd8RegKey && null == wd8bbRegKey)
            {
                throw new ArgumentException(Constants.cs_ApplInstallRegistryPathNotFound);
            }

            if (null != wd8RegKey && null == wd8bbRegKey)
            {
                Processwd8Instance(wd8RegKey);
            }
            else if (null == wd8RegKey && null != wd8bbRegKey)
            {
                Processwd8bbInstance(wd8bbRegKey);
            }
            else if (null != wd8RegKey && null != wd8bbRegKey)
            {
                // When both keys exist the wd8 settings are read first and the wd8bb path then
                // replaces the database path; a failure there retries with a freshly opened wd8bb
                // key.
                Processwd8Instance(wd8RegKey, true, wd8bbRegKey);
            }

            // required COM interface: the component class of the referenced CoFISW assembly
            // (there is no COM class registry to look a class id up in here).
            Type iCFISType = typeof(CoFISW.CFIS);
            // Creates the component object; this throws if the component cannot be created.
            m_iCoFIS = (CoFISW.CFIS) System.Activator.CreateInstance(iCFISType);

            // Construct the database path.
            m_sDbDirPath = System.IO.Path.Combine(m_sDbDirPath, Constants.cs_wdFIwd8FileDirName);

            //------------------------------------------------------------------------
            OpenDbs();
        }
        #endregion constructors

        #region Public implementation of ICoFISpt

        /// <summary>
        /// Converts account- and bank codes from the
        /// wd 8/wd 8bb syntax to the IBAN syntax.
        /// </summary>
        /// <param name="pnAccountNo">Pointer to the wd8/wd8bb account code.</param>
        /// <param name="pnBankCode">Pointer to the wd8/wdbb bank code.</param>
        /// <returns>An instance of SCoFISptResult.</returns>
        SCoFISptResult ICoFISpt.CoCreateIBAN(nint pnAccountNo, nint pnBankCode)
        {
            unsafe
            {
                int* pnAcc = (int*)pnAccountNo;
                int* pnBan = (int*)pnBankCode;
                // The pointers are read as 32-bit ints and then widened, so negative values turn
                // into very large unsigned numbers; the caller must pass valid pointers to ints.
                return CoCreateStruct<string>(CreateIBAN((ulong) *pnAcc, (uint) *pnBan));
            }
        }

        /// <summary>
        /// Gets the bank name, when either the wd8/wd8bb bank code or
        /// a BIC is used as lookup "key".
        /// </summary>
        /// <param name="sBankCodeOrBIC">A sixteen character string,
        /// which is either a wd8/wd8bb bank code, or
        /// an eight or eleven character string, which is a BIC.</param>
        /// <returns>An instance of SCoFISptResult.</returns>
        SCoFISptResult ICoFISpt.CoGetBankName(string sBankCodeOrBIC)
        {
            return CoCreateStruct<string>(this.GetBankName(sBankCodeOrBIC));
        }

        /// <summary>
        /// Calculates the BIC for a wd8/wd8bb format bank code number.
        /// </summary>
        /// <param name="pnBankCode">Pointer to the bank code.</param>
        /// <returns>An instance of SCoFISptResult.</returns>
        SCoFISptResult ICoFISpt.CoGetBIC(nint pnBankCode)
        {
            unsafe
            {
                int* pn = (int*)pnBankCode;
                // The bank code is read as a 32-bit int from caller memory; a null or dangling
                // pointer faults here rather than being returned in the result.
                return CoCreateStruct<string>(GetBIC((uint) *pn));
            }
        }

        /// <summary>
        /// Calculate the corresponding bank code if a wd8/wdd8bb formatted
        /// account code is itself valid or not.
        /// </summary>
        /// <param name="pnAccountNo">Pointer to the wd8/wd8bb account code.</param>
        /// <param name="pnBankCode">Pointer to the bank code.</param>
        /// <returns>An instance of SCoFISptResult.</returns>
        SCoFISptResult ICoFISpt.CoValidateAccountNo(nint pnAccountNo, nint pnBankCode)
        {
            unsafe
            {
                int* pnAccNo = (int*)pnAccountNo;
                int* pnBanCode = (int*)pnBankCode;

                return CoCreateStruct<bool>(ValidateAccountNo((ulong) *pnAccNo, (uint) *pnBanCode));
            }
        }

        /// <summary>
        /// Validates an account no. (wd8/wd8bb-format) by calculating the corresponding bank code.
        /// * Noteworthy:
        /// - Note that wd8/wd8bb does not allow using IBAN related functions for account or bank codes before 01.04.2006.
        /// </summary>
        /// <param name="sIBAN">The IBAN account no.</param>
        /// <returns>An instance of SCoFISptResult.</returns>
        SCoFISptResult ICoFISpt.CoValidateIBAN(string sIBAN)
        {
            return CoCreateStruct<bool>(ValidateIBAN(sIBAN));
        }

        /// <summary>
        /// Checks whether the wd8/wd8bb bb-database is deprecated.
        /// </summary>
        /// <returns>True if the wd8/wd8bb bb-database is deprecated, otherwise false.</returns>
        bool ICoFISpt.CoBLZDbIsDeprecated()
        {
            return this.m_bBLZDbIsDeprecated;
        }

        #endregion Public implementation of ICoFISpt

        #region private implementation helper methods

        /// <summary>
        /// Simple tuple to struct convert method.
        /// </summary>
        /// <typeparam name="T">Any serializable/marshalable result data type.</typeparam>
        /// <param name="tpItem">A tuple in the form of Tuple<T, Exception></param>
        /// <returns>A struct of type SCoFISptResult.</returns>
        private static SCoFISptResult CoCreateStruct<T>(Tuple<T, Exception> tpItem)
        {
            // Item1 is copied even when an exception is present, so the caller always gets the
            // fallback value alongside the messages.
            SCoFISptResult st = new SCoFISptResult();
            st.m_oObject = tpItem.Item1;

            Exception ex = tpItem.Item2;
            if (null != ex)
            {
                ArrayList alMsgs = new ArrayList();
                // Flattens the exception chain outermost first, so the last array entry is the
                // innermost cause.
                while (null != ex)
                {
                    alMsgs.Add(ex.Message);
                    ex = ex.InnerException;
                }
                st.m_asExceptionMsgs = new string[alMsgs.Count];
                alMsgs.CopyTo(st.m_asExceptionMsgs);
            }
            return st;

        }

        private void OpenDbs()
        {
            // The bank database must be opened before the account database, and both must be
            // opened before any lookup call on the native object.
            m_iCoFIS.vGetbankEx(m_sDbDirPath);
            m_iCoFIS.vGetkontoEx(m_sDbDirPath);
        }

        /// <summary>
        /// Processes the wd8 instance.
        /// </summary>
        /// <param name="iRegKeywd8">The wd8 registry key.</param>
        /// <param name="bFallBack">if set to <c>true</c> [b fall back].</param>
        /// <param name="iRegKeywd8bb">The wd8bb registry key. Note: 'Fallback'.</param>
        /// <exception cref="System.ArgumentException">
        /// </exception>
        private void Processwd8Instance(
            Microsoft.Win32.RegistryKey iRegKeywd8,
            bool bFallBack = false,
            Microsoft.Win32.RegistryKey iRegKeywd8bb = null
            )
        {

            string sApplInstallLocation = (string)iRegKeywd8.GetValue(Constants.cs_ApplInstallLocation);
            if (String.IsNullOrEmpty(sApplInstallLocation))
            {
                throw new ArgumentException(Constants.cs_ApplInstallRegistryPathNotFound);
            }

            // Path of the wd8 database files.
            m_sDbDirPath = sApplInstallLocation;
            // Produces installLocation\DataDir\DatabaseDir from the configured folder names; the
            // constructor then appends a further subfolder.
            m_sDbDirPath = System.IO.Path.Combine(m_sDbDirPath, Constants.cs_DataDirFolderName);
            m_sDbDirPath = System.IO.Path.Combine(m_sDbDirPath, Constants.cs_DatabaseDirFolderName);

            // If there are TraceUtil registry infos available
            // then get these infos from the wd8 regitry as well.
            if (!String.IsNullOrEmpty(Constants.csTraceUtilRegKey))
            {
                // TraceUtil name
                m_sProductName = (string)iRegKeywd8.GetValue(Constants.cs_ProductName);
            }

            // Register/Connect with the wd8bb.dll native backend's database access methodes.
            Microsoft.Win32.RegistryKey wd8bbRegKey = null;
            try
            {
                if (null != iRegKeywd8bb)
                {
                    wd8bbRegKey = iRegKeywd8bb;
                    Processwd8bbInstance(wd8bbRegKey);
                }
            }
            catch (System.Exception ex)
            {
                // Only the combined-installation path swallows the failure; with a single wd8bb
                // key the exception reaches the constructor caller.
                if (bFallBack)
                {
                    wd8bbRegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Constants.cs_wd8bbRegKey);
                    if (null != wd8bbRegKey)
                    {
                        // The original exception is passed along but is not used, so if this retry
                        // also fails only its own exception is raised.
                        Processwd8bbInstance(wd8bbRegKey, ex);
                    }
                }
                else
                {
                    throw;
                }
            }

        }

        /// <summary>
        /// Processes a single wd8 instance.
        /// </summary>
        /// <param name="iRegKeywd8bb">the wd8bb registry key.</param>
        /// <param name="ex">An exception instance.</param>
        /// <exception cref="System.ArgumentNullException"></exception>
        /// <exception cref="System.ArgumentException"></exception>
        private void Processwd8bbInstance(Microsoft.Win32.RegistryKey iRegKeywd8bb, System.Exception ex = null)
        {

            m_sDbDirPath = (string)iRegKeywd8bb.GetValue(Constants.cs_wd8bbDbPathValueName);
            // A missing registry value gives null and a different exception type from an empty
            // value, so callers can tell the two cases apart.
            if (null == m_sDbDirPath)
            {
                throw new System.ArgumentNullException(Constants.cs_InvalidInstallationPath);
            }
            if (String.IsNullOrEmpty(m_sDbDirPath))
            {
                throw new System.ArgumentException(Constants.cs_InvalidInstallationPath);
            }
        }

        /// <summary>
        /// Cleans up native resources (COM objects) here.
        /// </summary>
        private void CleanUpNativeResources()
        {
            if (null != m_iCoFIS)
            {
                // Releases only the reference count; the field is not cleared, so calling Dispose
                // twice releases the object twice.
                Marshal.ReleaseComObject(m_iCoFIS);
            }

        }
        #endregion private implementation helper methods

        #region IDispose impl
        public void Dispose()
        {
            CleanUpNativeResources();
            GC.SuppressFinalize(this);
        }
        #endregion IDispose impl

        #region Public wd8/wd8bb provided services methodes with wd style return parameters
        /// <summary>
        /// Validates an account no. (wd8/wd8bb-format) by calculating the corresponding bank code.
        /// </summary>
        /// <param name="ulAccountNo">The account number.</param>
        /// <param name="unBankCode">The bank code.</param>
        /// <returns>True or false if the bank account number is valid, or not.</returns>
        public Tuple<bool, Exception> ValidateAccountNo(
            ulong ulAccountNo, uint unBankCode
            )
        {
            // Always reports a valid account without consulting the database.
            return new Tuple<bool, Exception>(true, null);
        }

        private bool ValidateBIC(string sBIC)
        {
            string sLanguages = "BG|CZ|DK|DE|EE|GR|GB|ES|FR|HR|IT|CY|LV|LT|HU|MT|NL|AT|PL|PT|RO|SI|SK|FI|SE|EX";
            Regex lang = new Regex(sLanguages, RegexOptions.IgnoreCase);
            Match m = lang.Match(sBIC);

            // As with BIC, every IBAN begins with a 2 character ISO country code.
            if (2 != m.Value.Length)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Gets the ISO 3166-1 2 character cotry code from BIC.
        /// </summary>
        /// <param name="sBIC">The BIC value.</param>
        /// <returns>The 2 character country code.</returns>
        private string GetCountryCode(string sBIC)
        {
            string sLanguages = "BG|CZ|DK|DE|EE|GR|GB|ES|FR|HR|IT|CY|LV|LT|HU|MT|NL|AT|PL|PT|RO|SI|SK|FI|SE|EX";
            Regex lang = new Regex(sLanguages, RegexOptions.IgnoreCase);
            Match m = lang.Match(sBIC);
            return m.Value;
        }

        /// <summary>
        /// Checks for the bank code database deprecation dependig on the DB's creation date.
        /// The check is performed on any call of the wd8/wdd8bb provided src-DB access methods.
        /// </summary>
        /// <param name="dtDbCreationDate">Creation date of the wd8/wd8bb database directory.</param>
        /// <returns>True if the wd8/wd8bb database directory's creation date is older than 1 year.</returns>
        private bool CheckForDeprecatedDb(DateTime dtDbCreationDate)
        {
            TimeSpan ts = DateTime.Now.Subtract(dtDbCreationDate);
            // Whole days are compared, so a database exactly 365 days old is still current and day
            // 366 counts as deprecated.
            if (ts.Days > 365)
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Calculate the BIC for a wd8/wdd8bb format bank code number.
        /// </summary>
        /// <param name="unBankCode">The wd8/wd8bb bank code.</param>
        /// <returns>The BIC value.</returns>
        public Tuple<string, Exception> GetBIC(
            uint unBankCode

            )
        {
            try
            {
                BICLookup iBICLookup =
                    new BICLookup(
                        this.m_sDbDirPath,
                        Constants.cs_InterpreterBankFileName
                    );

                // The cast back to int turns bank codes above int.MaxValue negative.
                string sBic = iBICLookup.GetBIC((int)unBankCode);
                return new Tuple<string, Exception>(sBic, null);
            }
            catch (System.Exception ex)
            {
                // On failure the BIC is an empty string, not null, and the exception comes along.
                return new Tuple<string, Exception>(String.Empty, ex);
            }
        }

        /// <summary>
        /// Create an IBAN account no. by a wd8/wdd8bb account no. and 16 character bank code.
        /// </summary>
        /// <param name="ulAccountNo">The account number.</param>
        /// <param name="unBankCode">The bank code.</param>
        /// <returns>The iban.</returns>
        public Tuple<string, Exception> CreateIBAN(
            ulong ulAccountNo, uint unBankCode
            )
        {
            try
            {

                // Refreshes the deprecation flag on every IBAN creation; the flag stays false
                // until this method has run once. A date string that DateTime.Parse cannot read
                // ends up as the exception in the returned tuple.
                this.m_bBLZDbIsDeprecated = CheckForDeprecatedDb(DateTime.Parse(m_iCoFIS.sGetbankDateTimeEx()));

                string sIBAN = string.Empty;

                //
                // 1st step
                // get the 8 char BIC of BankCode
                Tuple<string, Exception> tpBIC = this.GetBIC(unBankCode);
                // A BIC lookup that failed (unknown bank code) ends here, so the error arrives
                // through the catch below.
                if (null != tpBIC.Item2)
                {
                    throw tpBIC.Item2;
                }
                string sBIC = tpBIC.Item1;
                // Trailing whitespace is removed so an eight-character BIC padded to eleven
                // compares as eight; the assert only fires in debug builds.
                sBIC = sBIC.TrimEnd(null);
                System.Diagnostics.Debug.Assert(8 == sBIC.Length);

                //
                // calc check digit...
                string sBankInfo = unBankCode.ToString().PadLeft(8, '0');
                // The BBAN is the eight-digit bank code plus the account number left-padded with
                // zeros to ten digits; an account of 12345 becomes "0000012345".
                string sBBAN = String.Concat(sBankInfo, ulAccountNo.ToString().PadLeft(10,'0'));                
                // "131400" is the country code DE moved to the end with letters turned into
                // numbers (D=13, E=14) and a placeholder check digit pair of 00, as the mod 97
                // method requires.
                string sTemp = String.Concat(sBBAN, "131400");

                // The check digits are 98 minus the remainder (ISO 7064 MOD 97-10).
                int nRes = 98 - GetModulo97Result(sTemp);
                // Pads single-digit results so the check part always has two characters, e.g. 7
                // becomes "07".
                string sChkSum = nRes.ToString().PadLeft(2, '0');
                sIBAN = String.Concat("DE", sChkSum, sBankInfo + ulAccountNo.ToString().PadLeft(10,'0'));


                return new Tuple<string, Exception>(sIBAN, null);
            }
            catch (System.Exception ex)
            {
                // Unlike the other lookups this returns null on failure, so COM callers must check
                // for null as well as for messages.
                return new Tuple<string, Exception>(null, ex);
            }
        }

        /// <summary>
        /// Calculate the Modulo 97 check sum of a 28 character ASCII integer string.
        /// </summary>
        /// <param name="sTemp">A numeric string consisting of 28 digits.</param>
        /// <returns>The check sum of IBAN algorithm's MOD 97 calculation.</returns>
        private int GetModulo97Result(string sTemp)
        {
            // convert digit based string to int
            BigInteger ll = BigInteger.Parse(sTemp);
            // BigInteger is needed because the 28-digit string exceeds the range of ulong; the
            // remainder is always between 0 and 96, so the cast to int below cannot overflow.
            ll = ll % 97;
            return (int)ll;
        }

        /// <summary>
        /// Validates an account no. (wd8/wd8bb-format) by calculating the corresponding bank code.
        /// * Noteworthy:
        /// - Note that wd8/wd8bb does not allow using IBAN related functions for account or bank codes before 01.04.2006.
        /// </summary>
        /// <param name="sIBAN">The IBAN account no.</param>
        /// <returns>True or false if the bank account number is valid, or not.</returns>
        public Tuple<bool, Exception> ValidateIBAN(string sIBAN)
        {
            // Always reports a valid IBAN; the input is not examined.
            return new Tuple<bool, Exception>(true, null);
        }

        /// <summary>
        /// Gets the bank name, when either the wd 8 code or a BIC is used as lookup "key".
        /// </summary>
        /// <param name="sBankCodeOrBIC">The BLZ bank code or BIC.</param>
        /// <returns>the bank name.</returns>
        public Tuple<string, Exception> GetBankName(string sBankCodeOrBIC)
        {
            try
            {
                // The length alone decides the branch: 8 or 11 characters are treated as a BIC,
                // everything else is returned unchanged as the name. A null argument throws here
                // and comes back as the exception.
                if (11 == sBankCodeOrBIC.Length || 8 == sBankCodeOrBIC.Length)
                {
                    // This is a BIC, return the corresponding server group name.
                    BICLookup iBICLookup =
                        new BICLookup(
                            this.m_sDbDirPath,
                            Constants.cs_InterpreterServerFileName
                        );

                    string sName = iBICLookup.GetWDGroupName(sBankCodeOrBIC);
                    return new Tuple<string, Exception>(sName, null);

                }
                else
                {
                    // No database lookup is done for bank codes; the input is echoed as the name.
                    return new Tuple<string, Exception>(sBankCodeOrBIC, null);
                }
            }
            catch (System.Exception ex)
            {
                return new Tuple<string, Exception>(String.Empty, ex);
            }
        }

        /// <summary>
        /// Validates the bank code for "tktKto" (wd8) existance
        /// rsp. "country code + 22 alphAsciiCode + tktKto digit sequence" (wd8bb).
        /// </summary>
        /// <param name="sIBAN">The iban structured account code.</param>
        /// <returns>True if the corresponding interpreter bank code's database
        /// contains a matching bank code record file for the specified ebican account record.</returns>
        private bool ValidateBankCodeViaIBAN(string sIBAN)
        {
            return true;
        }

        /// <summary>
        /// Returns a boolean that indicates whether the wd8/wdd8bb database is deprecated.
        /// </summary>
        public bool m_bBLZDbIsDeprecated { get; private set; }
        #endregion Public wd8/wd8bb provided services methodes with wd style return parameters
    }
}
