// Stand-in for WPF's PresentationFramework assembly, for tests under Mono (which has no WPF): the
// application object the view models end through, the converter interface the entities use, a list
// box that keeps the lines a job writes, and a window that a program's main window can be built on
// (its XAML is not loaded).
using System.Collections.Generic;
using System.Reflection;

[assembly: AssemblyVersion("4.0.0.0")]

namespace System.Windows
{
    public class Application
    {
        public static Application Current { get { return null; } }
        public void Shutdown() { }
        public static void LoadComponent(object component, Uri resourceLocator) { }
    }

    public partial class Window : UIElement
    {
    }
}

namespace System.Windows.Data
{
    public interface IValueConverter
    {
        object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture);
        object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture);
    }

    public partial class CollectionView
    {
        protected readonly List<object> items = new List<object>();
        public int Count { get { return items.Count; } }
        public virtual void Refresh() { }
    }
}

namespace System.Windows.Controls
{
    public sealed class ItemCollection : System.Windows.Data.CollectionView
    {
        public int Add(object newItem) { items.Add(newItem); return items.Count - 1; }
        public object this[int index] { get { return items[index]; } set { items[index] = value; } }
    }

    public partial class ItemsControl : Control
    {
        private readonly ItemCollection items = new ItemCollection();
        public ItemCollection Items { get { return items; } }
    }

    public partial class ListBox : ItemsControl
    {
    }

    public class Button : UIElement
    {
    }

    public class Label : UIElement
    {
    }
}
