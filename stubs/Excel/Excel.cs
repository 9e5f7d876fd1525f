// Stand-in for Microsoft Excel (host program, reached through Microsoft.Office.Interop.Excel). Not a spreadsheet
// engine: a workbook is a set of sheets holding cell values and formulas in memory; formats are kept as plain
// properties; formulas are stored, not calculated. ExportAsFixedFormat writes the used cells of each sheet as
// tab-separated text lines (no PDF rendering), so a caller's output can be read back.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlPageOrientation { xlPortrait = 1, xlLandscape = 2 }
    public enum XlFileFormat { xlWorkbookNormal = -4143, xlOpenXMLWorkbook = 51 }
    public enum XlHAlign { xlHAlignCenter = -4108, xlHAlignGeneral = 1, xlHAlignLeft = -4131, xlHAlignRight = -4152 }
    public enum XlVAlign { xlVAlignBottom = -4107, xlVAlignCenter = -4108, xlVAlignTop = -4160 }
    public enum XlFormatConditionType { xlCellValue = 1, xlExpression = 2 }
    public enum XlLineStyle { xlContinuous = 1, xlLineStyleNone = -4142 }
    public enum XlWindowState { xlMaximized = -4137, xlMinimized = -4140, xlNormal = -4143 }
    public enum XlBuiltInDialog { xlDialogPrint = 8 }
    public enum XlFixedFormatType { xlTypePDF = 0, xlTypeXPS = 1 }

    [ComVisible(true), ProgId("Excel.Application")]
    public class Application
    {
        public Application() { Workbooks = new Workbooks(this); }
        public ErrorCheckingOptions ErrorCheckingOptions { get; } = new ErrorCheckingOptions();
        public bool ScreenUpdating { get; set; } = true;
        public bool DisplayAlerts { get; set; } = true;
        public bool Visible { get; set; }
        public Workbooks Workbooks { get; }
        public XlFileFormat DefaultSaveFormat { get; set; } = XlFileFormat.xlOpenXMLWorkbook;
        public Window ActiveWindow { get; } = new Window();
        public XlWindowState WindowState { get; set; } = XlWindowState.xlNormal;
        public Dialogs Dialogs { get; } = new Dialogs();
        public void Quit() { Workbooks.Items.Clear(); }
    }

    public class ErrorCheckingOptions { public bool BackgroundChecking { get; set; } = true; }

    public class Window
    {
        public bool FreezePanes { get; set; }
        public void Activate() { }
    }

    /// <summary>No dialog can be shown here: Show returns false (as when the user cancels).</summary>
    public class Dialog { public bool Show() { return false; } }

    public class Dialogs { public Dialog this[XlBuiltInDialog index] => new Dialog(); }

    public class Workbooks
    {
        private readonly Application _app;
        internal readonly List<Workbook> Items = new List<Workbook>();
        internal Workbooks(Application app) { _app = app; }
        public int Count => Items.Count;
        public Workbook Add(object Template = null)
        {
            var wb = new Workbook(_app);
            Items.Add(wb);
            return wb;
        }
    }

    public class Workbook
    {
        internal Workbook(Application app)
        {
            Application = app;
            Worksheets = new Sheets();
            Worksheets.Items.Add(new Worksheet(this, "Tabelle1"));
        }
        public Application Application { get; }
        public Sheets Worksheets { get; }
        public object ActiveSheet => Worksheets.Items[0];

        /// <summary>Writes each sheet's used cells as tab-separated lines (one line per row) into Filename.</summary>
        public void ExportAsFixedFormat(XlFixedFormatType Type, object Filename = null, object Quality = null, object IncludeDocProperties = null,
                                        object IgnorePrintAreas = null, object From = null, object To = null, object OpenAfterPublish = null, object FixedFormatExtClassPtr = null)
        {
            var sb = new StringBuilder();
            foreach (var ws in Worksheets.Items) ws.WriteText(sb);
            File.WriteAllText(Convert.ToString(Filename), sb.ToString(), Encoding.UTF8);
        }
    }

    public class Sheets
    {
        internal readonly List<Worksheet> Items = new List<Worksheet>();
        public int Count => Items.Count;
        /// <summary>1-based index or sheet name.</summary>
        public object this[object index] => index is string s ? Items.First(w => w.Name == s) : Items[Convert.ToInt32(index) - 1];
    }

    public class PageSetup
    {
        public XlPageOrientation Orientation { get; set; } = XlPageOrientation.xlPortrait;
        public object Zoom { get; set; } = 100;
    }

    public class Worksheet
    {
        internal readonly Dictionary<Tuple<int, int>, object> Values = new Dictionary<Tuple<int, int>, object>();
        internal readonly Dictionary<Tuple<int, int>, string> Formulas = new Dictionary<Tuple<int, int>, string>();
        internal const int MaxRows = 1048576, MaxColumns = 16384;

        internal Worksheet(Workbook parent, string name) { Parent = parent; Name = name; }
        public Workbook Parent { get; }
        public string Name { get; set; }
        public PageSetup PageSetup { get; } = new PageSetup();
        public Range Cells => new Range(this, 1, 1, MaxRows, MaxColumns);
        public Range Columns => Cells;
        public Range Rows => Cells;
        public void Activate() { Parent.Application.ActiveWindow.Activate(); }

        /// <summary>Range("A10"), Range("A1:C3") or Range(cell1, cell2) with two ranges as corners.</summary>
        public Range Range(object Cell1, object Cell2 = null)
        {
            Range a = Cell1 as Range ?? Parse(Convert.ToString(Cell1));
            if (Cell2 == null) return a;
            Range b = Cell2 as Range ?? Parse(Convert.ToString(Cell2));
            return new Range(this, Math.Min(a.Row, b.Row), Math.Min(a.Column, b.Column), Math.Max(a.LastRow, b.LastRow), Math.Max(a.LastColumn, b.LastColumn));
        }

        private Range Parse(string address)
        {
            var parts = address.Replace("$", "").Split(':');
            var first = ParseCell(parts[0]);
            var last = parts.Length > 1 ? ParseCell(parts[1]) : first;
            return new Range(this, first.Item1, first.Item2, last.Item1, last.Item2);
        }

        private static Tuple<int, int> ParseCell(string cell)
        {
            int col = 0, i = 0;
            cell = cell.Trim().ToUpperInvariant();
            while (i < cell.Length && char.IsLetter(cell[i])) col = col * 26 + (cell[i++] - 'A' + 1);
            return Tuple.Create(int.Parse(cell.Substring(i)), col);
        }

        internal void WriteText(StringBuilder sb)
        {
            var keys = Values.Keys.Concat(Formulas.Keys).ToList();
            if (keys.Count == 0) return;
            int lastRow = keys.Max(k => k.Item1), lastCol = keys.Max(k => k.Item2);
            for (int r = 1; r <= lastRow; r++)
            {
                var cells = new List<string>();
                for (int c = 1; c <= lastCol; c++)
                {
                    var k = Tuple.Create(r, c);
                    cells.Add(Formulas.TryGetValue(k, out var f) ? f : Values.TryGetValue(k, out var v) ? Convert.ToString(v) : "");
                }
                sb.Append(string.Join("\t", cells).TrimEnd('\t')).Append("\r\n");
            }
        }
    }

    public class Font
    {
        public object Bold { get; set; } = false;
        public object Size { get; set; } = 11;
        public object Color { get; set; } = 0;
        public object Name { get; set; } = "Calibri";
    }

    public class Interior { public object Color { get; set; } }
    public class Borders { public object LineStyle { get; set; } }
    public class FormatCondition
    {
        public XlFormatConditionType Type { get; internal set; }
        public string Formula1 { get; internal set; }
        public Font Font { get; } = new Font();
    }

    public class FormatConditions
    {
        internal readonly List<FormatCondition> Items = new List<FormatCondition>();
        public int Count => Items.Count;
        public object Add(XlFormatConditionType Type, object Operator = null, object Formula1 = null, object Formula2 = null)
        {
            var fc = new FormatCondition { Type = Type, Formula1 = Convert.ToString(Formula1) };
            Items.Add(fc);
            return fc;
        }
    }

    /// <summary>A rectangle of cells (1-based rows and columns) on a sheet.</summary>
    public class Range
    {
        private readonly Worksheet _ws;
        internal Range(Worksheet ws, int row, int column, int lastRow, int lastColumn)
        {
            _ws = ws; Row = row; Column = column; LastRow = lastRow; LastColumn = lastColumn;
        }
        public int Row { get; }
        public int Column { get; }
        internal int LastRow { get; }
        internal int LastColumn { get; }
        public Worksheet Worksheet => _ws;
        public Range Cells => this;
        public Range EntireColumn => new Range(_ws, 1, Column, Worksheet.MaxRows, LastColumn);
        public Font Font { get; } = new Font();
        public Interior Interior { get; } = new Interior();
        public Borders Borders { get; } = new Borders();
        public FormatConditions FormatConditions { get; } = new FormatConditions();
        public object HorizontalAlignment { get; set; }
        public object VerticalAlignment { get; set; }
        public object WrapText { get; set; }
        public object ColumnWidth { get; set; }
        public object NumberFormat { get; set; }
        public bool MergeCells { get; private set; }
        public void Merge(object Across = null) { MergeCells = true; }
        public object AutoFit() { return true; }
        public object Select() { return true; }

        /// <summary>The cell at (row, column) counted from this range's top-left corner; setting it sets that cell's value.</summary>
        public object this[object RowIndex, object ColumnIndex = null]
        {
            get
            {
                int r = Row + Convert.ToInt32(RowIndex) - 1, c = Column + Convert.ToInt32(ColumnIndex ?? 1) - 1;
                return new Range(_ws, r, c, r, c);
            }
            set
            {
                var cell = (Range)this[RowIndex, ColumnIndex];
                cell.Value = value is Range rng ? rng.Value : value;
            }
        }

        /// <summary>A 2-dimensional array fills the range from its top-left cell; any other value goes into every cell.</summary>
        public object Value
        {
            get
            {
                if (Row == LastRow && Column == LastColumn)
                    return _ws.Values.TryGetValue(Tuple.Create(Row, Column), out var v) ? v : null;
                var arr = new object[LastRow - Row + 1, LastColumn - Column + 1];
                for (int r = Row; r <= LastRow; r++)
                    for (int c = Column; c <= LastColumn; c++)
                        arr[r - Row, c - Column] = _ws.Values.TryGetValue(Tuple.Create(r, c), out var v) ? v : null;
                return arr;
            }
            set
            {
                if (value is Array a && a.Rank == 2)
                {
                    int rows = Math.Min(a.GetLength(0), LastRow - Row + 1), cols = Math.Min(a.GetLength(1), LastColumn - Column + 1);
                    for (int r = 0; r < rows; r++)
                        for (int c = 0; c < cols; c++)
                            SetCell(Row + r, Column + c, a.GetValue(a.GetLowerBound(0) + r, a.GetLowerBound(1) + c));
                    return;
                }
                for (int r = Row; r <= LastRow; r++)
                    for (int c = Column; c <= LastColumn; c++)
                        SetCell(r, c, value);
            }
        }

        public object Value2 { get => Value; set => Value = value; }

        /// <summary>Formulas are kept as text (not calculated).</summary>
        public object Formula
        {
            get => _ws.Formulas.TryGetValue(Tuple.Create(Row, Column), out var f) ? f : Value;
            set
            {
                for (int r = Row; r <= LastRow; r++)
                    for (int c = Column; c <= LastColumn; c++)
                        _ws.Formulas[Tuple.Create(r, c)] = Convert.ToString(value);
            }
        }

        private void SetCell(int r, int c, object v)
        {
            var k = Tuple.Create(r, c);
            _ws.Formulas.Remove(k);
            if (v == null || (v is string s && s.Length == 0)) _ws.Values.Remove(k); else _ws.Values[k] = v;
        }
    }
}
