// Stand-in for the WinRT desktop notification API (Windows.UI.Notifications, Windows.Data.Xml.Dom,
// Windows.Foundation.TypedEventHandler) from the Windows SDK contracts, which no registry here serves.
// Only the members 039_altatectoasts calls. The toast XML is a real DOM (System.Xml) built from the
// template the caller names. There is no notification area here: ToastNotifier.Show accepts the
// toast and nothing is shown, so no click, dismiss or failure is ever reported.
using System;

namespace Windows.Foundation
{
    public delegate void TypedEventHandler<TSender, TResult>(TSender sender, TResult args);
}

namespace Windows.Data.Xml.Dom
{
    public interface IXmlNode
    {
        object NodeValue { get; set; }
        XmlNamedNodeMap Attributes { get; }
        IXmlNode AppendChild(IXmlNode newChild);
    }

    /// <summary>A node of the toast XML; wraps the System.Xml node.</summary>
    public class XmlNode : IXmlNode
    {
        internal readonly System.Xml.XmlNode Inner;

        internal XmlNode(System.Xml.XmlNode inner) { Inner = inner; }

        public object NodeValue
        {
            get { return Inner.Value; }
            set { Inner.Value = value == null ? null : value.ToString(); }
        }

        public XmlNamedNodeMap Attributes
        {
            get { return Inner.Attributes == null ? null : new XmlNamedNodeMap(Inner.Attributes); }
        }

        public IXmlNode AppendChild(IXmlNode newChild)
        {
            Inner.AppendChild(((XmlNode)newChild).Inner);
            return newChild;
        }
    }

    public sealed class XmlText : XmlNode
    {
        internal XmlText(System.Xml.XmlText inner) : base(inner) { }
    }

    public sealed class XmlNodeList
    {
        private readonly System.Xml.XmlNodeList inner;

        internal XmlNodeList(System.Xml.XmlNodeList inner) { this.inner = inner; }

        public uint Length { get { return (uint)inner.Count; } }

        public IXmlNode Item(uint index)
        {
            return index < inner.Count ? new XmlNode(inner[(int)index]) : null;
        }
    }

    public sealed class XmlNamedNodeMap
    {
        private readonly System.Xml.XmlAttributeCollection inner;

        internal XmlNamedNodeMap(System.Xml.XmlAttributeCollection inner) { this.inner = inner; }

        public IXmlNode GetNamedItem(string name)
        {
            var a = inner[name];
            return a == null ? null : new XmlNode(a);
        }
    }

    public sealed class XmlDocument
    {
        internal readonly System.Xml.XmlDocument Inner = new System.Xml.XmlDocument();

        public void LoadXml(string xml) { Inner.LoadXml(xml); }

        public string GetXml() { return Inner.OuterXml; }

        public XmlNodeList GetElementsByTagName(string tagName)
        {
            return new XmlNodeList(Inner.GetElementsByTagName(tagName));
        }

        public XmlText CreateTextNode(string data)
        {
            return new XmlText(Inner.CreateTextNode(data));
        }
    }
}

namespace Windows.UI.Notifications
{
    using Windows.Data.Xml.Dom;
    using Windows.Foundation;

    public enum ToastTemplateType
    {
        ToastImageAndText01 = 0,
        ToastImageAndText02 = 1,
        ToastImageAndText03 = 2,
        ToastImageAndText04 = 3,
        ToastText01 = 4,
        ToastText02 = 5,
        ToastText03 = 6,
        ToastText04 = 7,
    }

    public enum ToastDismissalReason
    {
        UserCanceled = 0,
        ApplicationHidden = 1,
        TimedOut = 2,
    }

    public sealed class ToastDismissedEventArgs
    {
        public ToastDismissalReason Reason { get; internal set; }
    }

    public sealed class ToastFailedEventArgs
    {
        public Exception ErrorCode { get; internal set; }
    }

    public sealed class ToastNotification
    {
        public ToastNotification(XmlDocument content) { Content = content; }

        public XmlDocument Content { get; private set; }

        public event TypedEventHandler<ToastNotification, object> Activated;
        public event TypedEventHandler<ToastNotification, ToastDismissedEventArgs> Dismissed;
        public event TypedEventHandler<ToastNotification, ToastFailedEventArgs> Failed;
    }

    public sealed class ToastNotifier
    {
        internal ToastNotifier(string applicationId) { ApplicationId = applicationId; }

        public string ApplicationId { get; private set; }

        /// <summary>No notification area here: the toast is accepted and not shown.</summary>
        public void Show(ToastNotification notification)
        {
            if (notification == null) throw new ArgumentNullException("notification");
        }
    }

    public static class ToastNotificationManager
    {
        /// <summary>The toast XML of a template: the image and text elements the template has, empty.</summary>
        public static XmlDocument GetTemplateContent(ToastTemplateType type)
        {
            string name = type.ToString();
            bool image = name.StartsWith("ToastImage", StringComparison.Ordinal);
            int texts;
            switch (name.Substring(name.Length - 2))
            {
                case "01": texts = 1; break;
                case "02":
                case "03": texts = 2; break;
                default: texts = 3; break;
            }

            var xml = new System.Text.StringBuilder("<toast><visual><binding template=\"" + name + "\">");
            if (image) xml.Append("<image id=\"1\" src=\"\"/>");
            for (int i = 1; i <= texts; i++) xml.Append("<text id=\"" + i + "\"></text>");
            xml.Append("</binding></visual></toast>");

            var doc = new XmlDocument();
            doc.LoadXml(xml.ToString());
            return doc;
        }

        public static ToastNotifier CreateToastNotifier(string applicationId)
        {
            return new ToastNotifier(applicationId);
        }
    }
}
