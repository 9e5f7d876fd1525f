// Stands in for Telerik UI for WPF (RadGridView, GridViewDataControl, keyboard commands), which is not served here.
// RadGridView is a WPF DataGrid: its Telerik columns, descriptors, events and keyboard commands are mapped onto the DataGrid.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Data;
using System.Windows.Input;
using System.Windows.Threading;
using Telerik.Windows.Controls.GridView;
using Telerik.Windows.Data;

namespace Telerik.Windows.Controls.GridView
{
    public interface IKeyboardCommandProvider
    {
        IEnumerable<ICommand> ProvideCommandsForKey(Key key);
    }

    /// <summary>The commands a grid runs for a key: Enter commits and moves down, F2 edits, arrows move, Escape cancels, Delete deletes.</summary>
    public class DefaultKeyboardCommandProvider : IKeyboardCommandProvider
    {
        private readonly GridViewDataControl grid;

        public DefaultKeyboardCommandProvider(GridViewDataControl grid) { this.grid = grid; }

        protected GridViewDataControl Grid => grid;

        public virtual IEnumerable<ICommand> ProvideCommandsForKey(Key key)
        {
            var commands = new List<ICommand>();
            switch (key)
            {
                case Key.Enter:
                    commands.Add(RadGridViewCommands.CommitEdit);
                    commands.Add(RadGridViewCommands.MoveDown);
                    break;
                case Key.F2: commands.Add(RadGridViewCommands.BeginEdit); break;
                case Key.Escape: commands.Add(RadGridViewCommands.CancelCellEdit); break;
                case Key.Up: commands.Add(RadGridViewCommands.MoveUp); break;
                case Key.Down: commands.Add(RadGridViewCommands.MoveDown); break;
                case Key.Left: commands.Add(RadGridViewCommands.MoveLeft); break;
                case Key.Right: commands.Add(RadGridViewCommands.MoveRight); break;
                case Key.Home: commands.Add(RadGridViewCommands.MoveFirst); break;
                case Key.End: commands.Add(RadGridViewCommands.MoveLast); break;
                case Key.Delete: commands.Add(RadGridViewCommands.Delete); break;
            }
            return commands;
        }
    }

    /// <summary>The grid's Telerik behaviour on top of the WPF DataGrid.</summary>
    public class GridViewDataControl : DataGrid
    {
        public static new readonly RoutedEvent SelectionChangedEvent = EventManager.RegisterRoutedEvent(
            "SelectionChanged", RoutingStrategy.Bubble, typeof(SelectionChangeEventHandler), typeof(GridViewDataControl));
        public static readonly RoutedEvent DeletedEvent = EventManager.RegisterRoutedEvent(
            "Deleted", RoutingStrategy.Bubble, typeof(GridViewDeletedEventHandler), typeof(GridViewDataControl));
        public static readonly RoutedEvent CellEditEndedEvent = EventManager.RegisterRoutedEvent(
            "CellEditEnded", RoutingStrategy.Bubble, typeof(GridViewCellEditEndedEventHandler), typeof(GridViewDataControl));
        public static readonly DependencyProperty ShowGroupPanelProperty = Flag("ShowGroupPanel", true);
        public static readonly DependencyProperty ShowSearchPanelProperty = Flag("ShowSearchPanel", false);
        public static readonly DependencyProperty IsFilteringAllowedProperty = Flag("IsFilteringAllowed", true);
        public static readonly DependencyProperty AutoExpandGroupsProperty = Flag("AutoExpandGroups", false);
        public static readonly DependencyProperty CanUserFreezeColumnsProperty = Flag("CanUserFreezeColumns", true);
        public static readonly DependencyProperty ShowColumnSortIndicatorsProperty = Flag("ShowColumnSortIndicators", true);
        public static readonly DependencyProperty ShowGroupFootersProperty = Flag("ShowGroupFooters", false);
        public static readonly DependencyProperty ShowColumnFootersProperty = Flag("ShowColumnFooters", false);
        public static readonly DependencyProperty IsFilterVisibleProperty = Flag("IsFilterVisible", true);
        public static readonly DependencyProperty ShowColumnHeadersProperty = DependencyProperty.Register(
            "ShowColumnHeaders", typeof(bool), typeof(GridViewDataControl), new PropertyMetadata(true, (d, e) => ((GridViewDataControl)d).UpdateHeaders()));
        public static readonly DependencyProperty RowIndicatorVisibilityProperty = DependencyProperty.Register(
            "RowIndicatorVisibility", typeof(Visibility), typeof(GridViewDataControl), new PropertyMetadata(Visibility.Visible, (d, e) => ((GridViewDataControl)d).UpdateHeaders()));
        public static readonly DependencyProperty ShowInsertRowProperty = DependencyProperty.Register(
            "ShowInsertRow", typeof(bool), typeof(GridViewDataControl), new PropertyMetadata(false, (d, e) => ((GridViewDataControl)d).CanUserAddRows = (bool)e.NewValue));
        public static readonly DependencyProperty GroupRenderModeProperty = DependencyProperty.Register(
            "GroupRenderMode", typeof(GroupRenderMode), typeof(GridViewDataControl), new PropertyMetadata(GroupRenderMode.Nested));
        public static new readonly DependencyProperty ColumnHeaderStyleProperty = DependencyProperty.Register(
            "ColumnHeaderStyle", typeof(Style), typeof(GridViewDataControl), new PropertyMetadata(null, OnColumnHeaderStyleChanged));

