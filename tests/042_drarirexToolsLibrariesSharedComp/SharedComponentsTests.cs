using System;
using System.IO;
using drarirex.Tools.Libraries.SharedComponents.Support.Calendar;
using drarirex.Tools.Libraries.SharedComponents.Support.PainVersion;
using drarirex.Tools.Libraries.SharedComponents.Support.SEPAEnums;
using Xunit;

public class SharedComponentsTests
{
    [Fact]
    public void KnowsWeekendsAndTarget2Holidays()
    {
        CCalendarSupport cal = new CCalendarSupport();
        Assert.True(cal.IsWeekendDay(new DateTime(2019, 4, 20)));
        Assert.False(cal.IsWeekendDay(new DateTime(2019, 4, 23)));
        Assert.True(cal.IsTARGET2PublicHoliday(new DateTime(2019, 4, 19)));   // Good Friday
        Assert.True(cal.IsTARGET2PublicHoliday(new DateTime(2031, 5, 1)));    // fixed date, any year
        Assert.False(cal.IsTARGET2PublicHoliday(new DateTime(2019, 12, 24)));
    }

    [Fact]
    public void NextBusinessDayKeepsTheLeadAndSkipsClosedDays()
    {
        CCalendarSupport cal = new CCalendarSupport();
        DateTime tomorrow = DateTime.Today.AddDays(1);
        DateTime rcur = cal.GetNextBusinessDay(CCalendarSupport.enumTargetDateType.RCUR);
        DateTime cor1 = cal.GetNextBusinessDay(CCalendarSupport.enumTargetDateType.COR1);
        Assert.InRange(rcur, tomorrow.AddDays(2), tomorrow.AddDays(6));
        Assert.False(cal.IsWeekendDay(rcur) || cal.IsTARGET2PublicHoliday(rcur));
        Assert.True(cal.ValidateDDPreliminaryLeadFromCurrentDate(cor1, CCalendarSupport.enumTargetDateType.COR1));
        Assert.False(cal.ValidateDDPreliminaryLeadFromCurrentDate(tomorrow, CCalendarSupport.enumTargetDateType.COR1));
        Assert.Throws<Exception>(() => cal.GetNextBusinessDay(CCalendarSupport.enumTargetDateType.OBD));
    }

    [Fact]
    public void ReadsThePainVersionFromTheFileHead()
    {
        // The reader keys on the marker "iap.003.3", then on the message name within 20 bytes and
        // a tag start within 200 bytes after it.
        string path = Path.Combine(Path.GetTempPath(), "pain-" + Guid.NewGuid().ToString("N") + ".xml");
        try
        {
            File.WriteAllText(path, "<x>iap.003.3\"><CstmrCdtTrfInitn><GrpHdr>" + new string(' ', 200));
            Assert.Equal(CSEPAEnums.ePainVersion.pain_001_003_03, CPainVersionSupport.ExtractPainVersion(path));
            File.WriteAllText(path, "<x>iap.003.3\">CstmrDrctDbtInitn" + new string(' ', 200));
            Assert.Equal(CSEPAEnums.ePainVersion.container_nnn_003_02, CPainVersionSupport.ExtractPainVersion(path));
        }
        finally
        {
            File.Delete(path);
        }
    }
}
