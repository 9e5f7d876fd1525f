// Stands in for Telerik UI for WPF (RadTileList, Tile, TileGroup), which is not served here.
// RadTileList is a ListBox whose containers are Tiles laid out in a wrapping panel.
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;

namespace Telerik.Windows.Controls
{
    public enum TileType { Single, Double, Quadruple }

    public class RadTileList : ListBox
    {
        static RadTileList()
        {
            var panel = new FrameworkElementFactory(typeof(WrapPanel));
            panel.SetValue(WrapPanel.OrientationProperty, Orientation.Vertical);
            ItemsPanelProperty.OverrideMetadata(typeof(RadTileList), new FrameworkPropertyMetadata(new ItemsPanelTemplate(panel)));
        }

        public ObservableCollection<TileGroup> Groups { get; } = new ObservableCollection<TileGroup>();

        /// <summary>Side of a single tile in pixels.</summary>
        internal const double TileSide = 80;

        protected override DependencyObject GetContainerForItemOverride() => new Tile();
        protected override bool IsItemItsOwnContainerOverride(object item) => item is Tile;

        protected override void PrepareContainerForItemOverride(DependencyObject element, object item)
        {
            base.PrepareContainerForItemOverride(element, item);
            ((Tile)element).ApplySize(TileSide);
        }
    }

    public class Tile : ListBoxItem
    {
        public static readonly DependencyProperty TileTypeProperty = DependencyProperty.Register(
            "TileType", typeof(TileType), typeof(Tile), new PropertyMetadata(TileType.Single, (d, e) => ((Tile)d).ApplySize(RadTileList.TileSide)));
        public static readonly DependencyProperty DisplayIndexProperty = DependencyProperty.Register(
            "DisplayIndex", typeof(int), typeof(Tile), new PropertyMetadata(0));
        public static readonly DependencyProperty GroupProperty = DependencyProperty.Register(
            "Group", typeof(TileGroup), typeof(Tile), new PropertyMetadata(null));

        public TileType TileType { get => (TileType)GetValue(TileTypeProperty); set => SetValue(TileTypeProperty, value); }
        public int DisplayIndex { get => (int)GetValue(DisplayIndexProperty); set => SetValue(DisplayIndexProperty, value); }
        public TileGroup Group { get => (TileGroup)GetValue(GroupProperty); set => SetValue(GroupProperty, value); }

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
        public ObservableCollection<object> Items { get; } = new ObservableCollection<object>();
    }
}