        private static DependencyProperty Flag(string name, bool value) =>
            DependencyProperty.Register(name, typeof(bool), typeof(GridViewDataControl), new PropertyMetadata(value));

        private readonly GridViewColumnCollection columns = new GridViewColumnCollection();
        private bool syncingColumns;
        private IList pendingDelete;

        public GridViewDataControl()
        {
            columns.CollectionChanged += OnTelerikColumnsChanged;
            base.Columns.CollectionChanged += OnGridColumnsChanged;
            SortDescriptors.CollectionChanged += (s, e) => ApplySortDescriptors();
            GroupDescriptors.CollectionChanged += (s, e) => ApplyGroupDescriptors();
            CommandBindings.Add(new CommandBinding(RadGridViewCommands.MoveDown, (s, e) => MoveCurrent(1, 0)));
            CommandBindings.Add(new CommandBinding(RadGridViewCommands.MoveUp, (s, e) => MoveCurrent(-1, 0)));
            CommandBindings.Add(new CommandBinding(RadGridViewCommands.MoveLeft, (s, e) => MoveCurrent(0, -1)));
            CommandBindings.Add(new CommandBinding(RadGridViewCommands.MoveRight, (s, e) => MoveCurrent(0, 1)));
            CommandBindings.Add(new CommandBinding(RadGridViewCommands.MoveFirst, (s, e) => MoveCurrent(int.MinValue / 2, 0)));
            CommandBindings.Add(new CommandBinding(RadGridViewCommands.MoveLast, (s, e) => MoveCurrent(int.MaxValue / 2, 0)));
            CommandBindings.Add(new CommandBinding(RadGridViewCommands.BeginEdit, (s, e) => BeginEdit()));
            CommandBindings.Add(new CommandBinding(RadGridViewCommands.CommitEdit, (s, e) => CommitEdit(DataGridEditingUnit.Row, true)));
            CommandBindings.Add(new CommandBinding(RadGridViewCommands.CancelCellEdit, (s, e) => CancelEdit(DataGridEditingUnit.Cell)));
            CommandBindings.Add(new CommandBinding(RadGridViewCommands.CancelRowEdit, (s, e) => CancelEdit(DataGridEditingUnit.Row)));
            CommandBindings.Add(new CommandBinding(RadGridViewCommands.Delete, (s, e) => DeleteCommand.Execute(null, this)));
            AddHandler(CommandManager.PreviewExecutedEvent, new ExecutedRoutedEventHandler(OnPreviewCommand), true);
            AddHandler(CommandManager.ExecutedEvent, new ExecutedRoutedEventHandler(OnCommandDone), true);
        }

