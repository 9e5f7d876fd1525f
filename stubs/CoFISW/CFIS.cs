// Stand-in for the native CoFISW COM component (wd8/wd8bb FI interface, "CFIS" / "IFIS"), which is
// outside code that can't be had. It opens the bank and account database directories and reports
// the date of the bank database; the lookups themselves are read by the caller from the files there.
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

namespace CoFISW
{
    /// <summary>
    /// Interface of the FI component as its callers use it.
    /// </summary>
    [ComVisible(true)]
    public interface IFIS
    {
        /// <summary>Opens the bank database in the given directory.</summary>
        void vGetbankEx(string sDbDirPath);

        /// <summary>Opens the account database in the given directory.</summary>
        void vGetkontoEx(string sDbDirPath);

        /// <summary>Date and time of the opened bank database.</summary>
        string sGetbankDateTimeEx();
    }

    /// <summary>
    /// The FI component. The bank database is the set of files in the directory handed to
    /// vGetbankEx; its date is the newest write time among them.
    /// </summary>
    [ComVisible(true)]
    [ProgId("CoFISW.CFIS")]
    [ClassInterface(ClassInterfaceType.None)]
    public class CFIS : IFIS
    {
        private string m_sBankDbDirPath;
        private string m_sKontoDbDirPath;

        public void vGetbankEx(string sDbDirPath)
        {
            m_sBankDbDirPath = OpenDb(sDbDirPath);
        }

        public void vGetkontoEx(string sDbDirPath)
        {
            m_sKontoDbDirPath = OpenDb(sDbDirPath);
        }

        public string sGetbankDateTimeEx()
        {
            if (null == m_sBankDbDirPath)
            {
                throw new InvalidOperationException("The bank database is not open.");
            }
            DateTime dt = Directory.GetFiles(m_sBankDbDirPath).Max(f => File.GetLastWriteTime(f));
            return dt.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
        }

        private static string OpenDb(string sDbDirPath)
        {
            if (!Directory.Exists(sDbDirPath))
            {
                throw new DirectoryNotFoundException("Database directory not found: " + sDbDirPath);
            }
            if (0 == Directory.GetFiles(sDbDirPath).Length)
            {
                throw new FileNotFoundException("No database files in: " + sDbDirPath);
            }
            return sDbDirPath;
        }
    }
}
