// Stand-in for the Microsoft.mshtml interop assembly (namespace mshtml, the MSHTML document object model).
// The browser engine itself (layout, selection, editing commands) is not rebuilt: what needs it throws
// NotSupportedException. A document made with New HTMLDocument keeps what is written into it and gives back
// its body's markup and text; elements keep their markup, attributes and style values.
using System;
using System.Collections.Generic;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;

namespace mshtml
{
    public interface IHTMLStyle
    {
        object color { get; set; }
        object background { get; set; }
        object backgroundColor { get; set; }
        object backgroundImage { get; set; }
        object border { get; set; }
        object fontWeight { get; set; }
        object fontFamily { get; set; }
        object fontSize { get; set; }
        object fontStyle { get; set; }
        object textAlign { get; set; }
        object textDecoration { get; set; }
        object height { get; set; }
        object width { get; set; }
        object cssText { get; set; }
        object font { get; set; }
    }

    public interface IHTMLCurrentStyle
    {
        object color { get; }
        object backgroundColor { get; }
        object fontFamily { get; }
        object fontSize { get; }
        object fontWeight { get; }
        object fontStyle { get; }
        object textAlign { get; }
        object textDecoration { get; }
    }

    public interface IHTMLElement
    {
        string innerHTML { get; set; }
        string outerHTML { get; set; }
        string innerText { get; set; }
        string outerText { get; set; }
        string id { get; set; }
        string className { get; set; }
        string tagName { get; }
        IHTMLStyle style { get; }
        IHTMLElement parentElement { get; }
        object getAttribute(string strAttributeName, int lFlags = 0);
        void setAttribute(string strAttributeName, object AttributeValue, int lFlags = 1);
        void click();
        IHTMLTxtRange createTextRange();
        object appendChild(object newChild);
        object insertRow(int index = -1);
    }

    public interface IHTMLElement2 : IHTMLElement
    {
        IHTMLCurrentStyle currentStyle { get; }
    }

    public interface IHTMLElementCollection
    {
        int length { get; }
        object item(object name = null, object index = null);
    }

    public interface IHTMLBodyElement : IHTMLElement { }
    public interface IHTMLSpanElement : IHTMLElement { }
    public interface IHTMLImgElement : IHTMLElement { string src { get; set; } string alt { get; set; } string align { get; set; } object border { get; set; } int width { get; set; } int height { get; set; } }
    public interface IHTMLHRElement : IHTMLElement { object size { get; set; } object width { get; set; } string color { get; set; } bool noShade { get; set; } }
    public interface IHTMLLinkElement : IHTMLElement { string href { get; set; } }
    public interface IHTMLIFrameElement2 : IHTMLElement { object height { get; set; } object width { get; set; } }
    public interface IHTMLTableRow : IHTMLElement { IHTMLElementCollection cells { get; } object insertCell(int index = -1); }
    public interface IHTMLTableSection : IHTMLElement { IHTMLElementCollection rows { get; } }
    public interface IHTMLTable : IHTMLTableSection { object createTHead(); object border { get; set; } object width { get; set; } object cellPadding { get; set; } object cellSpacing { get; set; } }

    public interface IHTMLTxtRange
    {
        string text { get; set; }
        string htmlText { get; }
        IHTMLElement parentElement();
        void pasteHTML(string html);
        void select();
        void moveToElementText(IHTMLElement element);
        void collapse(bool Start = true);
        int move(string Unit, int Count = 1);
    }

    public interface IHTMLControlRange
    {
        int length { get; }
        IHTMLElement item(int index);
        IHTMLElement commonParentElement();
    }

    public interface IHTMLSelectionObject
    {
        string type { get; }
        object createRange();
        void empty();
    }

    public interface IHTMLEventObj
    {
        IHTMLElement srcElement { get; }
        int button { get; }
        int keyCode { get; set; }
        object returnValue { get; set; }
    }

    public interface IHTMLDocument { }

    public interface IHTMLDocument2 : IHTMLDocument
    {
        IHTMLElement body { get; }
        IHTMLSelectionObject selection { get; }
        string designMode { get; set; }
        object parentWindow { get; }
        void write(params object[] psarray);
        IHTMLElement createElement(string eTag);
    }

    public interface DispHTMLDocument : IHTMLDocument2
    {
        IHTMLElement documentElement { get; }
        IHTMLElement getElementById(string v);
        bool execCommand(string cmdID, bool showUI = false, object value = null);
        object queryCommandValue(string cmdID);
        bool queryCommandState(string cmdID);
    }

