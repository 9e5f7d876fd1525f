// Stand-in types and members of WPF's PresentationFramework for the tests of 058_SelectionMenu under Mono: what
// the Telerik stand-in's tile list (its panel, tiles and their size) and the dashboard's tile context menus use.
// Nothing is shown: a property keeps what is set on it.
namespace System.Windows
{
    public class FrameworkPropertyMetadata : PropertyMetadata
    {
        public FrameworkPropertyMetadata(object defaultValue) : base(defaultValue) { }
    }

    public class FrameworkElementFactory
    {
        public FrameworkElementFactory(Type type) { Type = type; }
        public Type Type { get; set; }
    }

    public partial class FrameworkElement
    {
        public double Width { get; set; } = double.NaN;
        public double Height { get; set; } = double.NaN;
        public System.Windows.Controls.ContextMenu ContextMenu { get; set; }
    }
}

namespace System.Windows.Controls
{
    public class ItemsPanelTemplate
    {
        public ItemsPanelTemplate(FrameworkElementFactory root) { VisualTree = root; }
        public FrameworkElementFactory VisualTree { get; set; }
    }

    public partial class ItemsControl
    {
        public static readonly DependencyProperty ItemsPanelProperty = DependencyProperty.Register(
            "ItemsPanel", typeof(ItemsPanelTemplate), typeof(ItemsControl), new FrameworkPropertyMetadata(null));
    }

    public class ListBoxItem : ContentControl { }

    public partial class HeaderedItemsControl
    {
        public object Header { get; set; }
    }

    public partial class MenuItem
    {
        public event RoutedEventHandler Click;
    }
}