        /// <summary>The Telerik columns; kept in step with the DataGrid's own columns.</summary>
        public new GridViewColumnCollection Columns => columns;

        public SortDescriptorCollection SortDescriptors { get; } = new SortDescriptorCollection();
        public GroupDescriptorCollection GroupDescriptors { get; } = new GroupDescriptorCollection();

        /// <summary>Gives the commands run for a key; the DataGrid's own key handling applies while it is not set.</summary>
        public IKeyboardCommandProvider KeyboardCommandProvider { get; set; }

        public bool ShowGroupPanel { get => (bool)GetValue(ShowGroupPanelProperty); set => SetValue(ShowGroupPanelProperty, value); }
        public bool ShowSearchPanel { get => (bool)GetValue(ShowSearchPanelProperty); set => SetValue(ShowSearchPanelProperty, value); }
        public bool IsFilteringAllowed { get => (bool)GetValue(IsFilteringAllowedProperty); set => SetValue(IsFilteringAllowedProperty, value); }
        public bool AutoExpandGroups { get => (bool)GetValue(AutoExpandGroupsProperty); set => SetValue(AutoExpandGroupsProperty, value); }
        public bool CanUserFreezeColumns { get => (bool)GetValue(CanUserFreezeColumnsProperty); set => SetValue(CanUserFreezeColumnsProperty, value); }
        public bool ShowColumnSortIndicators { get => (bool)GetValue(ShowColumnSortIndicatorsProperty); set => SetValue(ShowColumnSortIndicatorsProperty, value); }
        public bool ShowGroupFooters { get => (bool)GetValue(ShowGroupFootersProperty); set => SetValue(ShowGroupFootersProperty, value); }
        public bool ShowColumnFooters { get => (bool)GetValue(ShowColumnFootersProperty); set => SetValue(ShowColumnFootersProperty, value); }
        public bool IsFilterVisible { get => (bool)GetValue(IsFilterVisibleProperty); set => SetValue(IsFilterVisibleProperty, value); }
        public bool ShowColumnHeaders { get => (bool)GetValue(ShowColumnHeadersProperty); set => SetValue(ShowColumnHeadersProperty, value); }
        public Visibility RowIndicatorVisibility { get => (Visibility)GetValue(RowIndicatorVisibilityProperty); set => SetValue(RowIndicatorVisibilityProperty, value); }
        public bool ShowInsertRow { get => (bool)GetValue(ShowInsertRowProperty); set => SetValue(ShowInsertRowProperty, value); }
        public bool CanUserInsertRows { get => CanUserAddRows; set => CanUserAddRows = value; }
        public GroupRenderMode GroupRenderMode { get => (GroupRenderMode)GetValue(GroupRenderModeProperty); set => SetValue(GroupRenderModeProperty, value); }
        /// <summary>Style of the column headers (TargetType GridViewHeaderCell); its setters are applied to the DataGrid's headers.</summary>
        public new Style ColumnHeaderStyle { get => (Style)GetValue(ColumnHeaderStyleProperty); set => SetValue(ColumnHeaderStyleProperty, value); }

        /// <summary>The current cell, or Nothing.</summary>
        public new GridViewCell CurrentCell
        {
            get
            {
                var info = base.CurrentCell;
                if (info.Column == null || info.Item == null) return null;
                return info.Column.GetCellContent(info.Item) as GridViewCell;
            }
        }

