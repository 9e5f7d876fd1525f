// Stand-in for the SpiceLogic WPF HTML editor control (a bought HTML renderer/editor, not served here).
// A plain editor: the body HTML is edited as text in a TextBox; formatting wraps the selection in tags,
// tables and media are inserted as markup, and the dialogs are the ones the host hands in through
// Dialog.Create*DialogMethod. Only the members EmailSenden.NET calls are here.
using System;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Media;
using SpiceLogic.HtmlEditorControl.Domain.BOs;
using SpiceLogic.WpfHtmlEditor.Domain.Dialogs;

namespace SpiceLogic.WpfHtmlEditor
{
    public class WpfHtmlEditor : Border
    {
        internal readonly TextBox Box = new TextBox
        {
            AcceptsReturn = true, AcceptsTab = true, TextWrapping = TextWrapping.Wrap,
            VerticalScrollBarVisibility = ScrollBarVisibility.Auto
        };

        public WpfHtmlEditor()
        {
            Toolbar1 = new ToolBar();
            Toolbar2 = new ToolBar();
            ToolbarFooter = new StatusBar();
            Content = new ContentService(this);
            Caret = new CaretService(this);
            Editor = new EditorService(this);
            Formatting = new FormattingService(this);
            Selection = new SelectionService(this);
            Dialog = new DialogService();
            SpellCheckOptions = new SpellCheckOptions();
            ToolbarItemOverrider = new ToolbarItemOverrider(this);
            var panel = new DockPanel();
            DockPanel.SetDock(Toolbar1, Dock.Top);
            DockPanel.SetDock(Toolbar2, Dock.Top);
            DockPanel.SetDock(ToolbarFooter, Dock.Bottom);
            Toolbar1.Items.Add(ToolbarItemOverrider.ToolbarItems.FontName);
            Toolbar1.Items.Add(ToolbarItemOverrider.ToolbarItems.FontSize);
            panel.Children.Add(Toolbar1);
            panel.Children.Add(Toolbar2);
            panel.Children.Add(ToolbarFooter);
            panel.Children.Add(Box);
            Child = panel;
            Box.TextChanged += (s, e) => HtmlChanged?.Invoke(this, EventArgs.Empty);
            DataObject.AddPastingHandler(Box, OnBoxPasting);
        }

        private void OnBoxPasting(object sender, DataObjectPastingEventArgs e)
        {
            string html = e.DataObject.GetData(DataFormats.Html) as string ?? e.DataObject.GetData(DataFormats.UnicodeText) as string;
            if (html != null) Pasting?.Invoke(this, new EditorEventArgs.PastingHtmlEventArgs(html));
        }

        public event EventHandler HtmlChanged;
        public event EventHandler<EditorEventArgs.PastingHtmlEventArgs> Pasting;

        /// <summary>Folder relative image paths in the body are read from.</summary>
        public string BaseUrl { get; set; }
        public ToolBar Toolbar1 { get; }
        public ToolBar Toolbar2 { get; }
        public StatusBar ToolbarFooter { get; }
        public ContentService Content { get; }
        public CaretService Caret { get; }
        public EditorService Editor { get; }
        public FormattingService Formatting { get; }
        public SelectionService Selection { get; }
        public DialogService Dialog { get; }
        public SpellCheckOptions SpellCheckOptions { get; }
        public ToolbarItemOverrider ToolbarItemOverrider { get; }

        public new void Focus() { Box.Focus(); }

        /// <summary>The inline check only underlines words (a rendering job); the plain stand-in draws nothing.</summary>
        public void ForceInlineSpellCheck() { }

        internal void Insert(string html)
        {
            int at = Box.SelectionStart;
            Box.SelectedText = html;
            Box.SelectionLength = 0;
            Box.SelectionStart = at + html.Length;
        }

