// Stands in for Telerik UI for WPF (RadTreeView, RadTreeViewItem), which is not served here.
// RadTreeView is a WPF TreeView with a settable SelectedItem and Telerik's selection events.
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Telerik.Windows;

namespace Telerik.Windows.Controls
{
    public partial class RadTreeView : System.Windows.Controls.TreeView
    {
        public static readonly RoutedEvent SelectionChangedEvent = EventManager.RegisterRoutedEvent(
            "SelectionChanged", RoutingStrategy.Bubble, typeof(SelectionChangedEventHandler), typeof(RadTreeView));
        public static readonly RoutedEvent PreviewSelectionChangedEvent = EventManager.RegisterRoutedEvent(
            "PreviewSelectionChanged", RoutingStrategy.Tunnel, typeof(SelectionChangedEventHandler), typeof(RadTreeView));
        public static readonly RoutedEvent ItemClickEvent = EventManager.RegisterRoutedEvent(
            "ItemClick", RoutingStrategy.Bubble, typeof(RadRoutedEventHandler), typeof(RadTreeView));

        public static readonly DependencyProperty IsExpandOnSingleClickEnabledProperty = Flag("IsExpandOnSingleClickEnabled", false);
        public static readonly DependencyProperty IsExpandOnDblClickEnabledProperty = Flag("IsExpandOnDblClickEnabled", true);
        public static readonly DependencyProperty IsSingleExpandPathProperty = Flag("IsSingleExpandPath", false);
        public static readonly DependencyProperty IsOptionElementsEnabledProperty = Flag("IsOptionElementsEnabled", false);
        public static readonly DependencyProperty IsDragDropEnabledProperty = Flag("IsDragDropEnabled", false);
        public static readonly DependencyProperty IsItemPinningEnabledProperty = Flag("IsItemPinningEnabled", false);
        public static readonly DependencyProperty IsLineEnabledProperty = Flag("IsLineEnabled", false);
        public static readonly DependencyProperty IsLoadOnDemandEnabledProperty = Flag("IsLoadOnDemandEnabled", false);

        private static DependencyProperty Flag(string name, bool value) =>
            DependencyProperty.Register(name, typeof(bool), typeof(RadTreeView), new PropertyMetadata(value));

        private bool restoring;

        public bool IsExpandOnSingleClickEnabled { get => (bool)GetValue(IsExpandOnSingleClickEnabledProperty); set => SetValue(IsExpandOnSingleClickEnabledProperty, value); }
        public bool IsExpandOnDblClickEnabled { get => (bool)GetValue(IsExpandOnDblClickEnabledProperty); set => SetValue(IsExpandOnDblClickEnabledProperty, value); }
        public bool IsSingleExpandPath { get => (bool)GetValue(IsSingleExpandPathProperty); set => SetValue(IsSingleExpandPathProperty, value); }
        public bool IsOptionElementsEnabled { get => (bool)GetValue(IsOptionElementsEnabledProperty); set => SetValue(IsOptionElementsEnabledProperty, value); }
        public bool IsDragDropEnabled { get => (bool)GetValue(IsDragDropEnabledProperty); set => SetValue(IsDragDropEnabledProperty, value); }
        public bool IsItemPinningEnabled { get => (bool)GetValue(IsItemPinningEnabledProperty); set => SetValue(IsItemPinningEnabledProperty, value); }
        public bool IsLineEnabled { get => (bool)GetValue(IsLineEnabledProperty); set => SetValue(IsLineEnabledProperty, value); }
        public bool IsLoadOnDemandEnabled { get => (bool)GetValue(IsLoadOnDemandEnabledProperty); set => SetValue(IsLoadOnDemandEnabledProperty, value); }

        public event SelectionChangedEventHandler SelectionChanged { add => AddHandler(SelectionChangedEvent, value); remove => RemoveHandler(SelectionChangedEvent, value); }
        public event SelectionChangedEventHandler PreviewSelectionChanged { add => AddHandler(PreviewSelectionChangedEvent, value); remove => RemoveHandler(PreviewSelectionChangedEvent, value); }
        public event RadRoutedEventHandler ItemClick { add => AddHandler(ItemClickEvent, value); remove => RemoveHandler(ItemClickEvent, value); }

        /// <summary>The selected item (single selection); setting it selects the item's container.</summary>
        public new object SelectedItem
        {
            get => base.SelectedItem;
            set
            {
                var container = FindContainer(this, value);
                if (container != null) container.IsSelected = true;
                else if (value == null && FindContainer(this, base.SelectedItem) is TreeViewItem old) old.IsSelected = false;
            }
        }