        public new event SelectionChangeEventHandler SelectionChanged { add => AddHandler(SelectionChangedEvent, value); remove => RemoveHandler(SelectionChangedEvent, value); }
        public event GridViewDeletedEventHandler Deleted { add => AddHandler(DeletedEvent, value); remove => RemoveHandler(DeletedEvent, value); }
        public event GridViewCellEditEndedEventHandler CellEditEnded { add => AddHandler(CellEditEndedEvent, value); remove => RemoveHandler(CellEditEndedEvent, value); }
        public event EventHandler<RowLoadedEventArgs> RowLoaded;
        public event EventHandler<EventArgs> DataLoaded;
        public new event EventHandler<GridViewAutoGeneratingColumnEventArgs> AutoGeneratingColumn;
        public new event EventHandler<GridViewColumnEventArgs> ColumnDisplayIndexChanged;
        public event EventHandler<ColumnWidthChangedEventArgs> ColumnWidthChanged;

        public void ScrollIndexIntoView(int index)
        {
            if (index >= 0 && index < Items.Count) ScrollIntoView(Items[index]);
        }

        public void BringIndexIntoView(int index) => ScrollIndexIntoView(index);

        /// <summary>Scrolls to the item and column, then hands the row to the callback once it is laid out.</summary>
        public void ScrollIntoViewAsync(object item, GridViewColumn column, Action<FrameworkElement> scrollFinishedCallback) =>
            ScrollIntoViewAsync(item, column, scrollFinishedCallback, null);

        public void ScrollIntoViewAsync(object item, GridViewColumn column, Action<FrameworkElement> scrollFinishedCallback, Action scrollFailedCallback)
        {
            if (item == null || !Items.Contains(item))
            {
                scrollFailedCallback?.Invoke();
                return;
            }
            if (column != null) ScrollIntoView(item, column); else ScrollIntoView(item);
            Dispatcher.BeginInvoke(DispatcherPriority.Loaded, new Action(() =>
            {
                if (ItemContainerGenerator.ContainerFromItem(item) is FrameworkElement row) scrollFinishedCallback?.Invoke(row);
                else scrollFailedCallback?.Invoke();
            }));
        }

        public void ScrollIndexIntoViewAsync(int index, GridViewColumn column, Action<FrameworkElement> scrollFinishedCallback, Action scrollFailedCallback)
        {
            if (index < 0 || index >= Items.Count) scrollFailedCallback?.Invoke();
            else ScrollIntoViewAsync(Items[index], column, scrollFinishedCallback, scrollFailedCallback);
        }

        /// <summary>Opens the group's expander.</summary>
        public void ExpandGroup(object group) => SetGroupExpanded(group, true);

        /// <summary>Writes the visible columns and rows as CSV/text, HTML, SpreadsheetML (ExcelML) or an Xlsx workbook.</summary>
        public void Export(Stream stream, GridViewExportOptions options)
        {
            options = options ?? new GridViewExportOptions();
            var visible = columns.Where(c => c.Visibility == Visibility.Visible).OrderBy(c => c.DisplayIndex).ToList();
            var rows = Items.Cast<object>().Where(i => i != CollectionView.NewItemPlaceholder)
                .Select(item => visible.Select(c => CellText(c, item)).ToList()).ToList();
            var headers = visible.Select(c => Convert.ToString(c.Header)).ToList();
            var writer = new StreamWriter(stream, options.Encoding ?? Encoding.UTF8);
            switch (options.Format)
            {
                case ExportFormat.Html:
                    writer.Write("<table>");
                    if (options.ShowColumnHeaders) writer.Write("<tr>" + string.Concat(headers.Select(h => "<th>" + Escape(h) + "</th>")) + "</tr>");
                    foreach (var row in rows) writer.Write("<tr>" + string.Concat(row.Select(v => "<td>" + Escape(v) + "</td>")) + "</tr>");
                    writer.Write("</table>");
                    break;
                case ExportFormat.Xlsx:
                    WriteXlsx(stream, options.ShowColumnHeaders ? new[] { headers }.Concat(rows).ToList() : rows);
                    return;
                case ExportFormat.ExcelML:
                    writer.Write("<?xml version=\"1.0\"?><Workbook xmlns=\"urn:schemas-microsoft-com:office:spreadsheet\" xmlns:ss=\"urn:schemas-microsoft-com:office:spreadsheet\"><Worksheet ss:Name=\"Sheet1\"><Table>");
                    if (options.ShowColumnHeaders) writer.Write(XmlRow(headers));
                    foreach (var row in rows) writer.Write(XmlRow(row));
                    writer.Write("</Table></Worksheet></Workbook>");
                    break;
                default:
                    var separator = options.Format == ExportFormat.Text ? "\t" : ";";
                    if (options.ShowColumnHeaders) writer.WriteLine(string.Join(separator, headers.Select(Quote)));
                    foreach (var row in rows) writer.WriteLine(string.Join(separator, row.Select(Quote)));
                    break;
            }
            writer.Flush();
        }