    /// <summary>Element: keeps its tag, markup, attributes and style values.</summary>
    public class HTMLElementClass : IHTMLBodyElement, IHTMLElement2, IHTMLSpanElement, IHTMLImgElement, IHTMLHRElement, IHTMLLinkElement,
        IHTMLIFrameElement2, IHTMLTableRow, IHTMLTable
    {
        private readonly Dictionary<string, object> attributes = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        private readonly HTMLStyle styleValues = new HTMLStyle();

        public HTMLElementClass(string tag) { tagName = tag.ToUpperInvariant(); }

        public string tagName { get; }
        public string innerHTML { get; set; } = "";
        public IHTMLElement parentElement { get; internal set; }
        public IHTMLStyle style => styleValues;
        public IHTMLCurrentStyle currentStyle => styleValues;

        public string id { get => Attr("id"); set => attributes["id"] = value; }
        public string className { get => Attr("class"); set => attributes["class"] = value; }
        public string src { get => Attr("src"); set => attributes["src"] = value; }
        public string alt { get => Attr("alt"); set => attributes["alt"] = value; }
        public string align { get => Attr("align"); set => attributes["align"] = value; }
        public string href { get => Attr("href"); set => attributes["href"] = value; }
        public string color { get => Attr("color"); set => attributes["color"] = value; }
        public bool noShade { get => attributes.ContainsKey("noshade"); set { if (value) attributes["noshade"] = "noshade"; else attributes.Remove("noshade"); } }
        public object border { get => Attr("border"); set => attributes["border"] = value; }
        public object size { get => Attr("size"); set => attributes["size"] = value; }
        public object cellPadding { get => Attr("cellpadding"); set => attributes["cellpadding"] = value; }
        public object cellSpacing { get => Attr("cellspacing"); set => attributes["cellspacing"] = value; }
        object IHTMLHRElement.width { get => Attr("width"); set => attributes["width"] = value; }
        object IHTMLIFrameElement2.width { get => Attr("width"); set => attributes["width"] = value; }
        object IHTMLIFrameElement2.height { get => Attr("height"); set => attributes["height"] = value; }
        object IHTMLTable.width { get => Attr("width"); set => attributes["width"] = value; }
        public int width { get => int.TryParse(Attr("width"), out int w) ? w : 0; set => attributes["width"] = value; }
        public int height { get => int.TryParse(Attr("height"), out int h) ? h : 0; set => attributes["height"] = value; }

        public string innerText { get => HTMLDocument.ToText(innerHTML); set => innerHTML = WebUtility.HtmlEncode(value ?? ""); }
        public string outerText { get => innerText; set => innerText = value; }

        public string outerHTML
        {
            get
            {
                var sb = new StringBuilder("<").Append(tagName);
                foreach (var a in attributes) sb.Append(' ').Append(a.Key.ToLowerInvariant()).Append("=\"").Append(WebUtility.HtmlEncode(Convert.ToString(a.Value))).Append('"');
                if (styleValues.cssText is string css && css.Length > 0) sb.Append(" style=\"").Append(WebUtility.HtmlEncode(css)).Append('"');
                return sb.Append('>').Append(innerHTML).Append("</").Append(tagName).Append('>').ToString();
            }
            set => throw new NotSupportedException("Replacing an element in the page needs the MSHTML browser engine.");
        }

        public object getAttribute(string strAttributeName, int lFlags = 0) => attributes.TryGetValue(strAttributeName, out object v) ? v : null;
        public void setAttribute(string strAttributeName, object AttributeValue, int lFlags = 1) => attributes[strAttributeName] = AttributeValue;
        public void click() => throw new NotSupportedException("click needs the MSHTML browser engine.");
        public IHTMLTxtRange createTextRange() => throw new NotSupportedException("Text ranges need the MSHTML browser engine.");

        private readonly List<HTMLElementClass> children = new List<HTMLElementClass>();
        public IHTMLElementCollection rows => new HTMLElementCollection(children);
        public IHTMLElementCollection cells => new HTMLElementCollection(children);
        public object insertRow(int index = -1) => Insert("tr", index);
        /// <summary>Adds a child element (its markup goes to the end of this element's markup).</summary>
        public object appendChild(object newChild)
        {
            var child = (HTMLElementClass)newChild;
            child.parentElement = this;
            innerHTML += child.outerHTML;
            return child;
        }
        public object insertCell(int index = -1) => Insert("td", index);
        public object createTHead() => Insert("thead", 0);

        private HTMLElementClass Insert(string tag, int index)
        {
            var e = new HTMLElementClass(tag) { parentElement = this };
            children.Insert(index < 0 || index > children.Count ? children.Count : index, e);
            return e;
        }

        private string Attr(string name) => attributes.TryGetValue(name, out object v) ? Convert.ToString(v) : "";
    }

    public class HTMLBody : HTMLElementClass { public HTMLBody() : base("body") { } }

    internal sealed class HTMLElementCollection : IHTMLElementCollection
    {
        private readonly List<HTMLElementClass> items;
        internal HTMLElementCollection(List<HTMLElementClass> items) { this.items = items; }
        public int length => items.Count;
        public object item(object name = null, object index = null) => items[Convert.ToInt32(name)];
    }

