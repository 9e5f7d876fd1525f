// Stands in for Telerik UI for WPF (grid rows and cells, grid event arguments), which is not served here.
// Rows are the WPF DataGridRows of the grid; a GridViewCell is the element each column puts into its DataGridCell.
using System;
using System.Collections;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Data;
using Telerik.Windows;

namespace Telerik.Windows.Controls
{
    public class RadRowItem : DataGridRow { }

    public class GridViewColumnEventArgs : EventArgs
    {
        public GridViewColumnEventArgs(GridViewColumn column) { Column = column; }
        public GridViewColumn Column { get; }
    }

    public class ColumnWidthChangedEventArgs : EventArgs
    {
        public ColumnWidthChangedEventArgs(GridViewColumn column, GridViewLength originalWidth, GridViewLength newWidth)
        {
            Column = column;
            OriginalWidth = originalWidth;
            NewWidth = newWidth;
        }
        public GridViewColumn Column { get; }
        public GridViewLength OriginalWidth { get; }
        public GridViewLength NewWidth { get; }
    }

    public class GridViewAutoGeneratingColumnEventArgs : EventArgs
    {
        public GridViewAutoGeneratingColumnEventArgs(GridViewColumn column, string propertyName, Type propertyType)
        {
            Column = column;
            PropertyName = propertyName;
            PropertyType = propertyType;
        }
        public GridViewColumn Column { get; set; }
        public string PropertyName { get; }
        public Type PropertyType { get; }
        public bool Cancel { get; set; }
    }

    public class GridViewDeletedEventArgs : RadRoutedEventArgs
    {
        public GridViewDeletedEventArgs(RoutedEvent routedEvent, IEnumerable items) : base(routedEvent) { Items = items; }
        public IEnumerable Items { get; }
    }

    public delegate void GridViewDeletedEventHandler(object sender, GridViewDeletedEventArgs e);

    public enum ExportFormat { Csv, Html, Text, ExcelML, Xlsx }

    public class GridViewExportOptions
    {
        public ExportFormat Format { get; set; } = ExportFormat.Csv;
        public bool ShowColumnHeaders { get; set; } = true;
        public bool ShowColumnFooters { get; set; }
        public bool ShowGroupFooters { get; set; }
        public System.Text.Encoding Encoding { get; set; } = System.Text.Encoding.UTF8;
    }
}

namespace Telerik.Windows.Controls.GridView
{
    public class GridViewRowItem : RadRowItem { }

    public class GridViewRow : GridViewRowItem
    {
        public GridViewDataControl GridViewDataControl => this.ParentOfType<GridViewDataControl>();
    }

    public class GridViewHeaderRow : GridViewRowItem { }

    public class GridViewNewRow : GridViewRowItem { }

    public class GridViewHeaderCell : DataGridColumnHeader { }

    public abstract class GridViewCellBase : ContentControl
    {
        protected GridViewCellBase(GridViewColumn column) { Column = column; }
        public GridViewColumn Column { get; }
    }

    /// <summary>One cell: the element a column puts into the grid's DataGridCell for a row item.</summary>
    public class GridViewCell : GridViewCellBase
    {
        internal GridViewCell(GridViewColumn column, DataGridCell owner) : base(column)
        {
            OwnerCell = owner;
            Focusable = false;
            HorizontalContentAlignment = HorizontalAlignment.Stretch;
            VerticalContentAlignment = VerticalAlignment.Center;
        }

        internal DataGridCell OwnerCell { get; }

        public bool IsInEditMode { get; internal set; }

        public bool IsSelected
        {
            get => OwnerCell?.IsSelected ?? false;
            set { if (OwnerCell != null) OwnerCell.IsSelected = value; }
        }

        public bool IsCurrent
        {
            get
            {
                var grid = OwnerCell?.ParentOfType<DataGrid>();
                return grid != null && grid.CurrentCell.Column == Column && Equals(grid.CurrentCell.Item, DataContext);
            }
        }

        public GridViewRowItem ParentRow => this.ParentOfType<GridViewRowItem>();

        public GridViewDataControl DataControl => this.ParentOfType<GridViewDataControl>();

        /// <summary>The row item's value of the column's member.</summary>
        public object Value
        {
            get
            {
                var path = (Column as GridViewBoundColumnBase)?.DataMemberBinding?.Path?.Path;
                return string.IsNullOrEmpty(path) ? DataContext : GridViewComboBoxColumn.ReadPath(DataContext, path);
            }
            set
            {
                // Writes the row item's property named by a simple member path.
                var path = (Column as GridViewBoundColumnBase)?.DataMemberBinding?.Path?.Path;
                var prop = string.IsNullOrEmpty(path) || DataContext == null ? null : DataContext.GetType().GetProperty(path);
                if (prop == null || !prop.CanWrite) return;
                prop.SetValue(DataContext, value == null || prop.PropertyType.IsInstanceOfType(value) ? value : Convert.ChangeType(value, prop.PropertyType));
            }
        }
    }

    public class RowLoadedEventArgs : EventArgs
    {
        public RowLoadedEventArgs(GridViewRowItem row, object dataElement)
        {
            Row = row;
            DataElement = dataElement;
        }
        public GridViewRowItem Row { get; }
        public object DataElement { get; }
        public GridViewDataControl GridViewDataControl => Row?.ParentOfType<GridViewDataControl>();
    }

    public enum GridViewEditAction { Commit, Cancel }

    public class GridViewCellEditEndedEventArgs : RadRoutedEventArgs
    {
        public GridViewCellEditEndedEventArgs(RoutedEvent routedEvent, GridViewCell cell, GridViewEditAction action, object oldData, object newData) : base(routedEvent)
        {
            Cell = cell;
            EditAction = action;
            OldData = oldData;
            NewData = newData;
        }
        public GridViewCell Cell { get; }
        public GridViewEditAction EditAction { get; }
        public object OldData { get; }
        public object NewData { get; }
        public FrameworkElement EditingElement { get; internal set; }
    }

    public delegate void GridViewCellEditEndedEventHandler(object sender, GridViewCellEditEndedEventArgs e);

    /// <summary>Sorts the grid by a column's member.</summary>
    public class ColumnSortDescriptor : DependencyObject, Telerik.Windows.Data.ISortDescriptor
    {
        public GridViewColumn Column { get; set; }
        public System.ComponentModel.ListSortDirection SortDirection { get; set; }
        string Telerik.Windows.Data.ISortDescriptor.SortMember =>
            Column?.SortMemberPath ?? (Column as GridViewBoundColumnBase)?.DataMemberBinding?.Path?.Path ?? Column?.UniqueName;
    }
}