        internal void Wrap(string tag, string attributes = "")
        {
            string sel = Box.SelectedText;
            Box.SelectedText = "<" + tag + attributes + ">" + sel + "</" + tag + ">";
        }
    }

    public static class EditorEventArgs
    {
        public class PastingHtmlEventArgs : EventArgs
        {
            public PastingHtmlEventArgs(string html) { PastingHtml = html; }
            public string PastingHtml { get; set; }
        }
    }

    public class ContentService
    {
        private readonly WpfHtmlEditor _e;
        internal ContentService(WpfHtmlEditor e) { _e = e; TableAuthoringService = new TableAuthoringService(e); }
        public TableAuthoringService TableAuthoringService { get; }

        public void InsertHtml(string html, bool removeSelection) { _e.Insert(html ?? ""); }
        public void ClearContent() { _e.Box.Clear(); }

        public string GetBodyHtml(bool xhtml = false) { return _e.Box.Text; }

        /// <summary>The body without tags: line breaks for BR/P/DIV, entities decoded.</summary>
        public string GetBodyText()
        {
            string t = Regex.Replace(_e.Box.Text, @"<(br|/p|/div)\b[^>]*>", "\r\n", RegexOptions.IgnoreCase);
            t = Regex.Replace(t, "<[^>]*>", "");
            return System.Net.WebUtility.HtmlDecode(t);
        }
    }

    public class TableAuthoringService
    {
        private readonly WpfHtmlEditor _e;
        internal TableAuthoringService(WpfHtmlEditor e) { _e = e; }
        private string Text { get { return _e.Box.Text; } }
        private int At { get { return _e.Box.SelectionStart; } }

        private int Last(string tag) { return At == 0 ? -1 : Text.LastIndexOf("<" + tag, At - 1, StringComparison.OrdinalIgnoreCase); }
        private int Next(string tag, int from) { return Text.IndexOf(tag, Math.Max(0, from), StringComparison.OrdinalIgnoreCase); }

        private void Put(int index, string html) { if (index >= 0) _e.Box.Text = Text.Insert(index, html); }

        /// <summary>Adds a row of as many cells as the caret's row before or after it.</summary>
        public void InsertRow(InsertPositions position)
        {
            int start = Last("tr"), end = Next("</tr>", At);
            if (start < 0 || end < 0) return;
            int cells = Regex.Matches(Text.Substring(start, end - start), "<td", RegexOptions.IgnoreCase).Count;
            string row = "<tr>" + string.Concat(System.Linq.Enumerable.Repeat("<td>&nbsp;</td>", Math.Max(1, cells))) + "</tr>";
            Put(position == InsertPositions.Before ? start : end + 5, row);
        }

        /// <summary>Adds a cell before or after the caret's cell.</summary>
        public void InsertColumn(InsertPositions position)
        {
            int start = Last("td"), end = Next("</td>", At);
            if (start < 0 || end < 0) return;
            Put(position == InsertPositions.Before ? start : end + 5, "<td>&nbsp;</td>");
        }

        public void DeleteRow() { Remove(Last("tr"), "</tr>"); }
        public void DeleteColumn() { Remove(Last("td"), "</td>"); }

        /// <summary>Joins the caret's cell with the next one (their contents side by side).</summary>
        public void MergeSelectedCells()
        {
            int end = Next("</td>", At);
            if (end < 0) return;
            int nextStart = Next("<td", end);
            int nextOpenEnd = nextStart < 0 ? -1 : Next(">", nextStart);
            if (nextOpenEnd < 0) return;
            _e.Box.Text = Text.Remove(end, nextOpenEnd + 1 - end);
        }

        private void Remove(int start, string closing)
        {
            int end = start < 0 ? -1 : Next(closing, start);
            if (end >= 0) _e.Box.Text = Text.Remove(start, end + closing.Length - start);
        }
    }

