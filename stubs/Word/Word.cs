// Stand-in for Microsoft Word (host program, reached through Microsoft.Office.Interop.Word). Not a word processor:
// a document is its text in memory plus its document variables, bookmarks and mail-merge settings. Save/SaveAs2 write
// the text as a UTF-8 file and Documents.Open reads one back (variables and bookmarks are not kept in the file).
// PrintOut writes the text into the print folder (WORD_PRINT_DIR, else <temp>/word-print) in a file named after the
// active printer; ExportAsFixedFormat writes a one-page PDF with the text lines. It also does the VSTO runtime's part of
// loading an add-in (LoadAddIn) and shows its ribbon (AddInRibbon: the ribbon XML, its callbacks, clicks).
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;

namespace Microsoft.Office.Interop.Word
{
    public enum WdExportFormat { wdExportFormatPDF = 17, wdExportFormatXPS = 18 }
    public enum WdCollapseDirection { wdCollapseEnd = 0, wdCollapseStart = 1 }
    public enum WdMailMergeMainDocType { wdNotAMergeDocument = -1, wdFormLetters = 0, wdMailingLabels = 1, wdEnvelopes = 2, wdCatalog = 3 }
    public enum WdGoToItem { wdGoToBookmark = -1, wdGoToPage = 1, wdGoToLine = 3 }

    public delegate void ApplicationEvents4_DocumentBeforeSaveEventHandler(Document Doc, ref bool SaveAsUI, ref bool Cancel);

    [ComVisible(true), ProgId("Word.Application")]
    public class Application
    {
        private readonly List<Tools.AddInBase> _addIns = new List<Tools.AddInBase>();

        public Application() { Documents = new Documents(this); Selection = new Selection(this); }

        public event ApplicationEvents4_DocumentBeforeSaveEventHandler DocumentBeforeSave;

        public Documents Documents { get; }
        public Selection Selection { get; }
        public bool Visible { get; set; }
        public string ActivePrinter { get; set; } = "Standarddrucker";

        /// <summary>The document in front (the one opened or activated last). Word fails when none is open.</summary>
        public Document ActiveDocument
        {
            get
            {
                if (Documents.Items.Count == 0)
                    throw new COMException("Dieser Befehl ist nicht verfügbar, weil kein Dokument geöffnet ist.");
                return Documents.Items[Documents.Items.Count - 1];
            }
        }

        internal bool RaiseBeforeSave(Document doc)
        {
            bool saveAsUI = false, cancel = false;
            DocumentBeforeSave?.Invoke(doc, ref saveAsUI, ref cancel);
            return !cancel;
        }

        /// <summary>
        /// The VSTO runtime's part: creates the add-in class (constructor (ApplicationFactory, IServiceProvider)),
        /// initializes and starts it, then loads its ribbon (GetCustomUI, onLoad).
        /// </summary>
        public AddInRibbon LoadAddIn(Type addInClass)
        {
            var addIn = (Tools.AddInBase)Activator.CreateInstance(addInClass, new Tools.Word.ApplicationFactory(this), null);
            addIn.RuntimeStart();
            _addIns.Add(addIn);
            return new AddInRibbon(addIn, addIn.RuntimeRibbon());
        }

        /// <summary>What an outside program gets from COMAddIns(...).Object.</summary>
        public object GetAutomationObject(Tools.AddInBase addIn) => addIn.RuntimeAutomationObject();

        /// <summary>Shuts the add-ins down (their Shutdown handlers run) and closes the documents.</summary>
        public void Quit()
        {
            foreach (var a in _addIns) a.RuntimeShutdown();
            _addIns.Clear();
            Documents.Items.Clear();
        }
    }

    public class Documents : IEnumerable
    {
        private readonly Application _app;
        private int _counter;
        internal readonly List<Document> Items = new List<Document>();
        internal Documents(Application app) { _app = app; }
        public int Count => Items.Count;

        public Document Add(object Template = null)
        {
            var d = new Document(_app, "Dokument" + (++_counter), null, "");
            Items.Add(d);
            return d;
        }

        public Document Open(object FileName)
        {
            string path = Path.GetFullPath((string)FileName);
            var d = new Document(_app, Path.GetFileName(path), path, File.ReadAllText(path, Encoding.UTF8));
            Items.Add(d);
            return d;
        }

        internal void Remove(Document d) => Items.Remove(d);
        public IEnumerator GetEnumerator() => Items.GetEnumerator();
    }

    public interface _Document
    {
        Application Application { get; }
        string Name { get; }
        string FullName { get; }
        string Content { get; }
        Variables Variables { get; }
        Bookmarks Bookmarks { get; }
        MailMerge MailMerge { get; }
        void Save();
        void SaveAs2(object FileName = null);
        void Close(object SaveChanges = null);
        void PrintOut();
        void ExportAsFixedFormat(string OutputFileName, WdExportFormat ExportFormat);
    }

