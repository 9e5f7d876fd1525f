/*
 * Holds the fields of one outgoing e-mail as bindable properties and hands them to a separate
 * program through the registry. Each setter stores its value and then raises a change notice
 * through the inherited NotifyPropertyChanged, so bound views refresh. send() joins the attachment
 * list into one string and writes every property as text under Settings.Config.AltatecRegistryKey
 * with a SendEmail_ prefix. It then starts EmailSenden.exe. The properties must be filled before
 * send() is called, because it reads them only at that moment.
 */
using System.Collections.ObjectModel;

namespace altatec.Entities
{
    /// <summary>
    /// Derives from MVVM.EntitieBase for change notification. There is no constructor, so a new
    /// instance starts with the field defaults below.
    /// </summary>
    public class Mail : MVVM.EntitieBase
    {
        /// <summary>
        /// Starts at 99999999. If it is never assigned, send() writes the text "99999999" to
        /// SendEmail_ALTATECNummer.
        /// </summary>
        private int altatecNummer = 99999999;
        /// <summary>
        /// Every setter below follows this pattern: assign the field, then pass the property name
        /// to NotifyPropertyChanged as a literal string. Renaming a property therefore means
        /// changing that string too, or bindings stop updating. There is no equality check, so
        /// assigning the current value still raises a notice.
        /// </summary>
        public int AltatecNummer
        {
            get { return altatecNummer; }
            set
            {
                altatecNummer = value;
                NotifyPropertyChanged("AltatecNummer");
            }
        }

        /// <summary>
        /// Same default as altatecNummer, and written to SendEmail_ASPNummer.
        /// </summary>
        private int aspNummer = 99999999;
        public int AspNummer
        {
            get { return aspNummer; }
            set
            {
                aspNummer = value;
                NotifyPropertyChanged("AspNummer");
            }
        }

        /// <summary>
        /// The string fields start empty rather than null, so send() writes an empty value for any
        /// field left unset.
        /// </summary>
        private string aspName = string.Empty;
        public string AspName
        {
            get { return aspName; }
            set
            {
                aspName = value;
                NotifyPropertyChanged("AspName");
            }
        }

        private string betreff = string.Empty;
        public string Betreff
        {
            get { return betreff; }
            set
            {
                betreff = value;
                NotifyPropertyChanged("Betreff");
            }
        }

        /// <summary>
        /// To, Cc and Bcc each hold the whole recipient text as one string. Nothing here splits or
        /// checks it, and it is written as it stands.
        /// </summary>
        private string to = string.Empty;
        public string To
        {
            get { return to; }
            set
            {
                to = value;
                NotifyPropertyChanged("To");
            }
        }

        private string cc = string.Empty;
        public string Cc
        {
            get { return cc; }
            set
            {
                cc = value;
                NotifyPropertyChanged("Cc");
            }
        }

        private string bcc = string.Empty;
        public string Bcc
        {
            get { return bcc; }
            set
            {
                bcc = value;
                NotifyPropertyChanged("Bcc");
            }
        }

        /// <summary>
        /// Mailtext1 to Mailtext5 are five separate strings. send() writes Mailtext1 under the key
        /// SendEmail_Mailtext, without a digit, and the others under SendEmail_Mailtext2 to
        /// SendEmail_Mailtext5.
        /// </summary>
        private string mailtext1 = string.Empty;
        public string Mailtext1
        {
            get { return mailtext1; }
            set
            {
                mailtext1 = value;
                NotifyPropertyChanged("Mailtext1");
            }
        }

        private string mailtext2 = string.Empty;
        public string Mailtext2
        {
            get { return mailtext2; }
            set
            {
                mailtext2 = value;
                NotifyPropertyChanged("Mailtext2");
            }
        }

        private string mailtext3 = string.Empty;
        public string Mailtext3
        {
            get { return mailtext3; }
            set
            {
                mailtext3 = value;
                NotifyPropertyChanged("Mailtext3");
            }
        }

        private string mailtext4 = string.Empty;
        public string Mailtext4
        {
            get { return mailtext4; }
            set
            {
                mailtext4 = value;
                NotifyPropertyChanged("Mailtext4");
            }
        }

        private string mailtext5 = string.Empty;
        public string Mailtext5
        {
            get { return mailtext5; }
            set
            {
                mailtext5 = value;
                NotifyPropertyChanged("Mailtext5");
            }
        }