    public class CaretService
    {
        private readonly WpfHtmlEditor _e;
        internal CaretService(WpfHtmlEditor e) { _e = e; }
        public void SetCaretAtLineBeginning()
        {
            int line = _e.Box.GetLineIndexFromCharacterIndex(_e.Box.SelectionStart);
            _e.Box.SelectionStart = line < 0 ? 0 : _e.Box.GetCharacterIndexFromLineIndex(line);
        }
        public void SetCaretByIndex(int index) { _e.Box.SelectionStart = Math.Min(Math.Max(0, index), _e.Box.Text.Length); _e.Box.SelectionLength = 0; }
    }

    public class EditorService
    {
        private readonly WpfHtmlEditor _e;
        internal EditorService(WpfHtmlEditor e) { _e = e; }
        public void Cut() { _e.Box.Cut(); }
        public void Copy() { _e.Box.Copy(); }
        public void Paste() { _e.Box.Paste(); }
        public void Delete() { _e.Box.SelectedText = ""; }
        public void Undo() { _e.Box.Undo(); }
        public void Redo() { _e.Box.Redo(); }
        public void ClearUndoStack() { _e.Box.IsUndoEnabled = false; _e.Box.IsUndoEnabled = true; }
    }

    public class SelectionService
    {
        private readonly WpfHtmlEditor _e;
        internal SelectionService(WpfHtmlEditor e) { _e = e; }
        public void SelectAll() { _e.Box.SelectAll(); }
        public string GetSelectedText() { return _e.Box.SelectedText; }
    }

    public class FormattingService
    {
        private readonly WpfHtmlEditor _e;
        internal FormattingService(WpfHtmlEditor e) { _e = e; }
        private static string Hex(Color c) { return "#" + c.R.ToString("X2") + c.G.ToString("X2") + c.B.ToString("X2"); }
        public void AlignLeft() { _e.Wrap("div", " style=\"text-align:left\""); }
        public void AlignCenter() { _e.Wrap("div", " style=\"text-align:center\""); }
        public void AlignRight() { _e.Wrap("div", " style=\"text-align:right\""); }
        public void RemoveAlignment() { _e.Box.SelectedText = Regex.Replace(_e.Box.SelectedText, @"\s*style=""text-align:\w+""", ""); }
        public void ChangeForeColor(Color color) { _e.Wrap("span", " style=\"color:" + Hex(color) + "\""); }
        public void ChangeHighlightColor(Color color) { _e.Wrap("span", " style=\"background-color:" + Hex(color) + "\""); }
        public void ChangeFontName(string name) { _e.Wrap("span", " style=\"font-family:" + name + "\""); }
        public void ChangeFontSize(string size) { _e.Wrap("span", " style=\"font-size:" + size + "pt\""); }
    }

    public class DialogService
    {
        public Func<IImageDialog> CreateImageDialogMethod { get; set; }
        public Func<IHyperlinkDialog> CreateHyperlinkDialogMethod { get; set; }
        public Func<ISearchDialog> CreateSearchDialogMethod { get; set; }
        public Func<ISpellCheckerDialog> CreateSpellcheckerDialogMethod { get; set; }
        public Func<ISymbolDialog> CreateSymbolDialogMethod { get; set; }
        public Func<ITableCellDialog> CreateTableCellDialogMethod { get; set; }
        public Func<ITableDialog> CreateTableDialogMethod { get; set; }
        public Func<IYouTubeVideoInsertDialog> CreateYouTubeVideoInsertDialogMethod { get; set; }
    }

    public class SpellCheckOptions
    {
        public DictionaryFile DictionaryFile { get; } = new DictionaryFile();
        public string CurlyUnderlineImageFilePath { get; set; }
        public bool FireInlineSpellCheckingOnKeyStroke { get; set; } = true;
        public bool IgnoreAllCapsWords { get; set; }
        public bool IgnoreEmails { get; set; }
        public bool IgnoreHtml { get; set; }
        public bool IgnoreUrls { get; set; }
        public bool IgnoreWordsWithNumbers { get; set; }
    }