    public class Document : _Document
    {
        internal readonly StringBuilder Text;
        private string _path;

        internal Document(Application app, string name, string path, string text)
        {
            Application = app;
            Name = name;
            _path = path;
            Text = new StringBuilder(text);
            Variables = new Variables();
            Bookmarks = new Bookmarks(this);
            MailMerge = new MailMerge(this);
        }

        public Application Application { get; }
        public string Name { get; private set; }
        /// <summary>The file path once saved, else the name alone (as in Word).</summary>
        public string FullName => _path ?? Name;
        public string Content => Text.ToString();
        public Variables Variables { get; }
        public Bookmarks Bookmarks { get; }
        public MailMerge MailMerge { get; }

        /// <summary>Word would ask for a place for a document never saved; nothing can be asked here.</summary>
        public void Save()
        {
            if (_path == null) throw new COMException("Das Dokument " + Name + " wurde noch nicht gespeichert (kein Speicherort).");
            if (Application.RaiseBeforeSave(this)) File.WriteAllText(_path, Text.ToString(), Encoding.UTF8);
        }

        public void SaveAs2(object FileName = null)
        {
            string path = Path.GetFullPath((string)FileName);
            if (!Application.RaiseBeforeSave(this)) return;
            File.WriteAllText(path, Text.ToString(), Encoding.UTF8);
            _path = path;
            Name = Path.GetFileName(path);
        }

        public void Close(object SaveChanges = null) => Application.Documents.Remove(this);

        public void PrintOut()
        {
            string dir = Environment.GetEnvironmentVariable("WORD_PRINT_DIR") ?? Path.Combine(Path.GetTempPath(), "word-print");
            Directory.CreateDirectory(dir);
            string printer = string.Concat(Application.ActivePrinter.Select(c => Path.GetInvalidFileNameChars().Contains(c) || c == '\\' ? '_' : c));
            File.WriteAllText(Path.Combine(dir, printer + " - " + Name + " - " + DateTime.Now.Ticks + ".txt"), Text.ToString(), Encoding.UTF8);
        }

        public void ExportAsFixedFormat(string OutputFileName, WdExportFormat ExportFormat)
        {
            if (ExportFormat != WdExportFormat.wdExportFormatPDF) throw new COMException("Nur PDF wird hier unterstützt.");
            File.WriteAllBytes(OutputFileName, Pdf.OnePage(Text.ToString().Replace("\r\n", "\r").Split('\r', '\n')));
        }
    }

    public class Variable
    {
        internal Variable(string name, string value) { Name = name; Value = value; }
        public string Name { get; }
        public string Value { get; set; }
    }

    public class Variables : IEnumerable
    {
        private readonly List<Variable> _items = new List<Variable>();
        public int Count => _items.Count;

        /// <summary>Word fails on a variable the document does not hold.</summary>
        public Variable this[object Index]
        {
            get
            {
                var v = Index is string s ? _items.FirstOrDefault(x => string.Equals(x.Name, s, StringComparison.OrdinalIgnoreCase))
                                          : (Convert.ToInt32(Index) >= 1 && Convert.ToInt32(Index) <= _items.Count ? _items[Convert.ToInt32(Index) - 1] : null);
                if (v == null) throw new COMException("Das Objekt wurde gelöscht.");
                return v;
            }
        }

        public Variable Add(string Name, object Value = null)
        {
            var v = new Variable(Name, Value?.ToString() ?? "");
            _items.Add(v);
            return v;
        }

        public IEnumerator GetEnumerator() => _items.GetEnumerator();
    }

    /// <summary>Named positions in the text (a bookmark keeps its offset).</summary>
    public class Bookmarks
    {
        private readonly Document _doc;
        internal readonly Dictionary<string, int> Items = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
        internal Bookmarks(Document doc) { _doc = doc; }
        public int Count => Items.Count;
        public bool Exists(string Name) => Items.ContainsKey(Name);
        public void Add(string Name, object Range = null) => Items[Name] = Range is Range r ? r.Start : _doc.Text.Length;
    }

    public class Range
    {
        private readonly Document _doc;
        internal Range(Document doc, int start, int end) { _doc = doc; Start = start; End = end; }
        public int Start { get; set; }
        public int End { get; set; }
        public string Text => _doc.Text.ToString(Start, End - Start);

        public void InsertAfter(string Text)
        {
            _doc.Text.Insert(End, Text ?? "");
            End += (Text ?? "").Length;
        }

        public void Collapse(object Direction = null)
        {
            if (Direction is WdCollapseDirection d && d == WdCollapseDirection.wdCollapseEnd) Start = End; else End = Start;
        }

        public void Select() => _doc.Application.Selection.SetRange(Start, End);
    }

    public class Find
    {
        public string Text { get; set; } = "";
        public void ClearFormatting() { }
    }

    /// <summary>The cursor in the active document (starts at the end of its text).</summary>
    public class Selection
    {
        private readonly Application _app;
        private Document _doc;
        private int _start, _end;
        internal Selection(Application app) { _app = app; }
        public Find Find { get; } = new Find();

