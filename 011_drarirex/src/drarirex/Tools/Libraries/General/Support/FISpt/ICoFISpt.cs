using System;
using System.Runtime.InteropServices;

namespace drarirex.Tools.Libraries.General.Support.FISpt
{
    /// <summary>
    /// COM interface of the wd8/wd8bb FI support component (CFISpt).
    /// </summary>
    [ComVisible(true)]
    [Guid("3C8E0B5A-6F41-4D2B-9A7E-5B1D2C4F8E61")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ICoFISpt
    {
        SCoFISptResult CoCreateIBAN(nint pnAccountNo, nint pnBankCode);

        SCoFISptResult CoGetBankName(string sBankCodeOrBIC);

        SCoFISptResult CoGetBIC(nint pnBankCode);

        SCoFISptResult CoValidateAccountNo(nint pnAccountNo, nint pnBankCode);

        SCoFISptResult CoValidateIBAN(string sIBAN);

        bool CoBLZDbIsDeprecated();
    }
}
