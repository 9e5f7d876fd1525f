// Stand-in for WPF's PresentationCore assembly, for tests under Mono (which has no WPF): the types that
// the view models and entities hold in fields or create while loading data. Nothing is drawn or decoded.
using System.Reflection;

[assembly: AssemblyVersion("4.0.0.0")]

namespace System.Windows
{
    public enum Visibility { Visible, Hidden, Collapsed }

    [Flags]
    public enum DragDropEffects { None = 0, Copy = 1, Move = 2, Link = 4, Scroll = -2147483648, All = -2147483645 }

    public partial class UIElement
    {
        public void UpdateLayout() { }
    }
}

namespace System.Windows.Media.Imaging
{
    public class BitmapSource
    {
    }

    public class BitmapFrame : BitmapSource
    {
        public Uri BaseUri { get; private set; }

        public static BitmapFrame Create(Uri bitmapUri)
        {
            return new BitmapFrame { BaseUri = bitmapUri };
        }
    }
}
