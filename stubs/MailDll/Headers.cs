// Stand-in for Limilabs Mail.dll, namespace Limilabs.Mail.Headers: mail addresses (MailBox, MailGroup)
// and the address parser; parsing is handed on to MimeKit.
using System.Collections.Generic;
using System.Linq;
using MimeKit;

namespace Limilabs.Mail.Headers
{
    public abstract class MailAddress
    {
        /// <summary>Display name; Nothing when the address has none.</summary>
        public string Name { get; set; }
        public abstract IList<MailBox> GetMailboxes();

        internal abstract InternetAddress ToMime();

        internal static MailAddress FromMime(InternetAddress a)
        {
            string name = string.IsNullOrEmpty(a.Name) ? null : a.Name;
            if (a is GroupAddress g)
                return new MailGroup(name, g.Members.Select(FromMime));
            return new MailBox(((MailboxAddress)a).Address, name);
        }
    }

    public class MailBox : MailAddress
    {
        public MailBox(string address) : this(address, null) { }
        public MailBox(string address, string name) { Address = address; Name = string.IsNullOrEmpty(name) ? null : name; }

        public string Address { get; set; }
        public override IList<MailBox> GetMailboxes() => new List<MailBox> { this };
        internal override InternetAddress ToMime() => new MailboxAddress(Name ?? "", Address);
    }

    public class MailGroup : MailAddress
    {
        public MailGroup(string name, IEnumerable<MailAddress> addresses) { Name = name; Addresses = addresses.ToList(); }

        public IList<MailAddress> Addresses { get; }
        public override IList<MailBox> GetMailboxes() => Addresses.SelectMany(a => a.GetMailboxes()).ToList();
        internal override InternetAddress ToMime() => new GroupAddress(Name ?? "", Addresses.Select(a => a.ToMime()));
    }

    public class MailAddressParser
    {
        /// <summary>Parses one address ("Name &lt;a@b&gt;", "a@b" or a group).</summary>
        public MailAddress ParseOne(string text) => MailAddress.FromMime(InternetAddress.Parse(text));
    }
}
