// Stand-in for the Crystal Reports runtime, namespace CrystalDecisions.CrystalReports.Engine: ReportDocument and its
// object model. There is no renderer and an .rpt file's inner definitions (tables, formulas, subreports) cannot be
// read here, so those collections hold what the code adds or nothing. What the code sets is kept; Export and
// ExportToDisk write a PDF page listing the report and its settings; PrintToPrinter writes that PDF into the print
// folder (CRYSTAL_PRINT_DIR, else <temp>/crystal-print) under the printer's name.
using System;
using System.Collections;
using System.Collections.Generic;
using PrinterSettings = System.Drawing.Printing.PrinterSettings;
using PageSettings = System.Drawing.Printing.PageSettings;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using CrystalDecisions.Shared;

namespace CrystalDecisions.CrystalReports.Engine
{
    public class LoadSaveReportException : Exception
    {
        public LoadSaveReportException(string message) : base(message) { }
    }

    public class SummaryInfo
    {
        public string ReportTitle { get; set; }
        public string ReportAuthor { get; set; }
        public string ReportSubject { get; set; }
        public string ReportComments { get; set; }
    }

    public class PrintOptions
    {
        public PaperSize PaperSize { get; set; }
        public PaperOrientation PaperOrientation { get; set; }
        public PageMargins PageMargins { get; private set; } = new PageMargins(360, 360, 360, 360);
        public bool NoPrinter { get; set; }
        public string PrinterName { get; set; } = "";
        public void ApplyPageMargins(PageMargins margins) => PageMargins = margins;
    }

    public class FieldDefinition
    {
        public string Name { get; set; }
        public string FormulaName => "{" + Name + "}";
    }

    public class DatabaseFieldDefinition : FieldDefinition
    {
        public string TableName { get; set; }
    }

    public class FormulaFieldDefinition : FieldDefinition
    {
        public string Text { get; set; }

        /// <summary>Checks that quotes, braces, brackets and parentheses of the formula text are balanced.</summary>
        public bool Check(ref string errorText)
        {
            var open = new Stack<char>();
            char quote = '\0';
            foreach (char c in Text ?? "")
            {
                if (quote != '\0') { if (c == quote) quote = '\0'; continue; }
                if (c == '"' || c == '\'') quote = c;
                else if ("({[".IndexOf(c) >= 0) open.Push(c);
                else if (")}]".IndexOf(c) >= 0 && (open.Count == 0 || "({[".IndexOf(open.Pop()) != ")}]".IndexOf(c)))
                { errorText = "Unbalanced '" + c + "' in formula " + Name; return false; }
            }
            if (quote != '\0' || open.Count > 0) { errorText = "The formula " + Name + " is not closed."; return false; }
            errorText = "";
            return true;
        }
    }

    /// <summary>A collection that can be read by position or by name.</summary>
    public class NamedCollection<T> : IEnumerable<T> where T : class
    {
        internal readonly List<T> Items = new List<T>();
        private readonly Func<T, string> name;
        internal NamedCollection(Func<T, string> name) { this.name = name; }
        public int Count => Items.Count;
        public T this[int index] => Items[index];
        public T this[string name] => Items.FirstOrDefault(i => string.Equals(this.name(i), name, StringComparison.OrdinalIgnoreCase))
            ?? throw new ArgumentException("Invalid field name: " + name);
        public IEnumerator<T> GetEnumerator() => Items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        public void Dispose() { }
    }

    public class SortField
    {
        public FieldDefinition Field { get; set; }
        public SortDirection SortDirection { get; set; }
    }

    public class FormulaFieldDefinitions : NamedCollection<FormulaFieldDefinition> { internal FormulaFieldDefinitions() : base(f => f.Name) { } }
    public class SortFields : NamedCollection<SortField> { internal SortFields() : base(s => s.Field?.Name) { } }
    public class DatabaseFieldDefinitions : NamedCollection<DatabaseFieldDefinition> { internal DatabaseFieldDefinitions() : base(f => f.Name) { } }

    public class DataDefinition
    {
        public FormulaFieldDefinitions FormulaFields { get; } = new FormulaFieldDefinitions();
        public SortFields SortFields { get; } = new SortFields();
    }

