// Stand-in for Microsoft Outlook (a host program, not rebuilt here): the automation object with the ProgId
// "Outlook.Application" and the members SendeEmailToOutlook calls. Send and Display leave the mail as a text
// file in a folder (OUTLOOK_STANDIN_DIR, else <temp>/outlook-standin), in "Sent" or "Displayed".
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace Outlook.StandIn
{
    [ComVisible(true)]
    [ProgId("Outlook.Application")]
    public class Application
    {
        public object CreateItem(int itemType)
        {
            if (itemType != 0) throw new ArgumentException("only mail items (0) are made here", nameof(itemType));
            return new MailItem();
        }
    }

    public class Recipient
    {
        public Recipient(string address) { Address = address; }
        public string Address { get; private set; }
        // 1 = To, 2 = Cc, 3 = Bcc (OlMailRecipientType)
        public int Type { get; set; } = 1;
    }

    public class Recipients
    {
        internal readonly List<Recipient> Items = new List<Recipient>();
        public Recipient Add(string address)
        {
            var recipient = new Recipient(address);
            Items.Add(recipient);
            return recipient;
        }
        public int Count { get { return Items.Count; } }
    }

    public class Attachments
    {
        internal readonly List<string> Files = new List<string>();
        public void Add(string path)
        {
            if (!File.Exists(path)) throw new FileNotFoundException("attachment not found", path);
            Files.Add(Path.GetFullPath(path));
        }
        public int Count { get { return Files.Count; } }
    }

    public class MailItem
    {
        public Recipients Recipients { get; } = new Recipients();
        public Attachments Attachments { get; } = new Attachments();
        public string Subject { get; set; } = "";
        public string Body { get; set; } = "";
        public string HTMLBody { get; set; } = "";
        public string MessageClass { get; set; } = "IPM.Note";
        public int Importance { get; set; } = 1;

        public void Send() { Store("Sent"); }
        public void Display() { Store("Displayed"); }

        private void Store(string folder)
        {
            string root = Environment.GetEnvironmentVariable("OUTLOOK_STANDIN_DIR");
            if (string.IsNullOrEmpty(root)) root = Path.Combine(Path.GetTempPath(), "outlook-standin");
            string dir = Path.Combine(root, folder);
            Directory.CreateDirectory(dir);
            var text = new StringBuilder();
            string[] kinds = { "", "To", "Cc", "Bcc" };
            foreach (Recipient r in Recipients.Items) text.AppendLine(kinds[r.Type] + ": " + r.Address);
            text.AppendLine("Subject: " + Subject);
            text.AppendLine("MessageClass: " + MessageClass);
            text.AppendLine("Importance: " + Importance);
            foreach (string file in Attachments.Files) text.AppendLine("Attachment: " + file);
            text.AppendLine("Body: " + Body);
            text.AppendLine("HTMLBody: " + HTMLBody);
            File.WriteAllText(Path.Combine(dir, DateTime.Now.ToString("yyyyMMdd-HHmmss-fffffff") + ".txt"), text.ToString());
        }
    }
}
