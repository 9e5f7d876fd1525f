using System;
using System.IO;
using System.Linq;
using Microsoft.VisualBasic;
using Xunit;

public class SendeEmailToOutlookTests : IDisposable
{
    private readonly string outbox = Path.Combine(Path.GetTempPath(), "outlook-standin-test-" + Guid.NewGuid().ToString("N"));

    public SendeEmailToOutlookTests()
    {
        Environment.SetEnvironmentVariable("OUTLOOK_STANDIN_DIR", outbox);
    }

    public void Dispose()
    {
        if (Directory.Exists(outbox)) Directory.Delete(outbox, true);
    }

    private static void Set(string key, string value)
    {
        Interaction.SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", key, value);
    }

    private static string Get(string key)
    {
        return Interaction.GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", key, "<none>");
    }

    private static void RunProgram()
    {
        System.Reflection.Assembly.Load("SendeEmailToOutlook").EntryPoint.Invoke(null, null);
    }

    [Fact]
    public void HandsThePreparedMailToOutlookAndClearsTheInput()
    {
        string attachment = Path.GetTempFileName();
        Set("Outlook_DotNet_To", "kunde@example.org");
        Set("Outlook_DotNet_Cc", "kein Empfaenger");
        Set("Outlook_DotNet_Bcc", "chef@example.org");
        Set("Outlook_DotNet_Betreff", "Angebot 4711");
        Set("Outlook_DotNet_BodyHTML", "<p>Guten Tag</p>");
        Set("Outlook_DotNet_Anhaenge", attachment + "|/nicht/da.pdf");
        Set("Outlook_DotNet_Projektnummer", "P-17");
        Set("Outlook_DotNet_Prio", "hoch");
        Set("Outlook_DotNet_GleichSendenJN", "1");

        RunProgram();

        string mail = File.ReadAllText(Directory.GetFiles(Path.Combine(outbox, "Sent")).Single());
        Assert.Contains("To: kunde@example.org", mail);
        Assert.Contains("Bcc: chef@example.org", mail);
        Assert.DoesNotContain("Cc: kein", mail);
        Assert.Contains("Subject: Angebot 4711", mail);
        Assert.Contains("HTMLBody: <p>Guten Tag</p>", mail);
        Assert.Contains("MessageClass: IPM.Note.altatecEmail", mail);
        Assert.Contains("Importance: 2", mail);
        Assert.Single(mail.Split('\n'), l => l.StartsWith("Attachment: "));
        Assert.Equal("P-17", Get("OutlookDotNet_Projektnr"));
        Assert.Equal("OA", Get("OutlookDotNet_KZ"));
        Assert.Equal("", Get("Outlook_DotNet_To"));
        Assert.Equal("0", Get("Outlook_DotNet_GleichSendenJN"));
    }

    [Fact]
    public void WithoutRecipientsTheMailIsOnlyDisplayed()
    {
        Set("Outlook_DotNet_To", "");
        Set("Outlook_DotNet_Betreff", "Entwurf");
        Set("Outlook_DotNet_GleichSendenJN", "0");

        RunProgram();

        Assert.False(Directory.Exists(Path.Combine(outbox, "Sent")));
        string mail = File.ReadAllText(Directory.GetFiles(Path.Combine(outbox, "Displayed")).Single());
        Assert.DoesNotContain("To: ", mail);
        Assert.Contains("Subject: Entwurf", mail);
    }
}
