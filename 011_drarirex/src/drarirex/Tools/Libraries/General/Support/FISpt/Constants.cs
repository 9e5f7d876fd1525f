using System;

namespace drarirex.Tools.Libraries.General.Support.FISpt
{
    /// <summary>
    /// Names of the wd8/wd8bb installation (registry keys and values, folders, files) and messages.
    /// </summary>
    internal static class Constants
    {
        // Registry keys under HKEY_CURRENT_USER of the two installations.
        internal const string cs_wd8RegKey = @"Software\drarirex\wd8";
        internal const string cs_wd8bbRegKey = @"Software\drarirex\wd8bb";

        // Values of the wd8 key.
        internal const string cs_ApplInstallLocation = "InstallLocation";
        internal const string cs_ProductName = "ProductName";
        internal const string csTraceUtilRegKey = @"Software\drarirex\TraceUtil";

        // Value of the wd8bb key holding the database path.
        internal const string cs_wd8bbDbPathValueName = "DbPath";

        // Folders below the installation location and the database path.
        internal const string cs_DataDirFolderName = "Data";
        internal const string cs_DatabaseDirFolderName = "Database";
        internal const string cs_wdFIwd8FileDirName = "FI";

        // Files of the database directory read by BICLookup: "bank code;BIC" and "BIC;name" lines.
        internal const string cs_InterpreterBankFileName = "bank.txt";
        internal const string cs_InterpreterServerFileName = "server.txt";

        // Messages.
        internal const string cs_ApplInstallRegistryPathNotFound = "No wd8/wd8bb installation is registered for the current user.";
        internal const string cs_InvalidInstallationPath = "The wd8bb database path is not set.";
    }
}
