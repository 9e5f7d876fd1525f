// Stand-in for Limilabs Mail.dll, namespace Limilabs.Mail: IMail (a parsed or built message), MailBuilder
// and GenericPriority; the message itself is a MimeKit MimeMessage.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text.RegularExpressions;
using Limilabs.Mail.Headers;
using Limilabs.Mail.MIME;
using MimeKit;

namespace Limilabs.Mail
{
    public enum GenericPriority { Normal = 0, High = 1, Low = 2 }

    public interface IMail
    {
        string Subject { get; }
        string Text { get; }
        string Html { get; }
        /// <summary>The message has a plain-text body.</summary>
        bool IsText { get; }
        /// <summary>The message has an HTML body.</summary>
        bool IsHtml { get; }
        /// <summary>The address of the Return-Path header, Nothing without one.</summary>
        string ReturnPath { get; }
        DateTime? Date { get; }
        IList<MailBox> From { get; }
        IList<MailAddress> To { get; }
        IList<MailAddress> Cc { get; }
        IList<MailAddress> Bcc { get; }
        IList<MailAddress> ReplyTo { get; }
        /// <summary>All attached parts, including inline visuals.</summary>
        IList<MimeData> Attachments { get; }
        /// <summary>Inline parts shown in the HTML body (images referred to by Content-ID).</summary>
        IList<MimeData> Visuals { get; }
        MimeDocument Document { get; }
        GenericPriority GetGenericPriority();
        /// <summary>The text of the HTML body (tags removed, entities decoded).</summary>
        string GetTextFromHtml();
        /// <summary>The HTML body, or the text body made into HTML.</summary>
        string GetBodyAsHtml();
        /// <summary>Where a read receipt is asked to go (Disposition-Notification-To).</summary>
        IList<MailBox> GetReadReceiptAddresses();
    }

    internal sealed class MailMessage : IMail
    {
        internal readonly MimeMessage Message;
        internal MailMessage(MimeMessage message) { Message = message; }

        public string Subject => Message.Subject ?? "";
        public string Text => Message.TextBody ?? "";
        public string Html => Message.HtmlBody ?? "";
        public bool IsText => Message.TextBody != null;
        public bool IsHtml => Message.HtmlBody != null;
        public string ReturnPath
        {
            get
            {
                string v = Message.Headers[HeaderId.ReturnPath];
                return string.IsNullOrWhiteSpace(v) ? null : v.Trim().TrimStart('<').TrimEnd('>');
            }
        }
        public string GetTextFromHtml() => HtmlText.ToText(Message.HtmlBody);
        public string GetBodyAsHtml() => Message.HtmlBody ?? "<html><body>" + WebUtility.HtmlEncode(Message.TextBody ?? "").Replace("\r\n", "<br>").Replace("\n", "<br>") + "</body></html>";
        public IList<MailBox> GetReadReceiptAddresses()
        {
            string v = Message.Headers[HeaderId.DispositionNotificationTo];
            return string.IsNullOrWhiteSpace(v) || !InternetAddressList.TryParse(v, out InternetAddressList list)
                ? new List<MailBox>() : list.Mailboxes.Select(m => (MailBox)MailAddress.FromMime(m)).ToList();
        }
        public DateTime? Date => Message.Headers.Contains(HeaderId.Date) ? Message.Date.LocalDateTime : (DateTime?)null;
        public IList<MailBox> From => Message.From.Mailboxes.Select(m => (MailBox)MailAddress.FromMime(m)).ToList();
        public IList<MailAddress> To => Convert(Message.To);
        public IList<MailAddress> Cc => Convert(Message.Cc);
        public IList<MailAddress> Bcc => Convert(Message.Bcc);
        public IList<MailAddress> ReplyTo => Convert(Message.ReplyTo);
        public IList<MimeData> Attachments => Message.Attachments.Concat(Inline()).Distinct().Select(e => (MimeData)MimeBase.Wrap(e) ).ToList();
        public IList<MimeData> Visuals => Inline().Select(e => (MimeData)MimeBase.Wrap(e)).ToList();
        public MimeDocument Document => new MimeDocument(Message.Body);