    public class DictionaryFile
    {
        public string DictionaryFilePath { get; set; }
        public string AffixFilePath { get; set; }
        public string UserDictionaryFilePath { get; set; }
    }

    public class ToolbarItems
    {
        public ComboBox FontName { get; } = new ComboBox();
        public ComboBox FontSize { get; } = new ComboBox();
    }

    /// <summary>The toolbar buttons' jobs, for hosts that show their own toolbar.</summary>
    public class ToolbarItemOverrider
    {
        private readonly WpfHtmlEditor _e;
        internal ToolbarItemOverrider(WpfHtmlEditor e)
        {
            _e = e;
            ToolbarItems.FontName.SelectionChanged += (s, a) => { if (ToolbarItems.FontName.SelectedItem != null) _e.Formatting.ChangeFontName(ToolbarItems.FontName.SelectedItem.ToString()); };
            ToolbarItems.FontSize.SelectionChanged += (s, a) => { if (ToolbarItems.FontSize.SelectedItem != null) _e.Formatting.ChangeFontSize(ToolbarItems.FontSize.SelectedItem.ToString()); };
        }
        public ToolbarItems ToolbarItems { get; } = new ToolbarItems();

        public void OnBoldButtonClicked(object sender, RoutedEventArgs e) { _e.Wrap("b"); }
        public void OnItalicButtonClicked(object sender, RoutedEventArgs e) { _e.Wrap("i"); }
        public void OnUnderlineButtonClicked(object sender, RoutedEventArgs e) { _e.Wrap("u"); }
        public void OnStrikeThroughButtonClicked(object sender, RoutedEventArgs e) { _e.Wrap("s"); }
        public void OnSubscriptButtonClicked(object sender, RoutedEventArgs e) { _e.Wrap("sub"); }
        public void OnSuperScriptButtonClicked(object sender, RoutedEventArgs e) { _e.Wrap("sup"); }
        public void OnAlignLeftButtonClicked(object sender, RoutedEventArgs e) { _e.Formatting.AlignLeft(); }
        public void OnAlignCenterButtonClicked(object sender, RoutedEventArgs e) { _e.Formatting.AlignCenter(); }
        public void OnAlignRightButtonClicked(object sender, RoutedEventArgs e) { _e.Formatting.AlignRight(); }
        public void OnHorizontalRuleButtonClicked(object sender, RoutedEventArgs e) { _e.Insert("<hr>"); }
        public void OnOrderedListButtonClicked(object sender, RoutedEventArgs e) { List("ol"); }
        public void OnUnOrderedListButtonClicked(object sender, RoutedEventArgs e) { List("ul"); }
        public void OnFormatResetButtonClicked(object sender, RoutedEventArgs e) { _e.Box.SelectedText = Regex.Replace(_e.Box.SelectedText, "<[^>]*>", ""); }
        public void OnCutButtonClicked(object sender, RoutedEventArgs e) { _e.Editor.Cut(); }
        public void OnCopyButtonClicked(object sender, RoutedEventArgs e) { _e.Editor.Copy(); }
        public void OnPasteButtonClicked(object sender, RoutedEventArgs e) { _e.Editor.Paste(); }
        public void OnPasteFromMsWordButtonClicked(object sender, RoutedEventArgs e)
        {
            string html = Clipboard.GetData(DataFormats.Html) as string;
            if (html == null) { _e.Editor.Paste(); return; }
            int start = html.IndexOf("<!--StartFragment-->", StringComparison.Ordinal), end = html.IndexOf("<!--EndFragment-->", StringComparison.Ordinal);
            if (start >= 0 && end > start) html = html.Substring(start + 20, end - start - 20);
            _e.Insert(Regex.Replace(html, @"\s(class|style)=""[^""]*""|<o:p>\s*</o:p>", ""));
        }
        public void OnUndoButtonClicked(object sender, RoutedEventArgs e) { _e.Editor.Undo(); }
        public void OnRedoButtonClicked(object sender, RoutedEventArgs e) { _e.Editor.Redo(); }