        /// <summary>A minimal Office Open XML workbook: one sheet, every cell an inline string.</summary>
        private static void WriteXlsx(Stream stream, List<List<string>> rows)
        {
            const string main = "http://schemas.openxmlformats.org/spreadsheetml/2006/main";
            const string rel = "http://schemas.openxmlformats.org/officeDocument/2006/relationships";
            using (var package = System.IO.Packaging.Package.Open(stream, FileMode.Create))
            {
                var workbook = package.CreatePart(new Uri("/xl/workbook.xml", UriKind.Relative), "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml");
                var sheet = package.CreatePart(new Uri("/xl/worksheets/sheet1.xml", UriKind.Relative), "application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml");
                package.CreateRelationship(workbook.Uri, System.IO.Packaging.TargetMode.Internal, rel + "/officeDocument");
                var sheetRel = workbook.CreateRelationship(new Uri("worksheets/sheet1.xml", UriKind.Relative), System.IO.Packaging.TargetMode.Internal, rel + "/worksheet");
                using (var w = new StreamWriter(workbook.GetStream(), new UTF8Encoding(false)))
                    w.Write("<?xml version=\"1.0\" encoding=\"UTF-8\"?><workbook xmlns=\"" + main + "\" xmlns:r=\"" + rel + "\"><sheets><sheet name=\"Sheet1\" sheetId=\"1\" r:id=\"" + sheetRel.Id + "\"/></sheets></workbook>");
                using (var w = new StreamWriter(sheet.GetStream(), new UTF8Encoding(false)))
                {
                    w.Write("<?xml version=\"1.0\" encoding=\"UTF-8\"?><worksheet xmlns=\"" + main + "\"><sheetData>");
                    foreach (var row in rows)
                        w.Write("<row>" + string.Concat(row.Select(v => "<c t=\"inlineStr\"><is><t xml:space=\"preserve\">" + Escape(v) + "</t></is></c>")) + "</row>");
                    w.Write("</sheetData></worksheet>");
                }
            }
        }

        private static string XmlRow(IEnumerable<string> values) =>
            "<Row>" + string.Concat(values.Select(v => "<Cell><Data ss:Type=\"String\">" + Escape(v) + "</Data></Cell>")) + "</Row>";

        private static string Escape(string value) => System.Security.SecurityElement.Escape(value ?? "");

        private static string Quote(string value) =>
            value != null && (value.Contains(";") || value.Contains("\"") || value.Contains("\n")) ? "\"" + value.Replace("\"", "\"\"") + "\"" : value;

        private static string CellText(GridViewColumn column, object item)
        {
            var bound = column as GridViewBoundColumnBase;
            var path = bound?.DataMemberBinding?.Path?.Path;
            if (string.IsNullOrEmpty(path)) return "";
            var value = GridViewComboBoxColumn.ReadPath(item, path);
            if (value == null || value == DBNull.Value) return "";
            var format = bound.DataMemberBinding.StringFormat ?? bound.DataFormatString;
            return string.IsNullOrEmpty(format) ? Convert.ToString(value) : string.Format(format, value);
        }

        protected override DependencyObject GetContainerForItemOverride() => new GridViewRow();