        public GenericPriority GetGenericPriority()
        {
            if (Message.Importance == MessageImportance.High || Message.XPriority < XMessagePriority.Normal || Message.Priority == MessagePriority.Urgent)
                return GenericPriority.High;
            if (Message.Importance == MessageImportance.Low || Message.XPriority > XMessagePriority.Normal || Message.Priority == MessagePriority.NonUrgent)
                return GenericPriority.Low;
            return GenericPriority.Normal;
        }

        private IEnumerable<MimeEntity> Inline() =>
            Message.BodyParts.Where(p => !p.IsAttachment && !(p is TextPart) && !string.IsNullOrEmpty(p.ContentId));

        private static IList<MailAddress> Convert(InternetAddressList list) => list.Select(MailAddress.FromMime).ToList();
    }

    internal static class HtmlText
    {
        /// <summary>Text of HTML: no tags, scripts or styles; line breaks for br and block ends; entities decoded.</summary>
        internal static string ToText(string html)
        {
            string s = Regex.Replace(html ?? "", @"<(script|style|head)[^>]*>.*?</\1>", "", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            s = Regex.Replace(s, @"<(br|/p|/div|/tr|/li|/h\d)[^>]*>", "\r\n", RegexOptions.IgnoreCase);
            return WebUtility.HtmlDecode(Regex.Replace(s, "<[^>]*>", "")).Trim();
        }
    }

    public class MailBuilder
    {
        private readonly List<MimeEntity> attachments = new List<MimeEntity>();
        private MessagePriority priority = MessagePriority.Normal;
        private bool readReceipt;

        public IList<MailBox> From { get; } = new List<MailBox>();
        public IList<MailBox> ReplyTo { get; } = new List<MailBox>();
        public IList<MailAddress> To { get; } = new List<MailAddress>();
        public IList<MailAddress> Cc { get; } = new List<MailAddress>();
        public IList<MailAddress> Bcc { get; } = new List<MailAddress>();
        public string Subject { get; set; }
        public string Html { get; set; }
        public string Text { get; set; }
        /// <summary>Makes the plain-text part from the HTML when no text is given.</summary>
        public bool CreatePlainTextAutomatically { get; set; }

        public void PriorityHigh() => priority = MessagePriority.Urgent;
        public void PriorityLow() => priority = MessagePriority.NonUrgent;
        public void RequestReadReceipt() => readReceipt = true;

        public MimeData AddAttachment(string fileName)
        {
            MimeEntity part = new BodyBuilder().Attachments.Add(fileName);
            attachments.Add(part);
            return (MimeData)MimeBase.Wrap(part);
        }

        public IMail Create()
        {
            var m = new MimeMessage();
            m.From.AddRange(From.Select(a => a.ToMime()));
            m.ReplyTo.AddRange(ReplyTo.Select(a => a.ToMime()));
            m.To.AddRange(To.Select(a => a.ToMime()));
            m.Cc.AddRange(Cc.Select(a => a.ToMime()));
            m.Bcc.AddRange(Bcc.Select(a => a.ToMime()));
            m.Subject = Subject ?? "";
            m.Date = DateTimeOffset.Now;
            m.Priority = priority;
            m.Importance = priority == MessagePriority.Urgent ? MessageImportance.High : priority == MessagePriority.NonUrgent ? MessageImportance.Low : MessageImportance.Normal;
            m.XPriority = priority == MessagePriority.Urgent ? XMessagePriority.High : priority == MessagePriority.NonUrgent ? XMessagePriority.Low : XMessagePriority.Normal;
            if (readReceipt && m.From.Count > 0) m.Headers.Add(HeaderId.DispositionNotificationTo, m.From.ToString());
            var body = new BodyBuilder { HtmlBody = string.IsNullOrEmpty(Html) ? null : Html, TextBody = Text };
            if (string.IsNullOrEmpty(Text) && CreatePlainTextAutomatically && body.HtmlBody != null)
                body.TextBody = HtmlText.ToText(Html);
            foreach (MimeEntity part in attachments) body.Attachments.Add(part);
            m.Body = body.ToMessageBody();
            return new MailMessage(m);
        }

        /// <summary>Parses a raw message (RFC 822 / .eml bytes).</summary>
        public IMail CreateFromEml(byte[] eml)
        {
            using (var stream = new MemoryStream(eml))
                return new MailMessage(MimeMessage.Load(stream));
        }
    }
}
