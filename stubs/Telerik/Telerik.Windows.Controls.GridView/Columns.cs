// Stands in for Telerik UI for WPF (grid view columns), which is not served here.
// A GridViewColumn is a WPF DataGridColumn; each cell it makes is a GridViewCell holding the cell's element.
using System;
using System.Collections;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Data;
using System.Windows.Markup;
using Telerik.Windows.Controls.GridView;

namespace Telerik.Windows.Controls.GridView
{
    [Flags]
    public enum GridViewEditTriggers { None = 0, CellClick = 1, CurrentCellClick = 2, F2 = 4, TextInput = 8, Default = CurrentCellClick | F2 | TextInput }
}

namespace Telerik.Windows.Controls
{
    public enum GridViewLengthUnitType { Auto, Pixel, SizeToCells, SizeToHeader, Star }

    /// <summary>A column width; converts to and from the WPF DataGridLength that the column really uses.</summary>
    [TypeConverter(typeof(GridViewLengthConverter))]
    [Serializable]
    public struct GridViewLength : IEquatable<GridViewLength>
    {
        private readonly double value, desiredValue, displayValue;
        private readonly GridViewLengthUnitType unitType;

        public GridViewLength(double pixels) : this(pixels, GridViewLengthUnitType.Pixel) { }
        public GridViewLength(double value, GridViewLengthUnitType type)
            : this(value, type, type == GridViewLengthUnitType.Pixel ? value : double.NaN, type == GridViewLengthUnitType.Pixel ? value : double.NaN) { }
        public GridViewLength(double value, GridViewLengthUnitType type, double desiredValue, double displayValue)
        {
            this.value = value;
            unitType = type;
            this.desiredValue = desiredValue;
            this.displayValue = displayValue;
        }

        private DataGridLength Length => new DataGridLength(value, (DataGridLengthUnitType)unitType, desiredValue, displayValue);

        public double Value => value;
        public double DisplayValue => displayValue;
        public double DesiredValue => desiredValue;
        public GridViewLengthUnitType UnitType => unitType;
        public bool IsAbsolute => unitType == GridViewLengthUnitType.Pixel;
        public bool IsAuto => unitType == GridViewLengthUnitType.Auto;
        public bool IsStar => unitType == GridViewLengthUnitType.Star;

        public static GridViewLength Auto => DataGridLength.Auto;

        public static implicit operator DataGridLength(GridViewLength length) => length.Length;
        public static implicit operator GridViewLength(DataGridLength length) =>
            new GridViewLength(length.Value, (GridViewLengthUnitType)length.UnitType, length.DesiredValue, length.DisplayValue);
        public static implicit operator GridViewLength(double pixels) => new GridViewLength(pixels);

        public bool Equals(GridViewLength other) => Length == other.Length;
        public override bool Equals(object obj) => obj is GridViewLength other && Equals(other);
        public override int GetHashCode() => Length.GetHashCode();
        public static bool operator ==(GridViewLength a, GridViewLength b) => a.Equals(b);
        public static bool operator !=(GridViewLength a, GridViewLength b) => !a.Equals(b);
        public override string ToString() => new DataGridLengthConverter().ConvertToInvariantString(Length);
    }

