using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using brinoFen;
using Limilabs.Client.POP3;
using Xunit;
using altatecSMTPMailerSRV.net;
using static altatec.ServiceTests.TestSupport;

namespace altatecSMTPMailerSRVnet.Tests
{
    /// <summary>
    /// The service "altatec SMTP-Mailer Serie": its send timer against the local mail server (db/mailserver.sh:
    /// SMTP on 127.0.0.1:25 with login serie@altatec.test, which also receives the test mails) and its
    /// ADMINCLOSE.INI stop. One class, so the tests run one after another.
    /// </summary>
    public class AltatecSMTPMailServiceTests
    {
        private const string Account = "serie@altatec.test";

        /// <summary>Takes the mails whose subject holds the text out of the mailbox and returns them.</summary>
        private static string[] Fetch(string text)
        {
            using (var pop3 = new Pop3())
            {
                pop3.Connect("127.0.0.1", 110);
                pop3.Login(Account, "serie");
                var found = pop3.GetAll()
                    .Select(uid => new { uid, mail = Encoding.UTF8.GetString(pop3.GetMessageByUID(uid)) })
                    .Where(m => m.mail.Contains(text)).ToList();
                foreach (var m in found) pop3.DeleteMessageByUID(m.uid);
                pop3.Close();
                return found.Select(m => m.mail).ToArray();
            }
        }

        /// <summary>A serial mail (KZ 'EA', HohePrio 2) waiting to be sent, as the serial-mail dialog queues it.</summary>
        private static void Queue(long nummer, string subject, string to, string user, string password, int sendeFehler)
        {
            Exec("INSERT INTO korrespondenz (Nummer, KZ, HohePrio, `STATUS`, ePfad, Betreff, eText, eFrom, eReturnPath, eTo, eCc, eBCc, " +
                 "AttachmentFiles, EMAIL_HTML_JN, EMAIL_SHTML_JN, Ue49, Importance, Anwender, SMTP_USER, SMTP_PWD, SMTP_SERVER, DATUM_Erstelle, SendeFehler) " +
                 "VALUES (@p0, 'EA', 2, 'Noch nicht gesendet!', 'Postausgang', @p1, 'Guten Tag', @p2, @p2, @p3, '', '', '', 0, 0, 0, '1', @p4, @p2, @p5, " +
                 "'127.0.0.1', NOW() - INTERVAL 1 MINUTE, @p6)",
                 nummer, subject, Account, to, user, altatecClass.Verschlüsseln(password, 1), sendeFehler);
        }

        [Fact]
        public void TimerSendsTheQueuedSerialMailAndMarksItSent()
        {
            string id = Guid.NewGuid().ToString("N").Substring(0, 10);
            string subject = "T046 Rundschreiben " + id;
            string user = "t046" + id;
            long nummer = 46_000_000_000L + new Random().Next(1_000_000_000);
            string run = NewFolder("smtp");
            altatecClass.SetSVariable("smtp_dotnet_jn", "true");
            // The sender's mail account gives the port and the protocol (0: plain connect and login); it is
            // kept inactive for the POP3 reader.
            Exec("INSERT INTO gruppen (Gruppe, Name1, TEMP, SMTPUsername, Gruppennummer10, dblSonstigesP04, Emailname, POP3InaktivJN) " +
                 "VALUES ('POP3', 't046', @p0, @p1, '25', 0, 'Vertrieb', -1)", user, Account);
            Queue(nummer, subject, "serie+" + id + "@altatec.test", user, "serie", 0);
            var service = new altatecSMTPMailService();
            try
            {
                WithIni(typeof(altatecSMTPMailService), "WAVPFAD=" + run + "\r\nUSERNAME=admin\r\n", () =>
                {
                    altatecClass.gWAVPfad = "";
                    SetField(service, "mailerIntervalMs", 1500);
                    SetField(service, "adminCloseIntervalMs", 100);
                    Call(service, "OnStart", new object[] { new string[0] });
                    var until = DateTime.Now.AddSeconds(90);
                    while (DateTime.Now < until && (string)Scalar("SELECT `STATUS` FROM korrespondenz WHERE Nummer = @p0", nummer) != "Gesendet!")
                        Thread.Sleep(300);
                    StopTimers(service, "mailerTimer", "adminCloseTimer");
                });
                Assert.Equal("Gesendet!", Scalar("SELECT `STATUS` FROM korrespondenz WHERE Nummer = @p0", nummer));
                Assert.Equal("Gesendete Objekte", Scalar("SELECT ePfad FROM korrespondenz WHERE Nummer = @p0", nummer));
                string[] mails = null;
                for (int i = 0; i < 50 && (mails = Fetch(id)).Length == 0; i++) Thread.Sleep(200);
                var mail = Assert.Single(mails);
                Assert.Contains("Guten Tag", mail);
            }
            finally
            {
                StopTimers(service, "mailerTimer", "adminCloseTimer");
                Exec("DELETE FROM korrespondenz WHERE Nummer = @p0", nummer);
                Exec("DELETE FROM gruppen WHERE Gruppe = 'POP3' AND TEMP = @p0", user);
                altatecClass.gWAVPfad = "";
                DeleteFolder(run);
            }
        }