        private Document Doc()
        {
            var d = _app.ActiveDocument;
            if (!ReferenceEquals(d, _doc)) { _doc = d; _start = _end = d.Text.Length; }
            return d;
        }

        internal void SetRange(int start, int end) { Doc(); _start = start; _end = end; }

        public Range Range { get { var d = Doc(); return new Range(d, _start, _end); } }

        public void TypeText(string Text)
        {
            var d = Doc();
            d.Text.Remove(_start, _end - _start).Insert(_start, Text);
            _start = _end = _start + Text.Length;
        }

        public void TypeParagraph() => TypeText("\r");

        /// <summary>Only bookmarks: Word fails on a bookmark the document does not hold.</summary>
        public Range GoTo(object What = null, object Which = null, object Count = null, object Name = null)
        {
            var d = Doc();
            if (!(What is WdGoToItem w && w == WdGoToItem.wdGoToBookmark) || !d.Bookmarks.Items.TryGetValue(Name as string ?? "", out int pos))
                throw new COMException("Das angeforderte Element ist nicht vorhanden.");
            _start = _end = Math.Min(pos, d.Text.Length);
            return Range;
        }
    }

    public class MailMerge
    {
        private readonly Document _doc;
        internal MailMerge(Document doc) { _doc = doc; Fields = new MailMergeFields(doc); }
        public WdMailMergeMainDocType MainDocumentType { get; set; } = WdMailMergeMainDocType.wdNotAMergeDocument;
        public string DataSourceName { get; private set; } = "";
        public bool SuppressBlankLines { get; set; }
        public MailMergeFields Fields { get; }

        public void OpenDataSource(string Name) { DataSourceName = Name; }

        /// <summary>Word fails when the document is not a mail-merge main document.</summary>
        public void EditMainDocument()
        {
            if (MainDocumentType == WdMailMergeMainDocType.wdNotAMergeDocument) throw new COMException("Das Dokument ist kein Seriendruck-Hauptdokument.");
            _doc.Application.Selection.SetRange(_doc.Text.Length, _doc.Text.Length);
        }
    }

    public class MailMergeField
    {
        internal MailMergeField(string name) { Name = name; }
        public string Name { get; }
    }

    /// <summary>A field is written into the text as «Name» at the range.</summary>
    public class MailMergeFields : IEnumerable
    {
        private readonly Document _doc;
        private readonly List<MailMergeField> _items = new List<MailMergeField>();
        internal MailMergeFields(Document doc) { _doc = doc; }
        public int Count => _items.Count;

        public MailMergeField Add(Range Range, string Name)
        {
            string t = "\u00AB" + Name + "\u00BB";
            _doc.Text.Remove(Range.Start, Range.End - Range.Start).Insert(Range.Start, t);
            _doc.Application.Selection.SetRange(Range.Start + t.Length, Range.Start + t.Length);
            var f = new MailMergeField(Name);
            _items.Add(f);
            return f;
        }

        public IEnumerator GetEnumerator() => _items.GetEnumerator();
    }

    internal static class Pdf
    {
        internal static byte[] OnePage(IEnumerable<string> lines)
        {
            var content = new StringBuilder("BT /F1 11 Tf 50 800 Td 14 TL\n");
            foreach (var l in lines)
            {
                var s = new StringBuilder();
                foreach (char c in l) s.Append(c == '(' || c == ')' || c == '\\' ? "\\" + c : (c < 256 ? c.ToString() : "?"));
                content.Append("(").Append(s).Append(") Tj T*\n");
            }
            content.Append("ET");
            var objs = new[]
            {
                "<< /Type /Catalog /Pages 2 0 R >>",
                "<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
                "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Contents 4 0 R /Resources << /Font << /F1 5 0 R >> >> >>",
                "<< /Length " + content.Length + " >>\nstream\n" + content + "\nendstream",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>"
            };
            var enc = Encoding.GetEncoding(28591);
            var pdf = new StringBuilder("%PDF-1.4\n");
            var offsets = new List<int>();
            for (int i = 0; i < objs.Length; i++)
            {
                offsets.Add(enc.GetByteCount(pdf.ToString()));
                pdf.Append(i + 1).Append(" 0 obj\n").Append(objs[i]).Append("\nendobj\n");
            }
            int xref = enc.GetByteCount(pdf.ToString());
            pdf.Append("xref\n0 ").Append(objs.Length + 1).Append("\n0000000000 65535 f \n");
            foreach (var o in offsets) pdf.Append(o.ToString("D10")).Append(" 00000 n \n");
            pdf.Append("trailer\n<< /Size ").Append(objs.Length + 1).Append(" /Root 1 0 R >>\nstartxref\n").Append(xref).Append("\n%%EOF\n");
            return enc.GetBytes(pdf.ToString());
        }
    }
}