        /// <summary>
        /// Projektnummer is a string, unlike the int numbers above, so it is written to the
        /// registry without conversion.
        /// </summary>
        private string projektnummer = string.Empty;
        public string Projektnummer
        {
            get { return projektnummer; }
            set
            {
                projektnummer = value;
                NotifyPropertyChanged("Projektnummer");
            }
        }

        /// <summary>
        /// Each entry is one attachment file path. The collection is created here, so it is null
        /// only if a caller assigns null; in that case the loop in send() throws.
        /// </summary>
        private ObservableCollection<string> anhänge = new ObservableCollection<string>();
        /// <summary>
        /// Adding or removing paths raises the collection's own change events, not PropertyChanged.
        /// Only replacing the whole collection goes through this setter.
        /// </summary>
        public ObservableCollection<string> Anhänge
        {
            get { return anhänge; }
            set
            {
                anhänge = value;
                NotifyPropertyChanged("Anhänge");
            }
        }

        private string kontoname = string.Empty;
        public string Kontoname
        {
            get { return kontoname; }
            set
            {
                kontoname = value;
                NotifyPropertyChanged("Kontoname");
            }
        }

        private string profilname = string.Empty;
        public string Profilname
        {
            get { return profilname; }
            set
            {
                profilname = value;
                NotifyPropertyChanged("Profilname");
            }
        }

        /// <summary>
        /// Starts at 2 and is written as its decimal text to SendEmail_Sicherheitsstufe.
        /// </summary>
        private int sicherheitsstufe = 2;
        public int Sicherheitsstufe
        {
            get { return sicherheitsstufe; }
            set
            {
                sicherheitsstufe = value;
                NotifyPropertyChanged("Sicherheitsstufe");
            }
        }

        /// <summary>
        /// Each bool from here on is written with bool.ToString(), so the registry receives "True"
        /// or "False".
        /// </summary>
        private bool entwurf = false;
        public bool Entwurf
        {
            get { return entwurf; }
            set
            {
                entwurf = value;
                NotifyPropertyChanged("Entwurf");
            }
        }

        private bool courier = false;
        public bool Courier
        {
            get { return courier; }
            set
            {
                courier = value;
                NotifyPropertyChanged("Courier");
            }
        }

        private bool keinHTMLerzwingen = false;
        public bool KeinHTMLerzwingen
        {
            get { return keinHTMLerzwingen; }
            set
            {
                keinHTMLerzwingen = value;
                NotifyPropertyChanged("KeinHTMLerzwingen");
            }
        }

        /// <summary>
        /// Each of the five ...EnabledFalse flags is written to a registry value of the same name
        /// with the SendEmail_ prefix. This class does nothing else with them.
        /// </summary>
        private bool toEnabledFalse = false;
        public bool ToEnabledFalse
        {
            get { return toEnabledFalse; }
            set
            {
                toEnabledFalse = value;
                NotifyPropertyChanged("ToEnabledFalse");
            }
        }

        private bool ccEnabledFalse = false;
        public bool CcEnabledFalse
        {
            get { return ccEnabledFalse; }
            set
            {
                ccEnabledFalse = value;
                NotifyPropertyChanged("CcEnabledFalse");
            }
        }

        private bool bccEnabledFalse = false;
        public bool BccEnabledFalse
        {
            get { return bccEnabledFalse; }
            set
            {
                bccEnabledFalse = value;
                NotifyPropertyChanged("BccEnabledFalse");
            }
        }

        private bool betreffEnabledFalse = false;
        public bool BetreffEnabledFalse
        {
            get { return betreffEnabledFalse; }
            set
            {
                betreffEnabledFalse = value;
                NotifyPropertyChanged("BetreffEnabledFalse");
            }
        }

        private bool mailtextEnabledFalse = false;
        public bool MailtextEnabledFalse
        {
            get { return mailtextEnabledFalse; }
            set
            {
                mailtextEnabledFalse = value;
                NotifyPropertyChanged("MailtextEnabledFalse");
            }
        }

        private bool gleichSenden = false;
        public bool GleichSenden
        {
            get { return gleichSenden; }
            set
            {
                gleichSenden = value;
                NotifyPropertyChanged("GleichSenden");
            }
        }

        /// <summary>
        /// Written under SendEmail_ASPAbfragenJN, a key name that differs from the property name.
        /// </summary>
        private bool aspAuswählen = false;
        public bool AspAuswählen
        {
            get { return aspAuswählen; }
            set
            {
                aspAuswählen = value;
                NotifyPropertyChanged("AspAuswählen");
            }
        }

        /// <summary>
        /// Starts at 4 and is written as text to SendEmail_FeldFocus.
        /// </summary>
        private int feldFocus = 4;
        public int FeldFocus
        {
            get { return feldFocus; }
            set
            {
                feldFocus = value;
                NotifyPropertyChanged("FeldFocus");
            }
        }

