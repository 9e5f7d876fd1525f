// Stands in for Telerik UI for WPF (RadTileList, Tile, TileGroup), which is not served here.
// RadTileList is a ListBox whose containers are Tiles laid out in columns in the order of their DisplayIndex.
// Its Groups are built from its items as Telerik's are: one TileGroup per group of the items' view (by its
// first group description), or one default group; each Tile knows its Group and DisplayIndex. A tile dragged
// onto another tile of its group takes that tile's place.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Input;
using System.Windows.Media;

namespace Telerik.Windows.Controls
{
    public enum TileType { Single, Double, Quadruple }

    public class RadTileList : ListBox
    {
        static RadTileList()
        {
            var panel = new FrameworkElementFactory(typeof(TilePanel));
            ItemsPanelProperty.OverrideMetadata(typeof(RadTileList), new FrameworkPropertyMetadata(new ItemsPanelTemplate(panel)));
        }

        private readonly ObservableCollection<TileGroup> groups = new ObservableCollection<TileGroup>();
        private readonly Dictionary<object, Tile> tiles = new Dictionary<object, Tile>();
        private List<object> builtFrom = new List<object>();
        private object itemToContain;

        /// <summary>The groups of the items shown now (built anew when the items have changed).</summary>
        public ObservableCollection<TileGroup> Groups
        {
            get { BuildGroups(); return groups; }
        }

        private void BuildGroups()
        {
            var view = ItemsSource == null ? Items as ICollectionView : ItemsSource as ICollectionView ?? CollectionViewSource.GetDefaultView(ItemsSource);
            var items = view == null ? new List<object>() : view.Cast<object>().ToList();
            if (items.SequenceEqual(builtFrom)) return;
            var description = view == null || view.GroupDescriptions == null ? null : view.GroupDescriptions.FirstOrDefault();
            var byName = new Dictionary<object, TileGroup>();
            var kept = new Dictionary<object, Tile>();
            groups.Clear();
            foreach (var item in items)
            {
                var name = description == null ? "" : description.GroupNameFromItem(item, 0, CultureInfo.CurrentCulture) ?? "";
                if (!byName.TryGetValue(name, out var group))
                {
                    byName[name] = group = new TileGroup { Header = name, Name = name.ToString(), DisplayIndex = groups.Count };
                    groups.Add(group);
                }
                if (!tiles.TryGetValue(item, out var tile)) tile = item as Tile ?? new Tile();
                kept[item] = tile;
                tile.Group = group;
                group.Items.Add(tile);
            }
            // The tiles follow their groups; within a group, the order of the items.
            int index = 0;
            foreach (var tile in groups.SelectMany(g => g.Items).Cast<Tile>()) tile.DisplayIndex = index++;
            tiles.Clear();
            foreach (var pair in kept) tiles[pair.Key] = pair.Value;
            builtFrom = items;
        }

        /// <summary>Side of a single tile in pixels.</summary>
        internal const double TileSide = 80;

        /// <summary>The tile that the groups hold for the item asked for last (WPF asks whether an item is its
        /// own container right before it asks for the container).</summary>
        protected override DependencyObject GetContainerForItemOverride()
        {
            BuildGroups();
            return itemToContain != null && tiles.TryGetValue(itemToContain, out var tile) && VisualTreeHelper.GetParent(tile) == null ? tile : new Tile();
        }

        protected override bool IsItemItsOwnContainerOverride(object item)
        {
            itemToContain = item;
            return item is Tile;
        }

        protected override void PrepareContainerForItemOverride(DependencyObject element, object item)
        {
            base.PrepareContainerForItemOverride(element, item);
            ((Tile)element).ApplySize(TileSide);
            ((Tile)element).AllowDrop = true;
        }

        /// <summary>A tile dropped onto another tile of its group takes that tile's place (DisplayIndex).</summary>
        protected override void OnDrop(DragEventArgs e)
        {
            var dragged = e.Data.GetData(typeof(Tile)) as Tile;
            var target = ContainerFromElement(e.OriginalSource as DependencyObject) as Tile;
            if (dragged != null && target != null && dragged != target && dragged.Group == target.Group && tiles.ContainsValue(dragged))
            {
                var order = dragged.Group.Items.Cast<Tile>().OrderBy(t => t.DisplayIndex).ToList();
                int first = order[0].DisplayIndex;
                bool forward = dragged.DisplayIndex < target.DisplayIndex;
                order.Remove(dragged);
                order.Insert(order.IndexOf(target) + (forward ? 1 : 0), dragged);
                for (int i = 0; i < order.Count; i++) order[i].DisplayIndex = first + i;
                (VisualTreeHelper.GetParent(dragged) as UIElement)?.InvalidateMeasure();
            }
            base.OnDrop(e);
        }
    }

    /// <summary>Lays the tiles out top to bottom in columns, in the order of their DisplayIndex.</summary>
    public class TilePanel : Panel
    {
        protected override Size MeasureOverride(Size availableSize)
        {
            foreach (UIElement child in InternalChildren) child.Measure(availableSize);
            return Layout(availableSize.Height, false);
        }

        protected override Size ArrangeOverride(Size finalSize)
        {
            Layout(finalSize.Height, true);
            return finalSize;
        }

        private Size Layout(double height, bool arrange)
        {
            double x = 0, y = 0, column = 0, width = 0, bottom = 0;
            foreach (var child in InternalChildren.Cast<UIElement>().OrderBy(c => c is Tile t ? t.DisplayIndex : 0))
            {
                var size = child.DesiredSize;
                if (y > 0 && y + size.Height > height) { x += column; y = 0; column = 0; }
                if (arrange) child.Arrange(new Rect(new Point(x, y), size));
                y += size.Height;
                column = Math.Max(column, size.Width);
                width = Math.Max(width, x + column);
                bottom = Math.Max(bottom, y);
            }
            return new Size(width, bottom);
        }
    }

    public class Tile : ListBoxItem
    {
        private TileType tileType;

        public TileType TileType { get => tileType; set { tileType = value; ApplySize(RadTileList.TileSide); } }
        /// <summary>The tile's place in its list (the list keeps it).</summary>
        public int DisplayIndex { get; set; }
        public TileGroup Group { get; set; }

        private Point? pressedAt;

        protected override void OnPreviewMouseLeftButtonDown(MouseButtonEventArgs e)
        {
            base.OnPreviewMouseLeftButtonDown(e);
            pressedAt = e.GetPosition(this);
        }

        /// <summary>Moved with the left button held, the tile is dragged (onto another tile of its list).</summary>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (e.LeftButton != MouseButtonState.Pressed) { pressedAt = null; return; }
            if (pressedAt == null || (e.GetPosition(this) - pressedAt.Value).Length < SystemParameters.MinimumHorizontalDragDistance) return;
            pressedAt = null;
            System.Windows.DragDrop.DoDragDrop(this, new DataObject(typeof(Tile), this), DragDropEffects.Move);
        }

        internal void ApplySize(double side)
        {
            Width = TileType == TileType.Single ? side : side * 2;
            Height = TileType == TileType.Quadruple ? side * 2 : side;
        }
    }

    public class TileGroup : DependencyObject
    {
        public object Header { get; set; }
        public string Name { get; set; }
        public int DisplayIndex { get; set; }
        /// <summary>The group's tiles (containers), in the order of their items.</summary>
        public ObservableCollection<object> Items { get; } = new ObservableCollection<object>();
    }
}
