using System;
using System.IO;
using System.Runtime.InteropServices;
using drarirex.Tools.Libraries.General.Support.FISpt;
using Microsoft.Win32;
using Xunit;

public class CFISptTests : IDisposable
{
    private const string WdbbKey = @"Software\drarirex\wd8bb";
    private readonly string m_sDir = Path.Combine(Path.GetTempPath(), "drarirex-tests-" + Guid.NewGuid().ToString("N"));
    private readonly string m_sFiDir;

    public CFISptTests()
    {
        // A wd8bb installation whose database path holds the bank and server files.
        m_sFiDir = Directory.CreateDirectory(Path.Combine(m_sDir, "FI")).FullName;
        File.WriteAllText(Path.Combine(m_sFiDir, "bank.txt"), "37040044;COBADEFF\n");
        File.WriteAllText(Path.Combine(m_sFiDir, "server.txt"), "COBADEFF;Commerzbank\n");
        using (RegistryKey k = Registry.CurrentUser.CreateSubKey(WdbbKey))
        {
            k.SetValue("DbPath", m_sDir);
        }
    }

    public void Dispose()
    {
        Registry.CurrentUser.DeleteSubKeyTree(WdbbKey, false);
        Directory.Delete(m_sDir, true);
    }

    private static SCoFISptResult CreateIBAN(ICoFISpt fis, int nAccount, int nBankCode)
    {
        IntPtr pAcc = Marshal.AllocHGlobal(4), pBank = Marshal.AllocHGlobal(4);
        try
        {
            Marshal.WriteInt32(pAcc, nAccount);
            Marshal.WriteInt32(pBank, nBankCode);
            return fis.CoCreateIBAN(pAcc, pBank);
        }
        finally
        {
            Marshal.FreeHGlobal(pAcc);
            Marshal.FreeHGlobal(pBank);
        }
    }

    [Fact]
    public void CreatesIbanAndFindsBicAndBankNameOfAGermanAccount()
    {
        ICoFISpt fis = new CFISpt();
        SCoFISptResult r = CreateIBAN(fis, 532013000, 37040044);
        Assert.Null(r.m_asExceptionMsgs);
        Assert.Equal("DE89370400440532013000", r.m_oObject);
        Assert.False(fis.CoBLZDbIsDeprecated());
        Assert.Equal("COBADEFF", ((CFISpt)fis).GetBIC(37040044).Item1);
        Assert.Equal("Commerzbank", fis.CoGetBankName("COBADEFFXXX").m_oObject);
    }

    [Fact]
    public void ReportsABankCodeThatIsNotFound()
    {
        CFISpt fis = new CFISpt();
        Tuple<string, Exception> bic = fis.GetBIC(10020030);
        Assert.Equal("", bic.Item1);
        Assert.Contains("10020030", bic.Item2.Message);
        SCoFISptResult r = CreateIBAN(fis, 532013000, 10020030);
        Assert.Null(r.m_oObject);
        Assert.Contains("10020030", r.m_asExceptionMsgs[0]);
    }

    [Fact]
    public void FlagsABankDatabaseOlderThanAYear()
    {
        foreach (string f in Directory.GetFiles(m_sFiDir))
        {
            File.SetLastWriteTime(f, DateTime.Now.AddDays(-400));
        }
        ICoFISpt fis = new CFISpt();
        CreateIBAN(fis, 532013000, 37040044);
        Assert.True(fis.CoBLZDbIsDeprecated());
    }
}