    /// <summary>Style values as set; the computed (current) style is the same values.</summary>
    internal sealed class HTMLStyle : IHTMLStyle, IHTMLCurrentStyle
    {
        private readonly Dictionary<string, object> v = new Dictionary<string, object>();
        private object Get(string k) => v.TryGetValue(k, out object o) ? o : "";
        private void Set(string k, object o) => v[k] = o;
        public object color { get => Get("color"); set => Set("color", value); }
        public object background { get => Get("background"); set => Set("background", value); }
        public object backgroundColor { get => Get("background-color"); set => Set("background-color", value); }
        public object backgroundImage { get => Get("background-image"); set => Set("background-image", value); }
        public object border { get => Get("border"); set => Set("border", value); }
        public object fontWeight { get => Get("font-weight"); set => Set("font-weight", value); }
        public object fontFamily { get => Get("font-family"); set => Set("font-family", value); }
        public object fontSize { get => Get("font-size"); set => Set("font-size", value); }
        public object fontStyle { get => Get("font-style"); set => Set("font-style", value); }
        public object textAlign { get => Get("text-align"); set => Set("text-align", value); }
        public object textDecoration { get => Get("text-decoration"); set => Set("text-decoration", value); }
        public object height { get => Get("height"); set => Set("height", value); }
        public object width { get => Get("width"); set => Set("width", value); }
        public object font { get => Get("font"); set => Set("font", value); }
        public object cssText
        {
            get { var sb = new StringBuilder(); foreach (var kv in v) sb.Append(kv.Key).Append(": ").Append(kv.Value).Append("; "); return sb.ToString().Trim(); }
            set { v.Clear(); foreach (Match m in Regex.Matches(Convert.ToString(value) ?? "", @"([\w-]+)\s*:\s*([^;]+)")) v[m.Groups[1].Value.ToLowerInvariant()] = m.Groups[2].Value.Trim(); }
        }
    }

    /// <summary>A document: New HTMLDocument, write(html), then body.innerHTML / body.outerText.</summary>
    public class HTMLDocument : DispHTMLDocument
    {
        private readonly StringBuilder written = new StringBuilder();
        private readonly HTMLBody bodyElement = new HTMLBody();

        public IHTMLElement body => bodyElement;
        public IHTMLElement documentElement => new HTMLElementClass("html") { innerHTML = "<head></head><body>" + bodyElement.innerHTML + "</body>" };
        public string designMode { get; set; } = "Off";
        public IHTMLSelectionObject selection => throw new NotSupportedException("The selection needs the MSHTML browser engine.");
        public object parentWindow => throw new NotSupportedException("The window needs the MSHTML browser engine.");

        public void write(params object[] psarray)
        {
            foreach (object o in psarray) written.Append(Convert.ToString(o));
            string html = written.ToString();
            Match m = Regex.Match(html, @"<body[^>]*>(.*?)(</body>|$)", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            bodyElement.innerHTML = m.Success ? m.Groups[1].Value : Regex.Replace(html, @"<head[^>]*>.*?</head>", "", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        }

        public IHTMLElement createElement(string eTag) => new HTMLElementClass(eTag);

        /// <summary>Finds an element by id in the body's markup (its content up to the first closing tag of the same name).</summary>
        public IHTMLElement getElementById(string v)
        {
            Match m = Regex.Match(bodyElement.innerHTML, "<(\\w+)[^>]*\\sid=[\"']?" + Regex.Escape(v) + "[\"'\\s>][^>]*>(.*?)</\\1>", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            if (!m.Success) return null;
            var e = new HTMLElementClass(m.Groups[1].Value) { innerHTML = m.Groups[2].Value, parentElement = bodyElement };
            e.id = v;
            return e;
        }

        public bool execCommand(string cmdID, bool showUI = false, object value = null) => throw new NotSupportedException("Editing commands need the MSHTML browser engine.");
        public object queryCommandValue(string cmdID) => throw new NotSupportedException("Editing commands need the MSHTML browser engine.");
        public bool queryCommandState(string cmdID) => throw new NotSupportedException("Editing commands need the MSHTML browser engine.");

        /// <summary>The text of markup as a browser shows it: no tags, scripts or styles, entities decoded, line breaks for br and block ends.</summary>
        internal static string ToText(string html)
        {
            string s = Regex.Replace(html ?? "", @"<(script|style)[^>]*>.*?</\1>", "", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            s = Regex.Replace(s, @"\s+", " ");
            s = Regex.Replace(s, @"<br[^>]*>", "\r\n", RegexOptions.IgnoreCase);
            s = Regex.Replace(s, @"</(p|div|tr|li|h\d|table)>", "\r\n", RegexOptions.IgnoreCase);
            s = Regex.Replace(s, "<[^>]*>", "");
            return WebUtility.HtmlDecode(s).Trim();
        }
    }
}
