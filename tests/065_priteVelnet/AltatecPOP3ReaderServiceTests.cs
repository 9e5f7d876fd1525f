using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using brinoFen;
using Limilabs.Client.POP3;
using Xunit;
using priteVel.net;
using static altatec.ServiceTests.TestSupport;

namespace priteVelnet.Tests
{
    /// <summary>
    /// The service "altatec POP3-Reader": its mail import timer against the local mail server
    /// (db/mailserver.sh: POP3 on 127.0.0.1:110, mailbox posteingang@altatec.test) and its ADMINCLOSE.INI stop.
    /// One class, so the tests run one after another (the settings live in altatecClass's shared fields).
    /// </summary>
    public class AltatecPOP3ReaderServiceTests
    {
        private const string Mailbox = "posteingang@altatec.test";

        private static void EmptyMailbox()
        {
            using (var pop3 = new Pop3())
            {
                pop3.Connect("127.0.0.1", 110);
                pop3.Login(Mailbox, "posteingang");
                foreach (var uid in pop3.GetAll()) pop3.DeleteMessageByUID(uid);
                pop3.Close();
            }
        }

        [Fact]
        public void TimerImportsTheMailsOfThePop3AccountIntoTheFoldersOfTheRules()
        {
            string id = Guid.NewGuid().ToString("N").Substring(0, 10);
            string subject = "T065 Anfrage " + id, offer = "T065 Ihr Angebot " + id;
            string user = "t065" + id;
            string run = NewFolder("pop");
            EmptyMailbox();
            using (var smtp = new System.Net.Mail.SmtpClient("127.0.0.1", 25))
            {
                smtp.Send("kunde@altatec.test", Mailbox, subject, "Bitte um Rückruf.");
                smtp.Send("kunde@altatec.test", Mailbox, offer, "Anbei unser Angebot.");
            }
            altatecClass.SetSVariable("pop3_dotnet_jn", "true");
            // The account as the mail settings keep it: a POP3 row of this computer (host, user, encoded
            // password, port 110 = without SSL) for the altatec user t065...
            Exec("INSERT INTO gruppen (Gruppe, Name1, TEMP, Gruppenname, URL, GruppennameE, Gruppennummer9, BStufe, POP3InaktivJN, " +
                 "Gruppennummer5, dblSonstigesP02, Gruppennummer2, Gruppennummer3, Gruppennummer4, Gruppennummer6, Gruppennummer7, Gruppennummer8) " +
                 "VALUES ('POP3', @p0, @p1, '127.0.0.1', @p2, @p3, '110', 0, 0, 0, -1, '0', '0', '0', '1', '30', '0')",
                 Environment.MachineName, user, Mailbox, altatecClass.Verschlüsseln("posteingang", 1));
            // ... and the user's rule: a subject containing "angebot" goes to the folder "Angebote".
            Exec("INSERT INTO gruppen (Gruppe, GruppennameE, Gruppennummer, Gruppennummer2, Gruppennummer3, Gruppennummer4, Gruppennummer5, " +
                 "Name1, Name2, Strasse, URL, Weiterleiten) VALUES ('Regelassistent', @p0, '1', '1', '2', '0', '0', 'angebot', 'Angebote', @p0, '', '')", user);
            var service = new altatecPOP3ReaderService();
            try
            {
                // The update check (timer 2) reads the ini first and sets WAV folder and computer name, as in a
                // run; the ini has no read interval, so timer 1 keeps the one set here.
                WithIni(typeof(altatecPOP3ReaderService), "WAVPFAD=" + run + "\r\nUSERNAME=admin\r\n", () =>
                {
                    altatecClass.gWAVPfad = "";
                    SetField(service, "readerIntervalMs", 1500);
                    SetField(service, "adminCloseIntervalMs", 100);
                    Call(service, "OnStart", new object[] { new string[0] });
                    var until = DateTime.Now.AddSeconds(90);
                    while (DateTime.Now < until && Convert.ToInt64(Scalar("SELECT COUNT(*) FROM korrespondenz WHERE Betreff IN (@p0, @p1)", subject, offer)) < 2)
                        Thread.Sleep(300);
                    StopTimers(service, "readerTimer", "adminCloseTimer");
                });
                Assert.Equal("Posteingang", Scalar("SELECT ePfad FROM korrespondenz WHERE Betreff = @p0 AND Anwender = @p1", subject, user));
                Assert.Equal("Angebote", Scalar("SELECT ePfad FROM korrespondenz WHERE Betreff = @p0 AND Anwender = @p1", offer, user));
            }
            finally
            {
                StopTimers(service, "readerTimer", "adminCloseTimer");
                Exec("DELETE FROM korrespondenz WHERE Betreff IN (@p0, @p1)", subject, offer);
                Exec("DELETE FROM gruppen WHERE (Gruppe = 'POP3' AND TEMP = @p0) OR (Gruppe = 'Regelassistent' AND GruppennameE = @p0)", user);
                altatecClass.gWAVPfad = "";
                EmptyMailbox();
                DeleteFolder(run);
            }
        }

        [Fact]
        public void AdminCloseIniStopsTheServiceUnlessEmptyOrZero()
        {
            AssertAdminCloseStops(() => new altatecPOP3ReaderService(), s => s.CloseAdmin());
        }
    }
}