        public ObservableCollection<object> SelectedItems { get; } = new ObservableCollection<object>();

        public void ExpandAll() => SetExpanded(this, true);

        public void CollapseAll() => SetExpanded(this, false);

        protected override DependencyObject GetContainerForItemOverride() => new RadTreeViewItem();
        protected override bool IsItemItsOwnContainerOverride(object item) => item is TreeViewItem;

        protected override void OnSelectedItemChanged(RoutedPropertyChangedEventArgs<object> e)
        {
            base.OnSelectedItemChanged(e);
            if (restoring) return;
            var removed = e.OldValue == null ? new object[0] : new[] { e.OldValue };
            var added = e.NewValue == null ? new object[0] : new[] { e.NewValue };
            var preview = new SelectionChangedEventArgs(PreviewSelectionChangedEvent, removed, added);
            RaiseEvent(preview);
            if (preview.Handled)
            {
                restoring = true;
                try { SelectedItem = e.OldValue; }
                finally { restoring = false; }
                return;
            }
            SelectedItems.Clear();
            if (e.NewValue != null) SelectedItems.Add(e.NewValue);
            RaiseEvent(new SelectionChangedEventArgs(SelectionChangedEvent, removed, added));
        }

        internal void OnItemExpanded(RadTreeViewItem item)
        {
            if (!IsSingleExpandPath) return;
            var parent = (ItemsControl)ItemsControlFromItemContainer(item) ?? this;
            foreach (var sibling in parent.Items)
                if (parent.ItemContainerGenerator.ContainerFromItem(sibling) is TreeViewItem other && other != item)
                    other.IsExpanded = false;
        }

        private static TreeViewItem FindContainer(ItemsControl parent, object item)
        {
            if (item == null) return null;
            if (parent.ItemContainerGenerator.ContainerFromItem(item) is TreeViewItem direct) return direct;
            foreach (var child in parent.Items)
                if (parent.ItemContainerGenerator.ContainerFromItem(child) is TreeViewItem container)
                {
                    var found = FindContainer(container, item);
                    if (found != null) return found;
                }
            return null;
        }

        private static void SetExpanded(ItemsControl parent, bool expanded)
        {
            foreach (var child in parent.Items)
                if (parent.ItemContainerGenerator.ContainerFromItem(child) is TreeViewItem container)
                {
                    container.IsExpanded = expanded;
                    if (expanded) container.UpdateLayout();
                    SetExpanded(container, expanded);
                }
        }
    }

    public class RadTreeViewItem : TreeViewItem
    {
        public static readonly DependencyProperty DefaultImageSrcProperty = DependencyProperty.Register(
            "DefaultImageSrc", typeof(object), typeof(RadTreeViewItem), new PropertyMetadata(null));

        public object DefaultImageSrc { get => GetValue(DefaultImageSrcProperty); set => SetValue(DefaultImageSrcProperty, value); }

        /// <summary>The data item this container shows (the container itself when it was added directly).</summary>
        public object Item => ParentTreeView?.ItemContainerGenerator.ItemFromContainer(this) is object o && o != DependencyProperty.UnsetValue
            ? o : (ItemsControlFromItemContainer(this)?.ItemContainerGenerator.ItemFromContainer(this) is object p && p != DependencyProperty.UnsetValue ? p : this);

        /// <summary>The headers from the root down to this item, joined with the tree's path separator.</summary>
        public string FullPath
        {
            get
            {
                var path = System.Convert.ToString(Header);
                for (var parent = ItemsControlFromItemContainer(this) as RadTreeViewItem; parent != null; parent = ItemsControlFromItemContainer(parent) as RadTreeViewItem)
                    path = System.Convert.ToString(parent.Header) + "\\" + path;
                return path;
            }
        }

        public RadTreeView ParentTreeView => this.ParentOfType<RadTreeView>();

        protected override DependencyObject GetContainerForItemOverride() => new RadTreeViewItem();
        protected override bool IsItemItsOwnContainerOverride(object item) => item is TreeViewItem;

        protected override void OnExpanded(RoutedEventArgs e)
        {
            base.OnExpanded(e);
            ParentTreeView?.OnItemExpanded(this);
        }

        protected override void OnMouseLeftButtonUp(MouseButtonEventArgs e)
        {
            base.OnMouseLeftButtonUp(e);
            var tree = ParentTreeView;
            if (tree == null || e.Handled) return;
            if (tree.IsExpandOnSingleClickEnabled) IsExpanded = !IsExpanded;
            RaiseEvent(new RadRoutedEventArgs(RadTreeView.ItemClickEvent, this));
            e.Handled = true;
        }
    }

}
