// Stand-in for the EWS Managed API (Microsoft.Exchange.WebServices.Data): folders, items (mail, appointment,
// contact, task), their bodies, addresses, attachments and MIME content. Save puts an item into its folder of the
// in-process store, Update stamps the change, Delete removes it or moves it to "Deleted Items".
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using MimeKit;

namespace Microsoft.Exchange.WebServices.Data
{
    public class MessageBody
    {
        public MessageBody() : this(BodyType.HTML, "") { }
        public MessageBody(string text) : this(BodyType.HTML, text) { }
        public MessageBody(BodyType bodyType, string text) { BodyType = bodyType; Text = text; }
        public BodyType BodyType { get; set; }
        public string Text { get; set; }
        public override string ToString() => Text;
        public static implicit operator MessageBody(string textBody) => new MessageBody(textBody);
        public static implicit operator string(MessageBody messageBody) => messageBody?.Text;
    }

    public sealed class StringList : List<string> { }

    public sealed class MimeContent
    {
        public MimeContent() { }
        public MimeContent(string characterSet, byte[] content) { CharacterSet = characterSet; Content = content; }
        public string CharacterSet { get; set; }
        public byte[] Content { get; set; }
        public override string ToString() => Content == null ? "" : System.Text.Encoding.UTF8.GetString(Content);
    }

    public abstract class Attachment
    {
        public string Id { get; internal set; } = Store.NewId();
        public string Name { get; set; }
        public string ContentType { get; set; }
        public string ContentId { get; set; }
        public bool IsInline { get; set; }
        public virtual int Size => 0;
    }

    public sealed class FileAttachment : Attachment
    {
        public byte[] Content { get; internal set; }
        public string FileName { get; internal set; }
        public bool IsContactPhoto { get; set; }
        public override int Size => Content?.Length ?? 0;
        public void Load() { }
        public void Load(string fileName) => File.WriteAllBytes(fileName, Content ?? new byte[0]);
        public void Load(Stream stream) => stream.Write(Content ?? new byte[0], 0, Size);
    }

    public sealed class AttachmentCollection : IEnumerable<Attachment>
    {
        private readonly List<Attachment> items = new List<Attachment>();
        public int Count => items.Count;
        public Attachment this[int index] => items[index];

        public FileAttachment AddFileAttachment(string fileName) => AddFileAttachment(Path.GetFileName(fileName), fileName);
        public FileAttachment AddFileAttachment(string name, string fileName) => Add(name, File.ReadAllBytes(fileName), fileName);
        public FileAttachment AddFileAttachment(string name, byte[] content) => Add(name, content, null);
        public void Clear() => items.Clear();
        public bool Remove(Attachment attachment) => items.Remove(attachment);

        private FileAttachment Add(string name, byte[] content, string fileName)
        {
            var a = new FileAttachment { Name = name, Content = content, FileName = fileName, ContentType = MimeTypes.GetMimeType(name ?? "") };
            items.Add(a);
            return a;
        }

        public IEnumerator<Attachment> GetEnumerator() => items.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public sealed class EmailAddressCollection : List<EmailAddress>
    {
        public void Add(string smtpAddress) => Add(new EmailAddress(smtpAddress));
        public void Add(string name, string smtpAddress) => Add(new EmailAddress(name, smtpAddress));
        public override string ToString() => string.Join("; ", this.Select(a => a.ToString()));
    }

    /// <summary>A keyed set of values, as Contact.EmailAddresses/PhoneNumbers/PhysicalAddresses.</summary>
    public class DictionaryProperty<TKey, TValue> : IEnumerable<TValue>
    {
        private readonly SortedDictionary<TKey, TValue> entries = new SortedDictionary<TKey, TValue>();
        public TValue this[TKey key]
        {
            get => entries.TryGetValue(key, out TValue v) ? v : throw new KeyNotFoundException(key + " has no value.");
            set { if (value == null) entries.Remove(key); else entries[key] = value; }
        }
        public bool TryGetValue(TKey key, out TValue value) => entries.TryGetValue(key, out value);
        public bool Contains(TKey key) => entries.ContainsKey(key);
        public IEnumerator<TValue> GetEnumerator() => entries.Values.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public enum EmailAddressKey { EmailAddress1, EmailAddress2, EmailAddress3 }
    public enum PhoneNumberKey { AssistantPhone, BusinessFax, BusinessPhone, BusinessPhone2, Callback, CarPhone, CompanyMainPhone, HomeFax, HomePhone, HomePhone2, Isdn, MobilePhone, OtherFax, OtherTelephone, Pager, PrimaryPhone, RadioPhone, Telex, TtyTddPhone }
    public enum PhysicalAddressKey { Business, Home, Other }
    public enum ImAddressKey { ImAddress1, ImAddress2, ImAddress3 }
    public enum FileAsMapping { None, Surname, SurnameCommaGivenName, GivenNameSpaceSurname, Company, SurnameCommaGivenNameCompany, CompanySurnameGivenName }