        protected override void OnLoadingRow(DataGridRowEventArgs e)
        {
            base.OnLoadingRow(e);
            var row = e.Row as GridViewRowItem;
            if (row != null)
                Dispatcher.BeginInvoke(DispatcherPriority.Loaded, new Action(() => RowLoaded?.Invoke(this, new RowLoadedEventArgs(row, row.Item))));
        }

        protected override void OnItemsSourceChanged(IEnumerable oldValue, IEnumerable newValue)
        {
            base.OnItemsSourceChanged(oldValue, newValue);
            ApplySortDescriptors();
            ApplyGroupDescriptors();
            Dispatcher.BeginInvoke(DispatcherPriority.Loaded, new Action(() => DataLoaded?.Invoke(this, EventArgs.Empty)));
        }

        protected override void OnSelectionChanged(SelectionChangedEventArgs e)
        {
            base.OnSelectionChanged(e);
            RaiseEvent(new SelectionChangeEventArgs(SelectionChangedEvent, e.RemovedItems, e.AddedItems));
        }

        protected override void OnAutoGeneratingColumn(DataGridAutoGeneratingColumnEventArgs e)
        {
            base.OnAutoGeneratingColumn(e);
            if (e.Cancel) return;
            var column = new GridViewDataColumn
            {
                Header = e.Column.Header,
                DataMemberBinding = new Binding(e.PropertyName),
                IsReadOnly = e.Column.IsReadOnly,
            };
            column.UniqueName = e.PropertyName;
            var args = new GridViewAutoGeneratingColumnEventArgs(column, e.PropertyName, e.PropertyType);
            AutoGeneratingColumn?.Invoke(this, args);
            e.Cancel = args.Cancel;
            e.Column = args.Column ?? column;
        }

        protected override void OnColumnDisplayIndexChanged(DataGridColumnEventArgs e)
        {
            base.OnColumnDisplayIndexChanged(e);
            if (e.Column is GridViewColumn column) ColumnDisplayIndexChanged?.Invoke(this, new GridViewColumnEventArgs(column));
        }

        protected override void OnCellEditEnding(DataGridCellEditEndingEventArgs e)
        {
            base.OnCellEditEnding(e);
            if (e.Cancel) return;
            var column = e.Column as GridViewColumn;
            var item = e.Row.Item;
            var cell = e.EditingElement as GridViewCell;
            var oldData = cell?.Value;
            var action = e.EditAction == DataGridEditAction.Commit ? GridViewEditAction.Commit : GridViewEditAction.Cancel;
            Dispatcher.BeginInvoke(DispatcherPriority.Background, new Action(() =>
            {
                var shown = column?.GetCellContent(item) as GridViewCell ?? cell;
                RaiseEvent(new GridViewCellEditEndedEventArgs(CellEditEndedEvent, shown, action, oldData, shown?.Value) { EditingElement = e.EditingElement });
            }));
        }

        protected override void OnPreviewKeyDown(KeyEventArgs e)
        {
            var provider = KeyboardCommandProvider;
            if (provider != null && !(e.OriginalSource is TextBox && (e.Key == Key.Left || e.Key == Key.Right || e.Key == Key.Home || e.Key == Key.End)))
            {
                var key = e.Key == Key.System ? e.SystemKey : e.Key;
                var commands = provider.ProvideCommandsForKey(key).ToList();
                bool defaultHandled = new DefaultKeyboardCommandProvider(this).ProvideCommandsForKey(key).Any();
                if (commands.Count > 0 || defaultHandled)
                {
                    foreach (var command in commands)
                    {
                        if (command is RoutedCommand routed) { if (routed.CanExecute(null, this)) routed.Execute(null, this); }
                        else if (command.CanExecute(null)) command.Execute(null);
                    }
                    e.Handled = true;
                }
            }
            base.OnPreviewKeyDown(e);
        }

        private void OnPreviewCommand(object sender, ExecutedRoutedEventArgs e)
        {
            if (e.Command == DeleteCommand) pendingDelete = SelectedItems.Cast<object>().ToList();
        }

