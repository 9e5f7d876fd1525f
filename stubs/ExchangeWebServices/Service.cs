// Stand-in for the EWS Managed API (Microsoft.Exchange.WebServices.Data): ExchangeService, credentials, folder ids,
// views, search results and the enums the sync code names. There is no Exchange server: the "server" is the Store
// below, kept in this process, so what one call saves the next call finds again.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace Microsoft.Exchange.WebServices.Data
{
    public enum ExchangeVersion { Exchange2007_SP1, Exchange2010, Exchange2010_SP1, Exchange2010_SP2, Exchange2013, Exchange2013_SP1 }
    [Flags] public enum TraceFlags : long { None = 0, All = 0x7FFFFFFFFFFFFFFF }
    public enum WellKnownFolderName { Calendar, Contacts, DeletedItems, Drafts, Inbox, Journal, Notes, Outbox, SentItems, Tasks, MsgFolderRoot, Root, JunkEmail }
    public enum DeleteMode { HardDelete, SoftDelete, MoveToDeletedItems }
    public enum ConflictResolutionMode { NeverOverwrite, AutoResolve, AlwaysOverwrite }
    public enum SendInvitationsMode { SendToNone, SendOnlyToAll, SendToAllAndSaveCopy }
    public enum SendInvitationsOrCancellationsMode { SendToNone, SendOnlyToAll, SendOnlyToChanged, SendToAllAndSaveCopy, SendToChangedAndSaveCopy }
    public enum BodyType { HTML, Text }
    public enum Importance { Low, Normal, High }
    public enum Sensitivity { Normal, Personal, Private, Confidential }
    public enum TaskStatus { NotStarted, InProgress, Completed, WaitingOnOthers, Deferred }
    public enum BasePropertySet { IdOnly, FirstClassProperties }

    public delegate bool AutodiscoverRedirectionUrlValidationCallback(string redirectionUrl);

    public abstract class ExchangeCredentials { }

    public class WebCredentials : ExchangeCredentials
    {
        public WebCredentials() { }
        public WebCredentials(string username, string password) : this(username, password, "") { }
        public WebCredentials(string username, string password, string domain) { User = username; Password = password; Domain = domain; }
        internal string User, Password, Domain;
    }

    public class ExchangeService
    {
        private string autodiscoverAddress;

        public ExchangeService() : this(ExchangeVersion.Exchange2013_SP1) { }
        public ExchangeService(ExchangeVersion requestedServerVersion) { RequestedServerVersion = requestedServerVersion; }

        public ExchangeVersion RequestedServerVersion { get; }
        public ExchangeCredentials Credentials { get; set; }
        public bool UseDefaultCredentials { get; set; }
        public Uri Url { get; set; }
        public bool TraceEnabled { get; set; }
        public TraceFlags TraceFlags { get; set; }

        /// <summary>Sets Url to the EWS endpoint of the address's domain and makes the address this service's mailbox.</summary>
        public void AutodiscoverUrl(string emailAddress) => AutodiscoverUrl(emailAddress, null);

        public void AutodiscoverUrl(string emailAddress, AutodiscoverRedirectionUrlValidationCallback validateRedirectionUrlCallback)
        {
            int at = (emailAddress ?? "").IndexOf('@');
            if (at < 1 || at == emailAddress.Length - 1) throw new FormatException("No valid e-mail address for autodiscover: " + emailAddress);
            autodiscoverAddress = emailAddress;
            Url = new Uri("https://" + emailAddress.Substring(at + 1) + "/EWS/Exchange.asmx");
        }

        /// <summary>The mailbox that folders without an own mailbox belong to.</summary>
        internal string DefaultMailbox
        {
            get
            {
                if (Url == null) throw new InvalidOperationException("The Url property on the ExchangeService object must be set.");
                return autodiscoverAddress ?? (Credentials as WebCredentials)?.User ?? Environment.UserName;
            }
        }

        public FindItemsResults<Item> FindItems(WellKnownFolderName parentFolderName, ItemView view) => FindItems(new FolderId(parentFolderName), view);

        public FindItemsResults<Item> FindItems(FolderId parentFolderId, ItemView view)
        {
            lock (Store.Sync)
            {
                List<Item> all = Store.Folder(this, parentFolderId).Items;
                return new FindItemsResults<Item>(all.Skip(view.Offset).Take(view.PageSize), all.Count, view.Offset);
            }
        }

        public FindFoldersResults FindFolders(WellKnownFolderName parentFolderName, FolderView view) => FindFolders(new FolderId(parentFolderName), null, view);
        public FindFoldersResults FindFolders(FolderId parentFolderId, FolderView view) => FindFolders(parentFolderId, null, view);
        public FindFoldersResults FindFolders(WellKnownFolderName parentFolderName, SearchFilter searchFilter, FolderView view) => FindFolders(new FolderId(parentFolderName), searchFilter, view);

        public FindFoldersResults FindFolders(FolderId parentFolderId, SearchFilter searchFilter, FolderView view)
        {
            lock (Store.Sync)
            {
                Store.FolderData parent = Store.Folder(this, parentFolderId);
                List<Folder> found = Store.Children(parent).Select(d => new Folder(this, d)).Where(f => searchFilter == null || searchFilter.Matches(f)).ToList();
                return new FindFoldersResults(found.Skip(view.Offset).Take(view.PageSize), found.Count, view.Offset);
            }
        }

        /// <summary>An SMTP address resolves to itself; a name resolves to the contacts of any mailbox here that carry it.</summary>
        public NameResolutionCollection ResolveName(string nameToResolve)
        {
            var result = new NameResolutionCollection();
            string name = (nameToResolve ?? "").Trim();
            if (name.Contains("@"))
            {
                result.Add(new NameResolution(new EmailAddress(name), null));
                return result;
            }
            lock (Store.Sync)
            {
                foreach (Contact c in Store.AllItems().OfType<Contact>())
                {
                    if (!string.Equals(c.DisplayName ?? ((c.GivenName + " " + c.Surname).Trim()), name, StringComparison.OrdinalIgnoreCase)) continue;
                    EmailAddress mail = c.EmailAddresses.FirstOrDefault();
                    if (mail != null) result.Add(new NameResolution(new EmailAddress(c.DisplayName, mail.Address), c));
                }
            }
            return result;
        }
    }

    public class Mailbox
    {
        public Mailbox() { }
        public Mailbox(string smtpAddress) { Address = smtpAddress; }
        public string Address { get; set; }
        public override string ToString() => Address;
    }

    public class EmailAddress
    {
        public EmailAddress() { }
        public EmailAddress(string smtpAddress) { Address = smtpAddress; }
        public EmailAddress(string name, string smtpAddress) { Name = name; Address = smtpAddress; }
        public string Name { get; set; }
        public string Address { get; set; }
        public override string ToString() => string.IsNullOrEmpty(Name) ? Address : Name + " <" + Address + ">";
        public static implicit operator EmailAddress(string smtpAddress) => new EmailAddress(smtpAddress);
    }

    public abstract class ServiceId
    {
        public string UniqueId { get; internal set; }
        public string ChangeKey { get; internal set; }
        public override string ToString() => UniqueId;
    }

    public sealed class ItemId : ServiceId
    {
        public ItemId(string uniqueId) { UniqueId = uniqueId; }
    }

    public sealed class FolderId : ServiceId
    {
        public FolderId(string uniqueId) { UniqueId = uniqueId; }
        public FolderId(WellKnownFolderName folderName) { FolderName = folderName; }
        public FolderId(WellKnownFolderName folderName, string smtpAddress) : this(folderName, new Mailbox(smtpAddress)) { }
        public FolderId(WellKnownFolderName folderName, Mailbox mailbox) { FolderName = folderName; Mailbox = string.IsNullOrEmpty(mailbox?.Address) ? null : mailbox; }

        public WellKnownFolderName? FolderName { get; }
        public Mailbox Mailbox { get; }
        public static implicit operator FolderId(WellKnownFolderName folderName) => new FolderId(folderName);
    }

    public class ItemView
    {
        public ItemView(int pageSize) : this(pageSize, 0) { }
        public ItemView(int pageSize, int offset) { PageSize = pageSize; Offset = offset; }
        public int PageSize { get; set; }
        public int Offset { get; set; }
    }

    public class FolderView : ItemView
    {
        public FolderView(int pageSize) : base(pageSize) { }
        public FolderView(int pageSize, int offset) : base(pageSize, offset) { }
    }

    public sealed class FindItemsResults<TItem> : IEnumerable<TItem> where TItem : Item
    {
        private readonly int offset;
        internal FindItemsResults(IEnumerable<TItem> items, int totalCount, int offset)
        {
            Items = new Collection<TItem>(items.ToList());
            TotalCount = totalCount;
            this.offset = offset;
        }
        public Collection<TItem> Items { get; }
        public int TotalCount { get; }
        public bool MoreAvailable => TotalCount > offset + Items.Count;
        public IEnumerator<TItem> GetEnumerator() => Items.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public sealed class FindFoldersResults : IEnumerable<Folder>
    {
        private readonly int offset;
        internal FindFoldersResults(IEnumerable<Folder> folders, int totalCount, int offset)
        {
            Folders = new Collection<Folder>(folders.ToList());
            TotalCount = totalCount;
            this.offset = offset;
        }
        public Collection<Folder> Folders { get; }
        public int TotalCount { get; }
        public bool MoreAvailable => TotalCount > offset + Folders.Count;
        public IEnumerator<Folder> GetEnumerator() => Folders.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public sealed class NameResolution
    {
        internal NameResolution(EmailAddress mailbox, Contact contact) { Mailbox = mailbox; Contact = contact; }
        public EmailAddress Mailbox { get; }
        public Contact Contact { get; }
    }

    public sealed class NameResolutionCollection : IEnumerable<NameResolution>
    {
        private readonly List<NameResolution> items = new List<NameResolution>();
        internal void Add(NameResolution r) => items.Add(r);
        public int Count => items.Count;
        public NameResolution this[int index] => items[index];
        public IEnumerator<NameResolution> GetEnumerator() => items.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public abstract class PropertyDefinitionBase
    {
        internal PropertyDefinitionBase(string name, Func<object, object> getter) { Name = name; Getter = getter; }
        public string Name { get; }
        internal readonly Func<object, object> Getter;
    }

    public sealed class PropertyDefinition : PropertyDefinitionBase
    {
        internal PropertyDefinition(string name, Func<object, object> getter) : base(name, getter) { }
    }

    public static class ItemSchema
    {
        public static readonly PropertyDefinition MimeContent = new PropertyDefinition("MimeContent", o => ((Item)o).MimeContent);
        public static readonly PropertyDefinition Subject = new PropertyDefinition("Subject", o => ((Item)o).Subject);
    }

    public static class FolderSchema
    {
        public static readonly PropertyDefinition TotalCount = new PropertyDefinition("TotalCount", o => ((Folder)o).TotalCount);
        public static readonly PropertyDefinition DisplayName = new PropertyDefinition("DisplayName", o => ((Folder)o).DisplayName);
    }

    public sealed class PropertySet : IEnumerable<PropertyDefinitionBase>
    {
        private readonly List<PropertyDefinitionBase> list;
        public PropertySet(params PropertyDefinitionBase[] additionalProperties) : this(BasePropertySet.IdOnly, additionalProperties) { }
        public PropertySet(BasePropertySet basePropertySet, params PropertyDefinitionBase[] additionalProperties)
        {
            BasePropertySet = basePropertySet;
            list = additionalProperties.ToList();
        }
        public BasePropertySet BasePropertySet { get; }
        public IEnumerator<PropertyDefinitionBase> GetEnumerator() => list.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public abstract class SearchFilter
    {
        internal abstract bool Matches(object serviceObject);

        public sealed class IsGreaterThan : SearchFilter
        {
            private readonly PropertyDefinitionBase property;
            private readonly object value;
            public IsGreaterThan(PropertyDefinitionBase propertyDefinition, object value) { property = propertyDefinition; this.value = value; }
            internal override bool Matches(object o) =>
                Comparer<object>.Default.Compare(Convert.ChangeType(property.Getter(o), value.GetType()), value) > 0;
        }
    }

    public class ServiceResponseException : Exception
    {
        public ServiceResponseException(string message) : base(message) { }
    }

    /// <summary>The mailboxes' folders and items, kept in this process.</summary>
    internal static class Store
    {
        internal sealed class FolderData
        {
            public string Key, ParentKey, DisplayName, FolderClass, Mailbox;
            public readonly List<Item> Items = new List<Item>();
        }

        internal static readonly object Sync = new object();
        private static readonly Dictionary<string, FolderData> Folders = new Dictionary<string, FolderData>(StringComparer.OrdinalIgnoreCase);

        internal static FolderData Folder(ExchangeService service, FolderId id)
        {
            if (id.FolderName == null)
                return Folders.TryGetValue(id.UniqueId ?? "", out FolderData f) ? f
                    : throw new ServiceResponseException("The specified folder could not be found in the store.");
            return WellKnown(id.Mailbox?.Address ?? service.DefaultMailbox, id.FolderName.Value);
        }

        internal static FolderData WellKnown(string mailbox, WellKnownFolderName name)
        {
            string key = mailbox.ToLowerInvariant() + "/" + name;
            if (!Folders.TryGetValue(key, out FolderData f))
            {
                string parent = name == WellKnownFolderName.Root ? null : name == WellKnownFolderName.MsgFolderRoot ? WellKnown(mailbox, WellKnownFolderName.Root).Key : WellKnown(mailbox, WellKnownFolderName.MsgFolderRoot).Key;
                f = new FolderData { Key = key, ParentKey = parent, DisplayName = name.ToString(), Mailbox = mailbox, FolderClass = ClassOf(name) };
                Folders[key] = f;
            }
            return f;
        }

        internal static FolderData Add(FolderData parent, string displayName, string folderClass)
        {
            var f = new FolderData { Key = NewId(), ParentKey = parent.Key, DisplayName = displayName, FolderClass = folderClass, Mailbox = parent.Mailbox };
            Folders[f.Key] = f;
            return f;
        }

        internal static IEnumerable<FolderData> Children(FolderData parent) => Folders.Values.Where(f => f.ParentKey == parent.Key).ToList();
        internal static FolderData Containing(Item item) => Folders.Values.FirstOrDefault(f => f.Items.Contains(item));
        internal static IEnumerable<Item> AllItems() => Folders.Values.SelectMany(f => f.Items).ToList();
        internal static string NewId() => Convert.ToBase64String(Guid.NewGuid().ToByteArray()).TrimEnd('=');

        private static string ClassOf(WellKnownFolderName name) =>
            name == WellKnownFolderName.Calendar ? "IPF.Appointment" : name == WellKnownFolderName.Contacts ? "IPF.Contact"
            : name == WellKnownFolderName.Tasks ? "IPF.Task" : "IPF.Note";
    }
}
