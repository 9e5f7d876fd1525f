// Stand-in types of WPF's PresentationCore for the tests of the windows' jobs under Mono (025_midano,
// 045_ProjektAdressenselektion, 010_ProjektBerechtigungsmodul, 058_SelectionMenu): what the handlers those jobs
// run take or read. Nothing is shown or routed.
namespace System.Windows
{
    public class RoutedEventArgs : EventArgs { }

    public partial class UIElement
    {
        public Visibility Visibility { get; set; }
        public bool IsEnabled { get; set; } = true;
    }
}

namespace System.Windows.Media
{
    public abstract class TileBrush : Brush { }
    public sealed class ImageBrush : TileBrush { }
}