        private void OnCommandDone(object sender, ExecutedRoutedEventArgs e)
        {
            if (e.Command != DeleteCommand || pendingDelete == null) return;
            var removed = pendingDelete.Cast<object>().Where(i => !Items.Contains(i)).ToList();
            pendingDelete = null;
            if (removed.Count > 0) RaiseEvent(new GridViewDeletedEventArgs(DeletedEvent, removed));
        }

        private void MoveCurrent(int rows, int cols)
        {
            var info = base.CurrentCell;
            int row = info.Item != null ? Items.IndexOf(info.Item) : SelectedIndex;
            var ordered = base.Columns.Where(c => c.Visibility == Visibility.Visible).OrderBy(c => c.DisplayIndex).ToList();
            int col = info.Column != null ? ordered.IndexOf(info.Column) : 0;
            row = Math.Max(0, Math.Min(Items.Count - 1, (row < 0 ? 0 : row) + rows));
            col = Math.Max(0, Math.Min(ordered.Count - 1, col + cols));
            if (Items.Count == 0 || ordered.Count == 0) return;
            CommitEdit();
            var item = Items[row];
            base.CurrentCell = new DataGridCellInfo(item, ordered[col]);
            if (SelectionUnit != DataGridSelectionUnit.Cell) SelectedItem = item;
            ScrollIntoView(item, ordered[col]);
        }

        private void OnTelerikColumnsChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            if (syncingColumns) return;
            syncingColumns = true;
            try
            {
                base.Columns.Clear();
                foreach (var column in columns) base.Columns.Add(column);
                foreach (var column in e.NewItems?.OfType<GridViewColumn>() ?? Enumerable.Empty<GridViewColumn>()) WatchWidth(column);
            }
            finally { syncingColumns = false; }
        }