        public void OnPrintButtonClicked(object sender, RoutedEventArgs e)
        {
            var print = new PrintDialog();
            if (print.ShowDialog() == true) print.PrintVisual(_e.Box, "E-Mail");
        }

        public void OnSearchButtonClicked(object sender, RoutedEventArgs e)
        {
            var dialog = _e.Dialog.CreateSearchDialogMethod?.Invoke();
            string what = dialog?.GetSearchText(_e.Box.SelectedText);
            if (string.IsNullOrEmpty(what)) return;
            int from = _e.Box.SelectionStart + _e.Box.SelectionLength;
            int found = _e.Box.Text.IndexOf(what, from, StringComparison.CurrentCultureIgnoreCase);
            if (found < 0) found = _e.Box.Text.IndexOf(what, StringComparison.CurrentCultureIgnoreCase);
            if (found >= 0) _e.Box.Select(found, what.Length);
        }

        public void OnCheckSpellingButtonClicked(object sender, RoutedEventArgs e)
        {
            var dialog = _e.Dialog.CreateSpellcheckerDialogMethod?.Invoke();
            string result = dialog?.CheckSpelling(_e.Box.Text);
            if (result != null) _e.Box.Text = result;
        }

        public void OnImageButtonClicked(object sender, RoutedEventArgs e) { Insert(_e.Dialog.CreateImageDialogMethod?.Invoke()?.GetImageHtml(_e.BaseUrl)); }
        public void OnHyperLinkButtonClicked(object sender, RoutedEventArgs e) { Insert(_e.Dialog.CreateHyperlinkDialogMethod?.Invoke()?.GetHyperlinkHtml(_e.Box.SelectedText)); }
        public void OnSymbolInsertButtonClicked(object sender, RoutedEventArgs e) { Insert(_e.Dialog.CreateSymbolDialogMethod?.Invoke()?.GetSymbol()); }
        public void OnTableInsertButtonClicked(object sender, RoutedEventArgs e) { Insert(_e.Dialog.CreateTableDialogMethod?.Invoke()?.GetTableHtml(null)); }
        public void OnYouTubeVideoInsertButtonClicked(object sender, RoutedEventArgs e) { Insert(_e.Dialog.CreateYouTubeVideoInsertDialogMethod?.Invoke()?.GetVideoHtml()); }

        /// <summary>Replaces the attributes of the table around the caret with those the table dialog gives.</summary>
        public void OnTableModifyButtonClicked(object sender, RoutedEventArgs e) { SetAttributes("table", _e.Dialog.CreateTableDialogMethod?.Invoke()); }

        /// <summary>Replaces the attributes of the cell around the caret with those the cell dialog gives.</summary>
        public void OnTableCellEditingClicked(object sender, RoutedEventArgs e) { SetAttributes("td", _e.Dialog.CreateTableCellDialogMethod?.Invoke()); }

        private void SetAttributes(string tag, object dialog)
        {
            string text = _e.Box.Text;
            int at = _e.Box.SelectionStart;
            int start = at == 0 ? -1 : text.LastIndexOf("<" + tag, at - 1, StringComparison.OrdinalIgnoreCase);
            int close = start < 0 ? -1 : text.IndexOf('>', start);
            if (close < 0) return;
            string current = text.Substring(start + tag.Length + 1, close - start - tag.Length - 1);
            string attributes = dialog is ITableCellDialog cell ? cell.GetCellAttributes(current) : (dialog as ITableDialog)?.GetTableHtml(current);
            if (attributes == null) return;
            _e.Box.Text = text.Substring(0, start + tag.Length + 1) + (attributes.Length > 0 ? " " + attributes.Trim() : "") + text.Substring(close);
        }

