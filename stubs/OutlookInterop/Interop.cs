// Stand-in for the Outlook primary interop assembly (Microsoft.Office.Interop.Outlook; Outlook is a host
// program, not rebuilt here). Only the members EmailSenden.NET calls. A mail item collects its values and
// Send() hands them to the Outlook automation stand-in (stubs/Outlook), which leaves the mail in its "Sent"
// folder where a test can read it.
using System;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlItemType { olMailItem = 0 }
    public enum OlBodyFormat { olFormatUnspecified = 0, olFormatPlain = 1, olFormatHTML = 2, olFormatRichText = 3 }

    public interface _MailItem
    {
        string Subject { get; set; }
        OlBodyFormat BodyFormat { get; set; }
        string Body { get; set; }
        string HTMLBody { get; set; }
        string To { get; set; }
        string CC { get; set; }
        Attachments Attachments { get; }
        string ConversationIndex { get; }
        void Send();
    }

    public class Attachments
    {
        internal readonly System.Collections.Generic.List<string> Files = new System.Collections.Generic.List<string>();
        public object Add(object source) { Files.Add(Convert.ToString(source)); return source; }
    }

    public class MailItem : _MailItem
    {
        public string Subject { get; set; } = "";
        public OlBodyFormat BodyFormat { get; set; } = OlBodyFormat.olFormatPlain;
        public string Body { get; set; } = "";
        public string HTMLBody { get; set; } = "";
        public string To { get; set; } = "";
        public string CC { get; set; } = "";
        public Attachments Attachments { get; } = new Attachments();
        public string ConversationIndex { get; } = DateTime.UtcNow.Ticks.ToString("X16") + Guid.NewGuid().ToString("N").Substring(0, 12).ToUpperInvariant();

        public void Send()
        {
            var item = (global::Outlook.StandIn.MailItem)new global::Outlook.StandIn.Application().CreateItem(0);
            AddRecipients(item, To, 1);
            AddRecipients(item, CC, 2);
            item.Subject = Subject;
            item.Body = Body;
            item.HTMLBody = BodyFormat == OlBodyFormat.olFormatHTML ? HTMLBody : "";
            foreach (string file in Attachments.Files) item.Attachments.Add(file);
            item.Send();
        }

        private static void AddRecipients(global::Outlook.StandIn.MailItem item, string list, int type)
        {
            foreach (string address in (list ?? "").Split(';', ','))
                if (address.Trim().Length > 0) item.Recipients.Add(address.Trim()).Type = type;
        }
    }

    public class Application
    {
        public object CreateItem(OlItemType itemType) { return new MailItem(); }
    }
}