    public sealed class EmailAddressDictionary : DictionaryProperty<EmailAddressKey, EmailAddress> { }
    public sealed class PhoneNumberDictionary : DictionaryProperty<PhoneNumberKey, string> { }
    public sealed class PhysicalAddressDictionary : DictionaryProperty<PhysicalAddressKey, PhysicalAddressEntry> { }
    public sealed class ImAddressDictionary : DictionaryProperty<ImAddressKey, string> { }

    public sealed class PhysicalAddressEntry
    {
        public string Street { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string CountryOrRegion { get; set; }
        public string PostalCode { get; set; }
    }

    public class Folder
    {
        private readonly ExchangeService service;
        private Store.FolderData data;

        public Folder(ExchangeService service) { this.service = service; }
        internal Folder(ExchangeService service, Store.FolderData data) { this.service = service; this.data = data; DisplayName = data.DisplayName; FolderClass = data.FolderClass; }

        public FolderId Id => data == null ? null : new FolderId(data.Key);
        public string DisplayName { get; set; }
        public string FolderClass { get; set; }
        public int TotalCount { get { lock (Store.Sync) return data?.Items.Count ?? 0; } }
        public int ChildFolderCount { get { lock (Store.Sync) return data == null ? 0 : Store.Children(data).Count(); } }

        public static Folder Bind(ExchangeService service, WellKnownFolderName name) => Bind(service, new FolderId(name));
        public static Folder Bind(ExchangeService service, FolderId id) { lock (Store.Sync) return new Folder(service, Store.Folder(service, id)); }

        public void Save(WellKnownFolderName parentFolderName) => Save(new FolderId(parentFolderName));

        public void Save(FolderId parentFolderId)
        {
            if (data != null) throw new InvalidOperationException("This folder was already saved; use Update.");
            lock (Store.Sync)
            {
                Store.FolderData parent = Store.Folder(service, parentFolderId);
                if (Store.Children(parent).Any(f => string.Equals(f.DisplayName, DisplayName, StringComparison.OrdinalIgnoreCase)))
                    throw new ServiceResponseException("A folder with the specified name already exists.");
                data = Store.Add(parent, DisplayName, FolderClass ?? parent.FolderClass);
            }
        }

        public void Update() { lock (Store.Sync) { data.DisplayName = DisplayName; data.FolderClass = FolderClass; } }
        public FindFoldersResults FindFolders(FolderView view) => service.FindFolders(Id, view);
        public FindItemsResults<Item> FindItems(ItemView view) => service.FindItems(Id, view);
    }

    public class Item
    {
        private MimeContent mimeContent;

        public Item(ExchangeService service) { Service = service; }
        public ExchangeService Service { get; }

        public ItemId Id { get; private set; }
        public FolderId ParentFolderId { get { lock (Store.Sync) { Store.FolderData f = Store.Containing(this); return f == null ? null : new FolderId(f.Key); } } }
        public bool IsNew => Id == null;
        public virtual string ItemClass { get; set; } = "IPM.Item";
        public string Subject { get; set; }
        public MessageBody Body { get; set; } = new MessageBody();
        public Importance Importance { get; set; } = Importance.Normal;
        public Sensitivity Sensitivity { get; set; } = Sensitivity.Normal;
        public StringList Categories { get; set; } = new StringList();
        public DateTime DateTimeCreated { get; private set; }
        public DateTime DateTimeReceived { get; internal set; }
        public DateTime DateTimeSent { get; internal set; }
        public DateTime LastModifiedTime { get; private set; }
        public bool IsReminderSet { get; set; }
        public int ReminderMinutesBeforeStart { get; set; } = 15;
        public DateTime ReminderDueBy { get; set; }
        public AttachmentCollection Attachments { get; } = new AttachmentCollection();
        public bool HasAttachments => Attachments.Count > 0;
        public virtual string DisplayTo => "";
        public virtual string DisplayCc => "";

