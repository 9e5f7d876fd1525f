using System;
using System.IO;

namespace drarirex.Tools.Libraries.General.Support.FISpt
{
    /// <summary>
    /// Looks up one file of the wd8/wd8bb database directory. Each line holds a key and a value
    /// separated by ';': "bank code;BIC" in the bank file, "BIC;name" in the server file.
    /// </summary>
    internal class BICLookup
    {
        private readonly string m_sFilePath;

        public BICLookup(string sDbDirPath, string sFileName)
        {
            m_sFilePath = Path.Combine(sDbDirPath, sFileName);
        }

        /// <summary>
        /// Gets the BIC of a bank code.
        /// </summary>
        public string GetBIC(int nBankCode)
        {
            string sBIC = Find(nBankCode.ToString().PadLeft(8, '0'), false);
            if (null == sBIC)
            {
                throw new ArgumentException("Bank code " + nBankCode + " not found in " + m_sFilePath);
            }
            return sBIC;
        }

        /// <summary>
        /// Gets the group (bank) name of a BIC; an eight character BIC stands for its head office "XXX".
        /// </summary>
        public string GetWDGroupName(string sBIC)
        {
            string sName = Find(sBIC, true);
            if (null == sName)
            {
                throw new ArgumentException("BIC " + sBIC + " not found in " + m_sFilePath);
            }
            return sName;
        }

        private string Find(string sKey, bool bIsBIC)
        {
            foreach (string sLine in File.ReadAllLines(m_sFilePath))
            {
                string[] asFields = sLine.Split(';');
                if (asFields.Length < 2)
                {
                    continue;
                }
                string sLineKey = asFields[0].Trim();
                if (bIsBIC ? String.Equals(FullBIC(sLineKey), FullBIC(sKey), StringComparison.OrdinalIgnoreCase)
                           : sLineKey.PadLeft(8, '0') == sKey)
                {
                    return asFields[1];
                }
            }
            return null;
        }

        private static string FullBIC(string sBIC)
        {
            sBIC = sBIC.Trim();
            return 8 == sBIC.Length ? sBIC + "XXX" : sBIC;
        }
    }
}
