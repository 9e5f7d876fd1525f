// Stand-in types of WPF's PresentationFramework for the tests of 071_altateccomcenterNET under Mono: the types of
// its main window's fields and their bases (Telerik's tree, slider, brinoFen's quick bar), so the window's shared
// settings can be read. Nothing is shown.
namespace System.Windows
{
    public struct GridLength { }
}

namespace System.Windows.Controls
{
    public class TreeView : ItemsControl { }
    public class TreeViewItem : HeaderedItemsControl { }
    public class Slider : Control { }
    public class ToolBar : HeaderedItemsControl { }
    public class RowDefinition : DefinitionBase { }
    public class WebBrowser : FrameworkElement { }
}
