// Stand-in types of WPF's PresentationCore for the tests of 058_SelectionMenu under Mono: the handler type of
// a menu item's Click; the argument types of the Telerik stand-in's tile drag and drop handlers (never raised here).
namespace System.Windows
{
    public delegate void RoutedEventHandler(object sender, RoutedEventArgs e);

    public sealed class DragEventArgs : RoutedEventArgs { }
}

namespace System.Windows.Input
{
    public class MouseEventArgs : RoutedEventArgs { }
    public class MouseButtonEventArgs : MouseEventArgs { }
}