        /// <summary>The item as a MIME message (loaded with ItemSchema.MimeContent, or set before Save).</summary>
        public MimeContent MimeContent { get => mimeContent ?? ToMime(); set => mimeContent = value; }

        public void Load() { }
        public void Load(PropertySet propertySet) { }

        public void Save() => Save(new FolderId(DefaultFolder));
        public void Save(WellKnownFolderName parentFolderName) => Save(new FolderId(parentFolderName));

        public void Save(FolderId parentFolderId)
        {
            if (!IsNew) throw new InvalidOperationException("This operation can't be performed because this service object already has an ID. To update this service object, use the Update() method instead.");
            lock (Store.Sync)
            {
                Store.FolderData folder = Store.Folder(Service, parentFolderId);
                DateTime now = DateTime.Now;
                DateTimeCreated = LastModifiedTime = now;
                if (DateTimeReceived == default(DateTime)) DateTimeReceived = now;
                OnSaving();
                Id = new ItemId(Store.NewId()) { ChangeKey = Store.NewId() };
                folder.Items.Add(this);
            }
        }

        public void Update(ConflictResolutionMode conflictResolutionMode)
        {
            if (IsNew) throw new InvalidOperationException("This operation can't be performed because this service object doesn't have an Id.");
            lock (Store.Sync)
            {
                if (Store.Containing(this) == null) throw new ServiceResponseException("The specified object was not found in the store.");
                LastModifiedTime = DateTime.Now;
                Id.ChangeKey = Store.NewId();
            }
        }

        public void Update(ConflictResolutionMode conflictResolutionMode, bool suppressReadReceipts) => Update(conflictResolutionMode);

        public void Delete(DeleteMode deleteMode)
        {
            lock (Store.Sync)
            {
                Store.FolderData folder = Store.Containing(this) ?? throw new ServiceResponseException("The specified object was not found in the store.");
                folder.Items.Remove(this);
                if (deleteMode == DeleteMode.MoveToDeletedItems && !folder.Key.EndsWith("/" + WellKnownFolderName.DeletedItems, StringComparison.OrdinalIgnoreCase))
                    Store.WellKnown(folder.Mailbox, WellKnownFolderName.DeletedItems).Items.Add(this);
            }
        }

        internal virtual WellKnownFolderName DefaultFolder => WellKnownFolderName.Drafts;
        internal virtual void OnSaving() { }

        internal virtual void FillMime(MimeMessage m) { }

        private MimeContent ToMime()
        {
            var m = new MimeMessage { Subject = Subject ?? "", Date = DateTimeSent != default(DateTime) ? DateTimeSent : DateTimeCreated != default(DateTime) ? DateTimeCreated : DateTime.Now };
            m.Importance = Importance == Importance.High ? MessageImportance.High : Importance == Importance.Low ? MessageImportance.Low : MessageImportance.Normal;
            FillMime(m);
            var body = new BodyBuilder();
            if (Body?.BodyType == BodyType.Text) body.TextBody = Body.Text ?? ""; else body.HtmlBody = Body?.Text ?? "";
            foreach (FileAttachment a in Attachments.OfType<FileAttachment>()) body.Attachments.Add(a.Name, a.Content ?? new byte[0]);
            m.Body = body.ToMessageBody();
            using (var stream = new MemoryStream())
            {
                m.WriteTo(stream);
                return new MimeContent("UTF-8", stream.ToArray());
            }
        }
    }

    public class EmailMessage : Item
    {
        public EmailMessage(ExchangeService service) : base(service) { ItemClass = "IPM.Note"; }

        public EmailAddress From { get; set; }
        public EmailAddress Sender { get; set; }
        public EmailAddressCollection ToRecipients { get; } = new EmailAddressCollection();
        public EmailAddressCollection CcRecipients { get; } = new EmailAddressCollection();
        public EmailAddressCollection BccRecipients { get; } = new EmailAddressCollection();
        public EmailAddressCollection ReplyTo { get; } = new EmailAddressCollection();
        public bool IsRead { get; set; }
        public string InternetMessageId { get; private set; }
        public byte[] ConversationIndex { get; private set; }
        public override string DisplayTo => string.Join("; ", ToRecipients.Select(a => string.IsNullOrEmpty(a.Name) ? a.Address : a.Name));
        public override string DisplayCc => string.Join("; ", CcRecipients.Select(a => string.IsNullOrEmpty(a.Name) ? a.Address : a.Name));