    public class Table
    {
        public string Name { get; set; }
        public string Location { get; set; }
        public TableLogOnInfo LogOnInfo { get; private set; } = new TableLogOnInfo();
        public DatabaseFieldDefinitions Fields { get; } = new DatabaseFieldDefinitions();
        public void ApplyLogOnInfo(TableLogOnInfo logOnInfo) => LogOnInfo = logOnInfo;
        public void Dispose() { }
    }

    public class Tables : NamedCollection<Table> { internal Tables() : base(t => t.Name) { } }

    public class Database
    {
        public Tables Tables { get; } = new Tables();
    }

    public class Subreports : NamedCollection<ReportDocument> { internal Subreports() : base(r => r.Name) { } }

    public class ReportDocument : IDisposable
    {
        private readonly Dictionary<string, object> parameters = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        private string logonUser, logonServer, logonDatabase;

        public string FileName { get; private set; }
        public bool IsLoaded { get; private set; }
        public string Name { get; set; }
        public string RecordSelectionFormula { get; set; } = "";
        public SummaryInfo SummaryInfo { get; } = new SummaryInfo();
        public PrintOptions PrintOptions { get; } = new PrintOptions();
        public ExportOptions ExportOptions { get; } = new ExportOptions();
        public Database Database { get; } = new Database();
        public DataDefinition DataDefinition { get; } = new DataDefinition();
        public Subreports Subreports { get; } = new Subreports();

        public void Load(string filename)
        {
            if (!File.Exists(filename)) throw new LoadSaveReportException("Load report failed: " + filename);
            FileName = filename;
            Name = Path.GetFileNameWithoutExtension(filename);
            IsLoaded = true;
        }

        public void SetDatabaseLogon(string user, string password) => SetDatabaseLogon(user, password, null, null);

        public void SetDatabaseLogon(string user, string password, string server, string database)
        {
            logonUser = user; logonServer = server; logonDatabase = database;
            foreach (Table t in Database.Tables)
                t.ApplyLogOnInfo(new TableLogOnInfo { TableName = t.Name, ConnectionInfo = new ConnectionInfo { UserID = user, Password = password, ServerName = server, DatabaseName = database } });
        }

        public void SetParameterValue(string name, object val) => parameters[name] = val;
        public void Refresh() { }

        public void Export() => Export(ExportOptions);

        public void Export(ExportOptions options)
        {
            if (options.ExportDestinationType != ExportDestinationType.DiskFile)
                throw new NotSupportedException("Only export to a disk file is possible here.");
            string file = (options.ExportDestinationOptions as DiskFileDestinationOptions)?.DiskFileName;
            if (string.IsNullOrEmpty(file)) throw new ArgumentException("No DiskFileName for the export.");
            ExportToDisk(options.ExportFormatType, file);
        }

        public void ExportToDisk(ExportFormatType formatType, string fileName)
        {
            Loaded();
            if (formatType == ExportFormatType.PortableDocFormat) Pdf.Write(fileName, Describe());
            else File.WriteAllLines(fileName, Describe(), Encoding.UTF8);
        }

        public void PrintToPrinter(int nCopies, bool collated, int startPageN, int endPageN) =>
            Print(PrintOptions.PrinterName, nCopies);

        public void PrintToPrinter(PrinterSettings printerSettings, PageSettings pageSettings, bool reformatReportPageSettings) =>
            Print(printerSettings.PrinterName, printerSettings.Copies);

        public void Close() { IsLoaded = false; }
        public void Dispose() => Close();

        private void Print(string printer, int copies)
        {
            Loaded();
            if (PrintOptions.NoPrinter && string.IsNullOrEmpty(printer)) throw new InvalidOperationException("No printer is set for the report.");
            string dir = Environment.GetEnvironmentVariable("CRYSTAL_PRINT_DIR") ?? Path.Combine(Path.GetTempPath(), "crystal-print");
            Directory.CreateDirectory(dir);
            string safe = string.Concat((string.IsNullOrEmpty(printer) ? "default" : printer).Select(c => Path.GetInvalidFileNameChars().Contains(c) ? '_' : c));
            for (int i = 0; i < Math.Max(1, copies); i++)
                Pdf.Write(Path.Combine(dir, safe + "-" + DateTime.Now.ToString("yyyyMMddHHmmssfff") + "-" + Guid.NewGuid().ToString("N").Substring(0, 6) + ".pdf"), Describe());
        }

