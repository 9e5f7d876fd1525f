// Stand-in for WPF's PresentationFramework assembly, for 073's tests under Mono (which has no WPF): the
// window RFID_Scanner.MainWindow is built on and the controls its Read/MakeLog fill. Nothing is drawn.
using System.Collections.Generic;
using System.Reflection;

[assembly: AssemblyVersion("4.0.0.0")]

namespace System.Windows
{
    public class Window
    {
    }
}

namespace System.Windows.Data
{
    public class CollectionView
    {
        public virtual int Count { get { return 0; } }
    }
}

namespace System.Windows.Controls
{
    public sealed class ItemCollection : System.Windows.Data.CollectionView
    {
        private readonly List<object> items = new List<object>();

        public int Add(object newItem)
        {
            items.Add(newItem);
            return items.Count - 1;
        }

        public object this[int index] { get { return items[index]; } }

        public override int Count { get { return items.Count; } }
    }

    public class ItemsControl
    {
        private readonly ItemCollection items = new ItemCollection();

        public ItemCollection Items { get { return items; } }
    }

    public class ListBox : ItemsControl
    {
        public void ScrollIntoView(object item)
        {
        }
    }

    public class ComboBox : ItemsControl
    {
        public string Text { get; set; }
    }

    public class TextBox
    {
        public string Text { get; set; }
    }
}
