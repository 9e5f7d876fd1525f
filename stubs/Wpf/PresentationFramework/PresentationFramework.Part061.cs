// Stand-in types of WPF's PresentationFramework for the tests of 061_Terminplanernet under Mono: the file
// dialog its ICS parser creates and the types its main window is built from (nothing is shown).
namespace Microsoft.Win32
{
    public abstract class CommonDialog
    {
        public bool? ShowDialog() { return false; }
    }

    public abstract class FileDialog : CommonDialog
    {
        public string InitialDirectory { get; set; }
        public string Filter { get; set; }
        public string FileName { get; set; } = "";
        public string DefaultExt { get; set; }
    }

    public class OpenFileDialog : FileDialog { }
}

namespace System.Windows.Markup
{
    public interface IStyleConnector
    {
        void Connect(int connectionId, object target);
    }
}

namespace System.Windows.Controls
{
    public class Calendar : Control { }
    public class Canvas : Panel { }
    public class CheckBox : System.Windows.Controls.Primitives.ToggleButton { }
    public class ColumnDefinition : DefinitionBase { }
    public partial class ComboBox : System.Windows.Controls.Primitives.Selector { }
    public class ContentControl : Control { }
    public class Control : System.Windows.FrameworkElement { }
    public class DataGrid : System.Windows.Controls.Primitives.MultiSelector { }
    public class DefinitionBase : System.Windows.FrameworkContentElement { }
    public class DockPanel : Panel { }
    public class Grid : Panel { }
    public class HeaderedContentControl : ContentControl { }
    public partial class HeaderedItemsControl : ItemsControl { }
    public class Image : System.Windows.FrameworkElement { }
    public class ListView : ListBox { }
    public partial class MenuItem : HeaderedItemsControl { }
    public class Panel : System.Windows.FrameworkElement { }
    public class PasswordBox : Control { }
    public class StackPanel : Panel { }
    public class TabControl : System.Windows.Controls.Primitives.Selector { }
    public class TabItem : HeaderedContentControl { }
    public class TextBlock : System.Windows.FrameworkElement { }
    public partial class TextBox : System.Windows.Controls.Primitives.TextBoxBase { }
    public class UserControl : ContentControl { }
}

namespace System.Windows.Controls.Primitives
{
    public class ButtonBase : System.Windows.Controls.ContentControl { }
    public class MultiSelector : Selector { }
    public class Popup : System.Windows.FrameworkElement { }
    public partial class Selector : System.Windows.Controls.ItemsControl { }
    public class TextBoxBase : System.Windows.Controls.Control { }
    public partial class ToggleButton : ButtonBase { }
}

namespace System.Windows
{
    public class FrameworkContentElement : ContentElement { }
    public partial class FrameworkElement : UIElement { }
}