        private void Loaded()
        {
            if (!IsLoaded) throw new LoadSaveReportException("The report has not been loaded.");
        }

        /// <summary>What the report was asked to show: file, titles, selection, parameters, formulas, sort, logon.</summary>
        private List<string> Describe()
        {
            var lines = new List<string> { "Report: " + Path.GetFileName(FileName) };
            if (!string.IsNullOrEmpty(SummaryInfo.ReportTitle)) lines.Add("Title: " + SummaryInfo.ReportTitle);
            if (!string.IsNullOrEmpty(SummaryInfo.ReportAuthor)) lines.Add("Author: " + SummaryInfo.ReportAuthor);
            if (!string.IsNullOrEmpty(RecordSelectionFormula)) lines.Add("Selection: " + RecordSelectionFormula);
            foreach (var p in parameters) lines.Add("Parameter " + p.Key + " = " + Convert.ToString(p.Value, CultureInfo.CurrentCulture));
            foreach (FormulaFieldDefinition f in DataDefinition.FormulaFields) lines.Add("Formula " + f.Name + " = " + f.Text);
            foreach (SortField s in DataDefinition.SortFields) lines.Add("Sort " + s.Field?.Name + " " + s.SortDirection);
            foreach (ReportDocument sub in Subreports) if (!string.IsNullOrEmpty(sub.RecordSelectionFormula)) lines.Add("Subreport " + sub.Name + ": " + sub.RecordSelectionFormula);
            if (logonUser != null) lines.Add("Database logon: " + logonUser + "@" + logonServer + "/" + logonDatabase);
            lines.Add("Paper: " + PrintOptions.PaperSize + ", " + PrintOptions.PaperOrientation);
            return lines;
        }
    }

    /// <summary>Report class generated from an .rpt file.</summary>
    public class ReportClass : ReportDocument
    {
        public virtual string ResourceName { get; set; }
    }

    /// <summary>Writes lines of text as a plain PDF (Helvetica, A4 pages of 60 lines).</summary>
    internal static class Pdf
    {
        internal static void Write(string path, IList<string> lines)
        {
            var pages = new List<List<string>>();
            for (int i = 0; i < Math.Max(1, lines.Count); i += 60) pages.Add(lines.Skip(i).Take(60).ToList());
            var objects = new List<string>
            {
                "<< /Type /Catalog /Pages 2 0 R >>",
                "<< /Type /Pages /Kids [" + string.Join(" ", pages.Select((p, i) => (4 + 2 * i) + " 0 R")) + "] /Count " + pages.Count + " >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>"
            };
            foreach (List<string> page in pages)
            {
                var text = new StringBuilder("BT /F1 10 Tf 50 800 Td 13 TL\n");
                foreach (string line in page) text.Append('(').Append(Escape(line)).Append(") Tj T*\n");
                text.Append("ET");
                objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " + (objects.Count + 2) + " 0 R >>");
                objects.Add("<< /Length " + Latin1.GetByteCount(text.ToString()) + " >>\nstream\n" + text + "\nendstream");
            }
            using (var s = new MemoryStream())
            {
                var offsets = new List<long>();
                void Put(string str) { byte[] b = Latin1.GetBytes(str); s.Write(b, 0, b.Length); }
                Put("%PDF-1.4\n");
                for (int i = 0; i < objects.Count; i++) { offsets.Add(s.Position); Put((i + 1) + " 0 obj\n" + objects[i] + "\nendobj\n"); }
                long xref = s.Position;
                Put("xref\n0 " + (objects.Count + 1) + "\n0000000000 65535 f \n");
                foreach (long o in offsets) Put(o.ToString("0000000000") + " 00000 n \n");
                Put("trailer\n<< /Size " + (objects.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
                File.WriteAllBytes(path, s.ToArray());
            }
        }

        private static readonly Encoding Latin1 = Encoding.GetEncoding(1252);
        private static string Escape(string s) => (s ?? "").Replace("\\", "\\\\").Replace("(", "\\(").Replace(")", "\\)").Replace("\r", " ").Replace("\n", " ");
    }
}