        internal override void OnSaving()
        {
            if (InternetMessageId == null) InternetMessageId = "<" + Guid.NewGuid().ToString("N") + "@" + (Service.Url?.Host ?? "localhost") + ">";
            if (ConversationIndex == null)
            {
                // Conversation index header: a reserved byte, 5 bytes of the time, a 16-byte GUID.
                byte[] time = BitConverter.GetBytes(DateTime.UtcNow.ToFileTimeUtc());
                ConversationIndex = new byte[] { 1 }.Concat(time.Reverse().Take(5)).Concat(Guid.NewGuid().ToByteArray()).ToArray();
            }
            if (From == null) From = new EmailAddress(Service.DefaultMailbox);
            if (Sender == null) Sender = From;
        }

        internal override void FillMime(MimeMessage m)
        {
            void Add(InternetAddressList list, IEnumerable<EmailAddress> addresses) { foreach (EmailAddress a in addresses) list.Add(new MailboxAddress(a.Name ?? "", a.Address ?? "")); }
            if (From != null) Add(m.From, new[] { From });
            Add(m.To, ToRecipients);
            Add(m.Cc, CcRecipients);
            Add(m.ReplyTo, ReplyTo);
            if (InternetMessageId != null) m.MessageId = InternetMessageId.Trim('<', '>');
        }
    }

    public class Appointment : Item
    {
        public Appointment(ExchangeService service) : base(service) { ItemClass = "IPM.Appointment"; }

        public DateTime Start { get; set; }
        public DateTime End { get; set; }
        public string Location { get; set; }
        public bool IsAllDayEvent { get; set; }
        public string ICalUid { get; private set; }
        public TimeZoneInfo StartTimeZone { get; set; } = TimeZoneInfo.Local;
        public TimeZoneInfo EndTimeZone { get; set; } = TimeZoneInfo.Local;
        internal override WellKnownFolderName DefaultFolder => WellKnownFolderName.Calendar;

        public void Save(FolderId destinationFolderId, SendInvitationsMode sendInvitationsMode) => Save(destinationFolderId);
        public void Update(ConflictResolutionMode conflictResolutionMode, SendInvitationsOrCancellationsMode sendInvitationsOrCancellationsMode) => Update(conflictResolutionMode);

        internal override void OnSaving()
        {
            if (ICalUid == null) ICalUid = Guid.NewGuid().ToString("N").ToUpperInvariant();
        }
    }

    public class Contact : Item
    {
        public Contact(ExchangeService service) : base(service) { ItemClass = "IPM.Contact"; }

        public string GivenName { get; set; }
        public string Surname { get; set; }
        public string MiddleName { get; set; }
        public string NickName { get; set; }
        public string DisplayName { get; set; }
        public string FileAs { get; set; }
        public string CompanyName { get; set; }
        public string Department { get; set; }
        public string JobTitle { get; set; }
        public string BusinessHomePage { get; set; }
        public DateTime? Birthday { get; set; }
        public EmailAddressDictionary EmailAddresses { get; } = new EmailAddressDictionary();
        public PhoneNumberDictionary PhoneNumbers { get; } = new PhoneNumberDictionary();
        public PhysicalAddressDictionary PhysicalAddresses { get; } = new PhysicalAddressDictionary();
        public ImAddressDictionary ImAddresses { get; } = new ImAddressDictionary();
        public FileAsMapping FileAsMapping { get; set; }
        public bool HasPicture => Attachments.OfType<FileAttachment>().Any(a => a.IsContactPhoto);
        internal override WellKnownFolderName DefaultFolder => WellKnownFolderName.Contacts;
    }

    public class Task : Item
    {
        public Task(ExchangeService service) : base(service) { ItemClass = "IPM.Task"; }

        public TaskStatus Status { get; set; } = TaskStatus.NotStarted;
        public DateTime? StartDate { get; set; }
        public DateTime? DueDate { get; set; }
        public DateTime? CompleteDate { get; set; }
        public double PercentComplete { get; set; }
        internal override WellKnownFolderName DefaultFolder => WellKnownFolderName.Tasks;
    }
}
