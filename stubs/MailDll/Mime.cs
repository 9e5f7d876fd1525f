// Stand-in for Limilabs Mail.dll, namespace Limilabs.Mail.MIME: the MIME entities of a message
// (MimeBase, MimeData for attachments and inline visuals, MimeCalendar, MimeDocument), over MimeKit entities.
using System.IO;
using System.Linq;
using MimeKit;

namespace Limilabs.Mail.MIME
{
    public class MimeBase
    {
        internal readonly MimeEntity Entity;
        internal MimeBase(MimeEntity entity) { Entity = entity; }

        public string ContentId => Entity.ContentId;

        internal static MimeBase Wrap(MimeEntity e)
        {
            if (e is TextPart t && t.ContentType.IsMimeType("text", "calendar")) return new MimeCalendar(t);
            if (e is MimePart || e is MessagePart) return new MimeData(e);
            return new MimeBase(e);
        }
    }

    public class MimeData : MimeBase
    {
        internal MimeData(MimeEntity entity) : base(entity) { }

        public string FileName => (Entity as MimePart)?.FileName ?? Entity.ContentDisposition?.FileName ?? Entity.ContentType.Name;

        /// <summary>The file name without path or characters a file system refuses; "" when the part names none.</summary>
        public string SafeFileName
        {
            get
            {
                string name = FileName;
                if (string.IsNullOrEmpty(name)) return "";
                name = name.Substring(name.Replace('\\', '/').LastIndexOf('/') + 1);
                foreach (char c in Path.GetInvalidFileNameChars().Concat(new[] { ':', '*', '?', '"', '<', '>', '|' }))
                    name = name.Replace(c, '_');
                return name;
            }
        }

        /// <summary>Writes the decoded content to the file.</summary>
        public void Save(string fileName)
        {
            using (var stream = File.Create(fileName))
            {
                if (Entity is MimePart part) part.Content.DecodeTo(stream);
                else if (Entity is MessagePart msg) msg.Message.WriteTo(stream);
            }
        }
    }

    public class MimeCalendar : MimeData
    {
        internal MimeCalendar(TextPart part) : base(part) { }
        public string Text => ((TextPart)Entity).Text;
    }

    public class MimeDocument
    {
        internal MimeDocument(MimeEntity root) { Root = MimeBase.Wrap(root); }
        public MimeBase Root { get; }
    }
}