    public class GridViewLengthConverter : TypeConverter
    {
        private static readonly DataGridLengthConverter Inner = new DataGridLengthConverter();
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType) => Inner.CanConvertFrom(context, sourceType);
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType) => Inner.CanConvertTo(context, destinationType);
        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value) => (GridViewLength)(DataGridLength)Inner.ConvertFrom(context, culture, value);
        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType) =>
            Inner.ConvertTo(context, culture, value is GridViewLength g ? (DataGridLength)g : value, destinationType);
    }

    [RuntimeNameProperty("Name")]
    public class GridViewColumn : DataGridColumn
    {
        public static readonly DependencyProperty UniqueNameProperty = DependencyProperty.Register(
            "UniqueName", typeof(string), typeof(GridViewColumn), new PropertyMetadata(null));
        public static readonly DependencyProperty CellTemplateProperty = DependencyProperty.Register(
            "CellTemplate", typeof(DataTemplate), typeof(GridViewColumn), new PropertyMetadata(null, (d, e) => ((GridViewColumn)d).RefreshCells()));
        public static readonly DependencyProperty CellEditTemplateProperty = DependencyProperty.Register(
            "CellEditTemplate", typeof(DataTemplate), typeof(GridViewColumn), new PropertyMetadata(null));
        public static new readonly DependencyProperty CellStyleProperty = DependencyProperty.Register(
            "CellStyle", typeof(Style), typeof(GridViewColumn), new PropertyMetadata(null, (d, e) => ((GridViewColumn)d).RefreshCells()));
        public static readonly DependencyProperty GroupHeaderTemplateProperty = DependencyProperty.Register(
            "GroupHeaderTemplate", typeof(DataTemplate), typeof(GridViewColumn), new PropertyMetadata(null));
        public static readonly DependencyProperty IsVisibleProperty = DependencyProperty.Register(
            "IsVisible", typeof(bool), typeof(GridViewColumn), new PropertyMetadata(true, (d, e) => ((GridViewColumn)d).Visibility = (bool)e.NewValue ? Visibility.Visible : Visibility.Collapsed));
        public static readonly DependencyProperty IsFilterableProperty = DependencyProperty.Register(
            "IsFilterable", typeof(bool), typeof(GridViewColumn), new PropertyMetadata(true));
        public static readonly DependencyProperty IsGroupableProperty = DependencyProperty.Register(
            "IsGroupable", typeof(bool), typeof(GridViewColumn), new PropertyMetadata(true));
        public static readonly DependencyProperty ShowFieldFiltersProperty = DependencyProperty.Register(
            "ShowFieldFilters", typeof(bool), typeof(GridViewColumn), new PropertyMetadata(true));
        public static readonly DependencyProperty HeaderTextAlignmentProperty = DependencyProperty.Register(
            "HeaderTextAlignment", typeof(TextAlignment), typeof(GridViewColumn), new PropertyMetadata(TextAlignment.Left, (d, e) => ((GridViewColumn)d).UpdateHeaderStyle()));
        public static readonly DependencyProperty HorizontalHeaderContentAlignmentProperty = DependencyProperty.Register(
            "HorizontalHeaderContentAlignment", typeof(HorizontalAlignment), typeof(GridViewColumn), new PropertyMetadata(HorizontalAlignment.Left, (d, e) => ((GridViewColumn)d).UpdateHeaderStyle()));
        public static readonly DependencyProperty TextAlignmentProperty = DependencyProperty.Register(
            "TextAlignment", typeof(TextAlignment), typeof(GridViewColumn), new PropertyMetadata(TextAlignment.Left, (d, e) => ((GridViewColumn)d).RefreshCells()));

        public string Name { get; set; }
        /// <summary>The column's key in RadGridView.Columns["name"]; a bound column defaults to its member path, as Telerik does.</summary>
        public string UniqueName { get => (string)GetValue(UniqueNameProperty) ?? DefaultUniqueName; set => SetValue(UniqueNameProperty, value); }
        public DataTemplate CellTemplate { get => (DataTemplate)GetValue(CellTemplateProperty); set => SetValue(CellTemplateProperty, value); }
        public DataTemplate CellEditTemplate { get => (DataTemplate)GetValue(CellEditTemplateProperty); set => SetValue(CellEditTemplateProperty, value); }
        /// <summary>Style of the GridViewCell elements of this column.</summary>
        public new Style CellStyle { get => (Style)GetValue(CellStyleProperty); set => SetValue(CellStyleProperty, value); }
        public DataTemplate GroupHeaderTemplate { get => (DataTemplate)GetValue(GroupHeaderTemplateProperty); set => SetValue(GroupHeaderTemplateProperty, value); }
        public bool IsVisible { get => (bool)GetValue(IsVisibleProperty); set => SetValue(IsVisibleProperty, value); }
        public bool IsFilterable { get => (bool)GetValue(IsFilterableProperty); set => SetValue(IsFilterableProperty, value); }
        public bool IsGroupable { get => (bool)GetValue(IsGroupableProperty); set => SetValue(IsGroupableProperty, value); }
        public bool IsSortable { get => CanUserSort; set => CanUserSort = value; }
        public bool IsResizable { get => CanUserResize; set => CanUserResize = value; }
        public bool IsReorderable { get => CanUserReorder; set => CanUserReorder = value; }
        public bool ShowFieldFilters { get => (bool)GetValue(ShowFieldFiltersProperty); set => SetValue(ShowFieldFiltersProperty, value); }
        public TextAlignment HeaderTextAlignment { get => (TextAlignment)GetValue(HeaderTextAlignmentProperty); set => SetValue(HeaderTextAlignmentProperty, value); }
        public HorizontalAlignment HorizontalHeaderContentAlignment { get => (HorizontalAlignment)GetValue(HorizontalHeaderContentAlignmentProperty); set => SetValue(HorizontalHeaderContentAlignmentProperty, value); }
        public TextAlignment TextAlignment { get => (TextAlignment)GetValue(TextAlignmentProperty); set => SetValue(TextAlignmentProperty, value); }

        public GridViewDataControl DataControl => DataGridOwner as GridViewDataControl;

        protected virtual string DefaultUniqueName => Name;

        /// <summary>The element a cell of this column shows for dataItem.</summary>
        public virtual FrameworkElement CreateCellElement(GridViewCell cell, object dataItem)
        {
            if (CellTemplate == null) return null;
            return new ContentPresenter { Content = dataItem, ContentTemplate = CellTemplate };
        }

        /// <summary>The editor a cell of this column shows while it is edited (the display element when there is none).</summary>
        public virtual FrameworkElement CreateCellEditElement(GridViewCell cell, object dataItem)
        {
            if (CellEditTemplate == null) return CreateCellElement(cell, dataItem);
            return new ContentPresenter { Content = dataItem, ContentTemplate = CellEditTemplate };
        }

        /// <summary>Takes over the settings of another column.</summary>
        public virtual void CopyPropertiesFrom(GridViewColumn source)
        {
            Header = source.Header;
            Width = source.Width;
            IsReadOnly = source.IsReadOnly;
            CanUserSort = source.CanUserSort;
            Visibility = source.Visibility;
            Name = source.Name;
            SetValue(UniqueNameProperty, source.GetValue(UniqueNameProperty));
            CellTemplate = source.CellTemplate;
            CellEditTemplate = source.CellEditTemplate;
            CellStyle = source.CellStyle;
            HeaderTextAlignment = source.HeaderTextAlignment;
        }

        protected override FrameworkElement GenerateElement(DataGridCell cell, object dataItem)
        {
            var gridCell = new GridViewCell(this, cell) { DataContext = dataItem };
            gridCell.Content = CreateCellElement(gridCell, dataItem);
            if (CellStyle != null) gridCell.Style = CellStyle;
            return gridCell;
        }

        protected override FrameworkElement GenerateEditingElement(DataGridCell cell, object dataItem)
        {
            var gridCell = new GridViewCell(this, cell) { DataContext = dataItem, IsInEditMode = true };
            gridCell.Content = CreateCellEditElement(gridCell, dataItem);
            if (CellStyle != null) gridCell.Style = CellStyle;
            return gridCell;
        }

        protected override object PrepareCellForEdit(FrameworkElement editingElement, RoutedEventArgs editingEventArgs)
        {
            var editor = (editingElement as GridViewCell)?.Content as FrameworkElement;
            if (editor is TextBox box)
            {
                box.Focus();
                box.SelectAll();
            }
            else
            {
                editor?.Focus();
            }
            return null;
        }

        protected override bool CommitCellEdit(FrameworkElement editingElement)
        {
            foreach (var expression in BindingExpressionsOf((editingElement as GridViewCell)?.Content as DependencyObject))
            {
                expression.UpdateSource();
                if (expression.HasError) return false;
            }
            return true;
        }

        protected override void CancelCellEdit(FrameworkElement editingElement, object uneditedValue)
        {
            foreach (var expression in BindingExpressionsOf((editingElement as GridViewCell)?.Content as DependencyObject))
                expression.UpdateTarget();
        }

        internal static System.Collections.Generic.IEnumerable<BindingExpression> BindingExpressionsOf(DependencyObject element)
        {
            if (element == null) yield break;
            var enumerator = element.GetLocalValueEnumerator();
            while (enumerator.MoveNext())
                if (BindingOperations.GetBindingExpression(element, enumerator.Current.Property) is BindingExpression expression)
                    yield return expression;
        }

        /// <summary>Rebuilds the cells of this column after a setting that shapes them changed.</summary>
        protected void RefreshCells()
        {
            var grid = DataGridOwner;
            if (grid == null) return;
            foreach (var item in grid.Items)
                if (GetCellContent(item) is GridViewCell cell && cell.Parent == null && cell.OwnerCell != null)
                    cell.OwnerCell.Content = GenerateElement(cell.OwnerCell, item);
        }

        private void UpdateHeaderStyle()
        {
            var style = new Style(typeof(System.Windows.Controls.Primitives.DataGridColumnHeader), HeaderStyle?.BasedOn);
            style.Setters.Add(new Setter(Control.HorizontalContentAlignmentProperty, HorizontalHeaderContentAlignment));
            style.Setters.Add(new Setter(TextBlock.TextAlignmentProperty, HeaderTextAlignment));
            HeaderStyle = style;
        }
    }

    /// <summary>A column bound to one member of the row item through DataMemberBinding.</summary>
    public abstract class GridViewBoundColumnBase : GridViewColumn
    {
        public static readonly DependencyProperty DataFormatStringProperty = DependencyProperty.Register(
            "DataFormatString", typeof(string), typeof(GridViewBoundColumnBase), new PropertyMetadata(null, (d, e) => ((GridViewBoundColumnBase)d).RefreshCells()));
        public static readonly DependencyProperty EditTriggersProperty = DependencyProperty.Register(
            "EditTriggers", typeof(GridViewEditTriggers), typeof(GridViewBoundColumnBase), new PropertyMetadata(GridViewEditTriggers.Default));
        public static readonly DependencyProperty AutoSelectOnEditProperty = DependencyProperty.Register(
            "AutoSelectOnEdit", typeof(bool), typeof(GridViewBoundColumnBase), new PropertyMetadata(false));

        private Binding dataMemberBinding;

        /// <summary>Binding from the row item to the cell value.</summary>
        public Binding DataMemberBinding
        {
            get => dataMemberBinding;
            set
            {
                dataMemberBinding = value;
                if (value != null && Header == null && value.Path != null) Header = value.Path.Path;
                if (value != null) SortMemberPath = value.Path?.Path;
                RefreshCells();
            }
        }

        /// <summary>The editor property that carries the edited value.</summary>
        public DependencyProperty BindingTarget { get; set; }

        public string DataFormatString { get => (string)GetValue(DataFormatStringProperty); set => SetValue(DataFormatStringProperty, value); }
        public GridViewEditTriggers EditTriggers { get => (GridViewEditTriggers)GetValue(EditTriggersProperty); set => SetValue(EditTriggersProperty, value); }
        public bool AutoSelectOnEdit { get => (bool)GetValue(AutoSelectOnEditProperty); set => SetValue(AutoSelectOnEditProperty, value); }
        public Type DataType { get; set; }

        protected override string DefaultUniqueName => DataMemberBinding?.Path?.Path ?? Name;

        /// <summary>A copy of DataMemberBinding with the given mode and trigger (and the column's format).</summary>
        protected Binding CopyBinding(BindingMode mode, UpdateSourceTrigger trigger)
        {
            var source = DataMemberBinding;
            var binding = new Binding
            {
                Path = source?.Path ?? new PropertyPath("."),
                Mode = mode,
                UpdateSourceTrigger = trigger,
                Converter = source?.Converter,
                ConverterParameter = source?.ConverterParameter,
                ConverterCulture = source?.ConverterCulture,
                StringFormat = source?.StringFormat ?? DataFormatString,
                TargetNullValue = source?.TargetNullValue ?? DependencyProperty.UnsetValue,
                FallbackValue = source?.FallbackValue ?? DependencyProperty.UnsetValue,
                ValidatesOnExceptions = true,
                NotifyOnValidationError = true,
            };
            if (source?.ElementName != null) binding.ElementName = source.ElementName;
            else if (source?.RelativeSource != null) binding.RelativeSource = source.RelativeSource;
            else if (source?.Source != null) binding.Source = source.Source;
            if (mode != BindingMode.OneWay && mode != BindingMode.OneTime) binding.StringFormat = source?.StringFormat;
            return binding;
        }

        public override void CopyPropertiesFrom(GridViewColumn source)
        {
            base.CopyPropertiesFrom(source);
            if (source is GridViewBoundColumnBase bound)
            {
                DataMemberBinding = bound.DataMemberBinding;
                DataFormatString = bound.DataFormatString;
                EditTriggers = bound.EditTriggers;
                AutoSelectOnEdit = bound.AutoSelectOnEdit;
                BindingTarget = bound.BindingTarget;
            }
        }
    }

    /// <summary>Shows the member as text (or through CellTemplate) and edits it in a TextBox.</summary>
    public class GridViewDataColumn : GridViewBoundColumnBase
    {
        public override FrameworkElement CreateCellElement(GridViewCell cell, object dataItem)
        {
            if (CellTemplate != null) return base.CreateCellElement(cell, dataItem);
            var text = new TextBlock { Margin = new Thickness(3, 0, 3, 0), VerticalAlignment = VerticalAlignment.Center, TextAlignment = TextAlignment };
            if (DataMemberBinding != null) text.SetBinding(TextBlock.TextProperty, CopyBinding(BindingMode.OneWay, UpdateSourceTrigger.Default));
            return text;
        }

        public override FrameworkElement CreateCellEditElement(GridViewCell cell, object dataItem)
        {
            if (CellEditTemplate != null) return base.CreateCellEditElement(cell, dataItem);
            var box = new TextBox { TextAlignment = TextAlignment };
            BindingTarget = TextBox.TextProperty;
            if (DataMemberBinding != null) box.SetBinding(TextBox.TextProperty, CopyBinding(BindingMode.TwoWay, UpdateSourceTrigger.Explicit));
            return box;
        }
    }

    /// <summary>Shows the DisplayMemberPath of the ItemsSource entry whose SelectedValueMemberPath equals the member; edits it in a ComboBox.</summary>
    public class GridViewComboBoxColumn : GridViewBoundColumnBase
    {
        public static readonly DependencyProperty ItemsSourceProperty = DependencyProperty.Register(
            "ItemsSource", typeof(IEnumerable), typeof(GridViewComboBoxColumn), new PropertyMetadata(null, (d, e) => ((GridViewComboBoxColumn)d).RefreshCells()));

        public IEnumerable ItemsSource { get => (IEnumerable)GetValue(ItemsSourceProperty); set => SetValue(ItemsSourceProperty, value); }
        public string DisplayMemberPath { get; set; }
        public string SelectedValueMemberPath { get; set; }
        public bool IsComboBoxEditable { get; set; }

        public override FrameworkElement CreateCellElement(GridViewCell cell, object dataItem)
        {
            if (CellTemplate != null) return base.CreateCellElement(cell, dataItem);
            var text = new TextBlock { Margin = new Thickness(3, 0, 3, 0), VerticalAlignment = VerticalAlignment.Center };
            if (DataMemberBinding != null)
            {
                var binding = CopyBinding(BindingMode.OneWay, UpdateSourceTrigger.Default);
                binding.Converter = new LookupConverter(this, DataMemberBinding.Converter);
                binding.StringFormat = null;
                text.SetBinding(TextBlock.TextProperty, binding);
            }
            return text;
        }

        public override FrameworkElement CreateCellEditElement(GridViewCell cell, object dataItem)
        {
            if (CellEditTemplate != null) return base.CreateCellEditElement(cell, dataItem);
            var combo = new ComboBox
            {
                ItemsSource = ItemsSource,
                DisplayMemberPath = DisplayMemberPath,
                SelectedValuePath = SelectedValueMemberPath,
                IsEditable = IsComboBoxEditable,
            };
            BindingTarget = Selector.SelectedValueProperty;
            if (DataMemberBinding != null)
                combo.SetBinding(string.IsNullOrEmpty(SelectedValueMemberPath) ? Selector.SelectedItemProperty : Selector.SelectedValueProperty,
                    CopyBinding(BindingMode.TwoWay, UpdateSourceTrigger.Explicit));
            return combo;
        }

        private sealed class LookupConverter : IValueConverter
        {
            private readonly GridViewComboBoxColumn column;
            private readonly IValueConverter inner;
            public LookupConverter(GridViewComboBoxColumn column, IValueConverter inner) { this.column = column; this.inner = inner; }

            public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
            {
                if (inner != null) value = inner.Convert(value, targetType, parameter, culture);
                if (column.ItemsSource == null) return value;
                foreach (var entry in column.ItemsSource)
                {
                    var key = string.IsNullOrEmpty(column.SelectedValueMemberPath) ? entry : ReadPath(entry, column.SelectedValueMemberPath);
                    if (Equals(key, value) || (key != null && value != null && key.ToString() == value.ToString()))
                        return string.IsNullOrEmpty(column.DisplayMemberPath) ? entry : ReadPath(entry, column.DisplayMemberPath);
                }
                return value;
            }

            public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture) => value;
        }

        internal static object ReadPath(object item, string path)
        {
            foreach (var part in path.Split('.'))
            {
                if (item == null) return null;
                if (item is System.Data.DataRowView row && row.Row.Table.Columns.Contains(part)) { item = row[part]; continue; }
                var property = TypeDescriptor.GetProperties(item)[part];
                item = property?.GetValue(item);
            }
            return item;
        }
    }

    /// <summary>Shows and edits a Boolean member in a CheckBox.</summary>
    public class GridViewCheckBoxColumn : GridViewBoundColumnBase
    {
        public override FrameworkElement CreateCellElement(GridViewCell cell, object dataItem)
        {
            if (CellTemplate != null) return base.CreateCellElement(cell, dataItem);
            var box = new CheckBox { IsHitTestVisible = false, Focusable = false, HorizontalAlignment = HorizontalAlignment.Center, VerticalAlignment = VerticalAlignment.Center };
            if (DataMemberBinding != null) box.SetBinding(System.Windows.Controls.Primitives.ToggleButton.IsCheckedProperty, CopyBinding(BindingMode.OneWay, UpdateSourceTrigger.Default));
            return box;
        }

        public override FrameworkElement CreateCellEditElement(GridViewCell cell, object dataItem)
        {
            if (CellEditTemplate != null) return base.CreateCellEditElement(cell, dataItem);
            var box = new CheckBox { HorizontalAlignment = HorizontalAlignment.Center, VerticalAlignment = VerticalAlignment.Center };
            BindingTarget = System.Windows.Controls.Primitives.ToggleButton.IsCheckedProperty;
            if (DataMemberBinding != null) box.SetBinding(System.Windows.Controls.Primitives.ToggleButton.IsCheckedProperty, CopyBinding(BindingMode.TwoWay, UpdateSourceTrigger.Explicit));
            if (AutoSelectOnEdit) box.Loaded += (s, e) => box.IsChecked = !box.IsChecked;
            return box;
        }
    }

    /// <summary>The columns of a grid; also reachable by UniqueName.</summary>
    public class GridViewColumnCollection : ObservableCollection<GridViewColumn>
    {
        public GridViewColumn this[string uniqueName] => this.FirstOrDefault(c => string.Equals(c.UniqueName, uniqueName, StringComparison.Ordinal))
                                                        ?? this.FirstOrDefault(c => string.Equals(c.UniqueName, uniqueName, StringComparison.OrdinalIgnoreCase));
    }
}
