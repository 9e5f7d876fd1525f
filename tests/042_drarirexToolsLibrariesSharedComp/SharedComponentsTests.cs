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
        // Heads of a credit transfer and a direct debit file as the DK format writes them: the
        // version stands three times in the Document tag, the message element follows it.
        string head = "<?xml version=\"1.0\" encoding=\"UTF-8\"?>\n"
            + "<Document xmlns=\"urn:iso:std:iso:20022:tech:xsd:{0}\" xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\""
            + " xsi:schemaLocation=\"urn:iso:std:iso:20022:tech:xsd:{0} {0}.xsd\">\n"
            + "  <{1}>\n    <GrpHdr>\n      <MsgId>MSG-4711</MsgId>\n      <CreDtTm>2013-11-04T09:30:47</CreDtTm>\n"
            + "      <NbOfTxs>1</NbOfTxs>\n      <CtrlSum>12.50</CtrlSum>\n";
        string path = Path.Combine(Path.GetTempPath(), "pain-" + Guid.NewGuid().ToString("N") + ".xml");
        try
        {
            File.WriteAllText(path, string.Format(head, "pain.001.003.03", "CstmrCdtTrfInitn"));
            Assert.Equal(CSEPAEnums.ePainVersion.pain_001_003_03, CPainVersionSupport.ExtractPainVersion(path));
            File.WriteAllText(path, string.Format(head, "pain.008.003.02", "CstmrDrctDbtInitn"));
            Assert.Equal(CSEPAEnums.ePainVersion.pain_008_003_02, CPainVersionSupport.ExtractPainVersion(path));
        }
        finally
        {
            File.Delete(path);
        }
    }
}