        private void OnGridColumnsChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            if (syncingColumns) return;
            syncingColumns = true;
            try
            {
                columns.Clear();
                foreach (var column in base.Columns.OfType<GridViewColumn>()) columns.Add(column);
                foreach (var column in e.NewItems?.OfType<GridViewColumn>() ?? Enumerable.Empty<GridViewColumn>()) WatchWidth(column);
            }
            finally { syncingColumns = false; }
        }

        private readonly Dictionary<GridViewColumn, DataGridLength> widths = new Dictionary<GridViewColumn, DataGridLength>();

        private void WatchWidth(GridViewColumn column)
        {
            if (widths.ContainsKey(column)) return;
            widths[column] = column.Width;
            DependencyPropertyDescriptor.FromProperty(DataGridColumn.WidthProperty, typeof(DataGridColumn)).AddValueChanged(column, (s, a) =>
            {
                var old = widths[column];
                widths[column] = column.Width;
                if (base.Columns.Contains(column)) ColumnWidthChanged?.Invoke(this, new ColumnWidthChangedEventArgs(column, old, column.Width));
            });
        }

        private void ApplySortDescriptors()
        {
            Items.SortDescriptions.Clear();
            foreach (var descriptor in SortDescriptors)
                if (!string.IsNullOrEmpty(descriptor.SortMember))
                    Items.SortDescriptions.Add(new SortDescription(descriptor.SortMember, descriptor.SortDirection));
            foreach (var column in base.Columns)
            {
                var sort = SortDescriptors.FirstOrDefault(d => d.SortMember == column.SortMemberPath);
                column.SortDirection = sort?.SortDirection;
            }
        }

        private void ApplyGroupDescriptors()
        {
            Items.GroupDescriptions.Clear();
            foreach (var descriptor in GroupDescriptors)
            {
                if (string.IsNullOrEmpty(descriptor.GroupMember)) continue;
                Items.GroupDescriptions.Add(new PropertyGroupDescription(descriptor.GroupMember));
                if (descriptor.SortDirection.HasValue)
                    Items.SortDescriptions.Insert(0, new SortDescription(descriptor.GroupMember, descriptor.SortDirection.Value));
            }
            if (GroupDescriptors.Count > 0 && GroupStyle.Count == 0) GroupStyle.Add(CreateGroupStyle());
        }

        private GroupStyle CreateGroupStyle()
        {
            var expander = new FrameworkElementFactory(typeof(Expander));
            expander.SetBinding(HeaderedContentControl.HeaderProperty, new Binding("Name"));
            expander.SetBinding(Expander.IsExpandedProperty, new Binding("AutoExpandGroups") { Source = this, Mode = BindingMode.OneTime });
            expander.AppendChild(new FrameworkElementFactory(typeof(ItemsPresenter)));
            var template = new ControlTemplate(typeof(GroupItem)) { VisualTree = expander };
            var style = new Style(typeof(GroupItem));
            style.Setters.Add(new Setter(TemplateProperty, template));
            return new GroupStyle { ContainerStyle = style };
        }

        private void SetGroupExpanded(object group, bool expanded)
        {
            foreach (var groupItem in this.ChildrenOfType<GroupItem>())
                if (groupItem.DataContext == group)
                    foreach (var expander in groupItem.ChildrenOfType<Expander>().Take(1))
                        expander.IsExpanded = expanded;
        }

        private void UpdateHeaders()
        {
            var headers = DataGridHeadersVisibility.None;
            if (ShowColumnHeaders) headers |= DataGridHeadersVisibility.Column;
            if (RowIndicatorVisibility == Visibility.Visible) headers |= DataGridHeadersVisibility.Row;
            HeadersVisibility = headers;
        }

        private static void OnColumnHeaderStyleChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var grid = (GridViewDataControl)d;
            var style = (Style)e.NewValue;
            if (style == null) { grid.ClearValue(DataGrid.ColumnHeaderStyleProperty); return; }
            ((DataGrid)grid).ColumnHeaderStyle = Retarget(style, typeof(DataGridColumnHeader));
        }

        /// <summary>A copy of the style for another target type (the same setters and triggers).</summary>
        internal static Style Retarget(Style style, Type target)
        {
            if (style.TargetType != null && style.TargetType.IsAssignableFrom(target)) return style;
            var copy = new Style(target, style.BasedOn == null ? null : Retarget(style.BasedOn, target));
            foreach (var setter in style.Setters) copy.Setters.Add(setter);
            foreach (var trigger in style.Triggers) copy.Triggers.Add(trigger);
            foreach (var key in style.Resources.Keys) copy.Resources[key] = style.Resources[key];
            return copy;
        }
    }

    public enum GroupRenderMode { Nested, Flat }
}

namespace Telerik.Windows.Controls
{
    public class RadGridView : GridViewDataControl
    {
        static RadGridView()
        {
            AutoGenerateColumnsProperty.OverrideMetadata(typeof(RadGridView), new FrameworkPropertyMetadata(true));
        }
    }

    /// <summary>The commands a grid runs for keys (see DefaultKeyboardCommandProvider).</summary>
    public static class RadGridViewCommands
    {
        public static RoutedUICommand MoveDown { get; } = Create("MoveDown");
        public static RoutedUICommand MoveUp { get; } = Create("MoveUp");
        public static RoutedUICommand MoveLeft { get; } = Create("MoveLeft");
        public static RoutedUICommand MoveRight { get; } = Create("MoveRight");
        public static RoutedUICommand MoveFirst { get; } = Create("MoveFirst");
        public static RoutedUICommand MoveLast { get; } = Create("MoveLast");
        public static RoutedUICommand BeginEdit { get; } = Create("BeginEdit");
        public static RoutedUICommand CommitEdit { get; } = Create("CommitEdit");
        public static RoutedUICommand CancelCellEdit { get; } = Create("CancelCellEdit");
        public static RoutedUICommand CancelRowEdit { get; } = Create("CancelRowEdit");
        public static RoutedUICommand Delete { get; } = Create("Delete");

        private static RoutedUICommand Create(string name) => new RoutedUICommand(name, name, typeof(RadGridViewCommands));
    }
}