        private void List(string tag)
        {
            var items = _e.Box.SelectedText.Split(new[] { "\r\n", "\n" }, StringSplitOptions.None);
            _e.Box.SelectedText = "<" + tag + ">" + string.Concat(Array.ConvertAll(items, i => "<li>" + i + "</li>")) + "</" + tag + ">";
        }

        private void Insert(string html) { if (!string.IsNullOrEmpty(html)) _e.Insert(html); }
    }
}

namespace SpiceLogic.WpfHtmlEditor.Domain.Dialogs
{
    // The dialogs the host hands in; each gives the markup the editor inserts (Nothing = cancelled).
    public interface IImageDialog { string GetImageHtml(string baseUrl); }
    public interface IHyperlinkDialog { string GetHyperlinkHtml(string selectedText); }
    public interface ISearchDialog { string GetSearchText(string selectedText); }
    public interface ISpellCheckerDialog { string CheckSpelling(string html); }
    public interface ISymbolDialog { string GetSymbol(); }
    /// <summary>Gets the cell's attribute text (e.g. style="...") from its current one.</summary>
    public interface ITableCellDialog { string GetCellAttributes(string currentAttributes); }
    /// <summary>With currentAttributes Nothing: a new table's markup; else the table's new attribute text.</summary>
    public interface ITableDialog { string GetTableHtml(string currentAttributes); }
    public interface IYouTubeVideoInsertDialog { string GetVideoHtml(); }
}

namespace SpiceLogic.WpfHtmlEditor.Controls
{
    public class FontComboBoxItem : ComboBoxItem
    {
        public FontComboBoxItem(string fontName, FontFamily family)
        {
            FontName = fontName;
            Content = fontName;
            FontFamily = family ?? new FontFamily(fontName.Trim());
        }
        public string FontName { get; }
        public override string ToString() { return FontName; }
    }

    /// <summary>OK (left) and cancel (right) buttons of a dialog.</summary>
    public class TwoButtonPanel : StackPanel
    {
        public static readonly RoutedEvent OnLeftButtonClickedEvent = EventManager.RegisterRoutedEvent("OnLeftButtonClicked", RoutingStrategy.Bubble, typeof(RoutedEventHandler), typeof(TwoButtonPanel));
        public static readonly RoutedEvent OnRightButtonClickedEvent = EventManager.RegisterRoutedEvent("OnRightButtonClicked", RoutingStrategy.Bubble, typeof(RoutedEventHandler), typeof(TwoButtonPanel));

        public TwoButtonPanel()
        {
            Orientation = Orientation.Horizontal;
            HorizontalAlignment = HorizontalAlignment.Right;
            var left = new Button { Content = "OK", MinWidth = 75, Margin = new Thickness(3), IsDefault = true };
            var right = new Button { Content = "Abbrechen", MinWidth = 75, Margin = new Thickness(3), IsCancel = true };
            left.Click += (s, e) => RaiseEvent(new RoutedEventArgs(OnLeftButtonClickedEvent, this));
            right.Click += (s, e) => RaiseEvent(new RoutedEventArgs(OnRightButtonClickedEvent, this));
            Children.Add(left);
            Children.Add(right);
        }

        public event RoutedEventHandler OnLeftButtonClicked { add { AddHandler(OnLeftButtonClickedEvent, value); } remove { RemoveHandler(OnLeftButtonClickedEvent, value); } }
        public event RoutedEventHandler OnRightButtonClicked { add { AddHandler(OnRightButtonClickedEvent, value); } remove { RemoveHandler(OnRightButtonClickedEvent, value); } }
    }
}

namespace SpiceLogic.HtmlEditorControl.Domain.BOs
{
    public enum InsertPositions { Before, After }
}

namespace SpiceLogic.HtmlEditorControl.Domain.BOs.UserOptions
{
    public class SpellCheckerOption { }
}