        [Fact]
        public void AFailedSendIsRetriedAndTheFifthFailureMarksTheMailFailed()
        {
            // The server refuses the login (wrong password): the send fails. A mail that failed less than
            // five times stays queued with its count; the fifth failure moves it to the folder 'Fehler'.
            string id = Guid.NewGuid().ToString("N").Substring(0, 10);
            string user = "t046" + id;
            long first = 46_000_000_000L + new Random().Next(1_000_000_000), fifth = first + 1;
            string run = NewFolder("smtp");
            altatecClass.SetSVariable("smtp_dotnet_jn", "true");
            Exec("INSERT INTO gruppen (Gruppe, Name1, TEMP, SMTPUsername, Gruppennummer10, dblSonstigesP04, Emailname, POP3InaktivJN) " +
                 "VALUES ('POP3', 't046', @p0, @p1, '25', 0, 'Vertrieb', -1)", user, Account);
            Queue(first, "T046 erster Fehler " + id, "serie+" + id + "@altatec.test", user, "falsch", 0);
            Queue(fifth, "T046 fuenfter Fehler " + id, "serie+" + id + "@altatec.test", user, "falsch", 4);
            var service = new altatecSMTPMailService();
            try
            {
                WithIni(typeof(altatecSMTPMailService), "WAVPFAD=" + run + "\r\nUSERNAME=admin\r\n", () =>
                {
                    altatecClass.gWAVPfad = "";
                    SetField(service, "mailerIntervalMs", 1500);
                    SetField(service, "adminCloseIntervalMs", 100);
                    Call(service, "OnStart", new object[] { new string[0] });
                    var until = DateTime.Now.AddSeconds(90);
                    while (DateTime.Now < until && ((string)Scalar("SELECT `STATUS` FROM korrespondenz WHERE Nummer = @p0", fifth) != "Fehler!"
                           || Convert.ToInt32(Scalar("SELECT SendeFehler FROM korrespondenz WHERE Nummer = @p0", first)) == 0))
                        Thread.Sleep(300);
                    StopTimers(service, "mailerTimer", "adminCloseTimer");
                });
                Assert.Equal("Fehler!", Scalar("SELECT `STATUS` FROM korrespondenz WHERE Nummer = @p0", fifth));
                Assert.Equal("Fehler", Scalar("SELECT ePfad FROM korrespondenz WHERE Nummer = @p0", fifth));
                Assert.Equal(1, Convert.ToInt32(Scalar("SELECT SendeFehler FROM korrespondenz WHERE Nummer = @p0", first)));
                Assert.Equal("Senden...", Scalar("SELECT `STATUS` FROM korrespondenz WHERE Nummer = @p0", first));
                Assert.Empty(Fetch(id));
            }
            finally
            {
                StopTimers(service, "mailerTimer", "adminCloseTimer");
                Exec("DELETE FROM korrespondenz WHERE Nummer IN (@p0, @p1)", first, fifth);
                Exec("DELETE FROM gruppen WHERE Gruppe = 'POP3' AND TEMP = @p0", user);
                altatecClass.gWAVPfad = "";
                DeleteFolder(run);
            }
        }

        [Fact]
        public void AdminCloseIniStopsTheServiceUnlessEmptyOrZero()
        {
            var service = AssertAdminCloseStops(() => new altatecSMTPMailService(), s => s.CloseAdmin());
            // The service runs under the name 030's service list and 060 use.
            Assert.Equal("altatecSMTPMailServiceSerie", service.ServiceName);
        }
    }
}