        /// <summary>
        /// Starts at 0 and is written to SendEmail_EmailAktionArt.
        /// </summary>
        private int emailAktionArt = 0;
        public int EmailAktionArt
        {
            get { return emailAktionArt; }
            set
            {
                emailAktionArt = value;
                NotifyPropertyChanged("EmailAktionArt");
            }
        }

        /// <summary>
        /// Starts as "EM" and is written unchanged to SendEmail_EMailArt.
        /// </summary>
        private string eMailArt = "EM";
        public string EMailArt
        {
            get { return eMailArt; }
            set
            {
                eMailArt = value;
                NotifyPropertyChanged("EMailArt");
            }
        }

        /// <summary>
        /// Same 99999999 default as the other numbers, and written to SendEmail_Korrnummer.
        /// </summary>
        private int korrnummer = 99999999;
        public int Korrnummer
        {
            get { return korrnummer; }
            set
            {
                korrnummer = value;
                NotifyPropertyChanged("Korrnummer");
            }
        }

        /// <summary>
        /// All data is passed as registry text, one value per property, under the single key
        /// returned by Settings.Config.AltatecRegistryKey. The started program gets only the
        /// argument " EmailSenden" on its command line, so every write must finish before
        /// Process.Start. Each call overwrites whatever an earlier call left in these values.
        /// </summary>
        public void send()
        {
            // Mail in Registry speichern und EmailSenden starten

            string anhang = string.Empty;
            // Appends each path followed by "|". The paths "a.pdf" and "b.doc" give
            // "a.pdf|b.doc|", with a trailing separator. An empty list gives an empty string.
            foreach (string anhangDatei in this.Anhänge)
                anhang += anhangDatei + "|";

            // Ints are converted with ToString(). Key names do not always match property names
            // (ALTATECNummer, ASPNummer, ASPName), so check the key string, not the property name,
            // when tracing a value.
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_ALTATECNummer", this.AltatecNummer.ToString());
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_ASPNummer", this.AspNummer.ToString());
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_ASPName", this.AspName);
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_To", this.To);
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_Cc", this.Cc);
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_Bcc", this.Bcc);
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_Betreff", this.Betreff);
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_Mailtext", this.Mailtext1);
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_Mailtext2", this.Mailtext2);
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_Mailtext3", this.Mailtext3);
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_Mailtext4", this.Mailtext4);
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_Mailtext5", this.Mailtext5);
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_Projektnummer", this.Projektnummer);
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_Kontoname", this.Kontoname);
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_Profilname", this.Profilname);
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_Sicherheitsstufe", this.Sicherheitsstufe.ToString());
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_Anhang", anhang);
            // Entwurf and Courier go to keys with a JN suffix, but the stored text is still "True"
            // or "False".
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_EntwurfJN", this.Entwurf.ToString());
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_CourierJN", this.Courier.ToString());
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_KeinHTMLerzwingen", this.KeinHTMLerzwingen.ToString());
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_ToEnabledFalse", this.ToEnabledFalse.ToString());
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_CcEnabledFalse", this.CcEnabledFalse.ToString());
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_BccEnabledFalse", this.BccEnabledFalse.ToString());
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_BetreffEnabledFalse", this.BetreffEnabledFalse.ToString());
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_MailtextEnabledFalse", this.MailtextEnabledFalse.ToString());
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_GleichSenden", this.GleichSenden.ToString());
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_FeldFocus", this.FeldFocus.ToString());
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_Korrnummer", this.Korrnummer.ToString());
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_EmailAktionArt", this.EmailAktionArt.ToString());
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_EMailArt", this.EMailArt);
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_ASPAbfragenJN", this.AspAuswählen.ToString());
            // SendEmail_LoadFromDB is set to "0" before the launch, together with the mail data.
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_LoadFromDB", "0");

            // The program path is WavPfad followed directly by EmailSenden.exe with no separator
            // added, so WavPfad must end with a path separator. Process.Start returns without
            // waiting for the program to finish. A missing file makes it throw after all registry
            // values are already written.
            System.Diagnostics.Process.Start(altatecClient.Paths.WavPfad + @"EmailSenden.exe", " EmailSenden");

            // Runs right after the launch, while the started program may still be running, and
            // writes the same "0" again.
            Settings.Config.WriteRegistry(Settings.Config.AltatecRegistryKey, "SendEmail_LoadFromDB", "0");
        }
    }
}
