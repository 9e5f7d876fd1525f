// Stand-in types and members of WPF's PresentationFramework for the tests of the windows' jobs under Mono
// (025_midano, 045_ProjektAdressenselektion, 010_ProjektBerechtigungsmodul, 058_SelectionMenu): the controls
// and values those jobs read from their windows. A control keeps what is set on it; nothing is shown.
namespace System.Windows.Controls
{
    public class Border : Decorator { }
    public class ContextMenu : System.Windows.Controls.Primitives.MenuBase { }
    public class Decorator : System.Windows.FrameworkElement { }
    public class GroupBox : HeaderedContentControl { }

    public class RadioButton : System.Windows.Controls.Primitives.ToggleButton { }

    public partial class ComboBox
    {
        public string Text { get; set; } = "";
    }

    public partial class TextBox
    {
        public string Text { get; set; } = "";
    }

    public partial class ItemsControl
    {
        private readonly ItemContainerGenerator itemContainerGenerator = new ItemContainerGenerator();
        public System.Collections.IEnumerable ItemsSource { get; set; }
        public ItemContainerGenerator ItemContainerGenerator { get { return itemContainerGenerator; } }
    }

    /// <summary>Makes no item containers (nothing is shown), so its status never changes.</summary>
    public sealed class ItemContainerGenerator
    {
        public event EventHandler StatusChanged;
    }

    public partial class ListBox
    {
        private readonly System.Collections.ArrayList selectedItems = new System.Collections.ArrayList();
        public System.Collections.IList SelectedItems { get { return selectedItems; } }
    }
}

namespace System.Windows
{
    public partial class Window
    {
        /// <summary>The window was never shown: there is nothing to close.</summary>
        public void Close() { }
    }

    public static partial class MessageBox
    {
        /// <summary>Nobody is there to answer: the default button counts, as for Enter (see Part030).</summary>
        public static MessageBoxResult Show(string messageBoxText, string caption, MessageBoxButton button, MessageBoxImage icon,
                                            MessageBoxResult defaultResult)
        {
            return defaultResult;
        }

        /// <summary>Without a default given, the first button is the default (OK or Yes).</summary>
        public static MessageBoxResult Show(string messageBoxText, string caption, MessageBoxButton button, MessageBoxImage icon)
        {
            return button == MessageBoxButton.OK || button == MessageBoxButton.OKCancel ? MessageBoxResult.OK : MessageBoxResult.Yes;
        }
    }
}

namespace System.Windows.Controls.Primitives
{
    public abstract class MenuBase : System.Windows.Controls.ItemsControl { }

    public partial class Selector
    {
        public object SelectedValue { get; set; }
    }

    public partial class ToggleButton
    {
        public bool? IsChecked { get; set; } = false;
    }
}

namespace System.Windows.Data
{
    public partial class CollectionView
    {
        /// <summary>A plain CollectionView does not group (as in WPF).</summary>
        public virtual System.Collections.ObjectModel.ObservableCollection<System.ComponentModel.GroupDescription> GroupDescriptions { get { return null; } }
    }

    /// <summary>The view over a list: its items, filtered; the group descriptions are kept. It keeps no current
    /// item, sorting or groups.</summary>
    public class ListCollectionView : CollectionView, System.ComponentModel.ICollectionView
    {
        private readonly System.Collections.IList list;
        private readonly System.Collections.ObjectModel.ObservableCollection<System.ComponentModel.GroupDescription> groupDescriptions =
            new System.Collections.ObjectModel.ObservableCollection<System.ComponentModel.GroupDescription>();
        private Predicate<object> filter;

        public ListCollectionView(System.Collections.IList list) { this.list = list; Refresh(); }

        public System.Collections.IEnumerable SourceCollection { get { return list; } }
        public override System.Collections.ObjectModel.ObservableCollection<System.ComponentModel.GroupDescription> GroupDescriptions { get { return groupDescriptions; } }
        public Predicate<object> Filter { get { return filter; } set { filter = value; Refresh(); } }
        public bool CanFilter { get { return true; } }
        public bool CanGroup { get { return true; } }
        public bool CanSort { get { return false; } }
        public System.Globalization.CultureInfo Culture { get; set; }
        public bool IsEmpty { get { return items.Count == 0; } }
        public bool Contains(object item) { return items.Contains(item); }
        /// <summary>Unfiltered, the list as it is now (as WPF's view over a list without sorting or filter).</summary>
        public System.Collections.IEnumerator GetEnumerator() { return (filter == null ? list : items).GetEnumerator(); }

        public override void Refresh()
        {
            items.Clear();
            foreach (var item in list)
                if (filter == null || filter(item)) items.Add(item);
            CollectionChanged?.Invoke(this, new System.Collections.Specialized.NotifyCollectionChangedEventArgs(System.Collections.Specialized.NotifyCollectionChangedAction.Reset));
        }

        public event System.Collections.Specialized.NotifyCollectionChangedEventHandler CollectionChanged;
        public event EventHandler CurrentChanged;
        public event System.ComponentModel.CurrentChangingEventHandler CurrentChanging;

        public System.Collections.ObjectModel.ReadOnlyObservableCollection<object> Groups { get { throw new NotSupportedException(); } }
        public System.ComponentModel.SortDescriptionCollection SortDescriptions { get { throw new NotSupportedException(); } }
        public object CurrentItem { get { throw new NotSupportedException(); } }
        public int CurrentPosition { get { throw new NotSupportedException(); } }
        public bool IsCurrentAfterLast { get { throw new NotSupportedException(); } }
        public bool IsCurrentBeforeFirst { get { throw new NotSupportedException(); } }
        public IDisposable DeferRefresh() { throw new NotSupportedException(); }
        public bool MoveCurrentTo(object item) { throw new NotSupportedException(); }
        public bool MoveCurrentToFirst() { throw new NotSupportedException(); }
        public bool MoveCurrentToLast() { throw new NotSupportedException(); }
        public bool MoveCurrentToNext() { throw new NotSupportedException(); }
        public bool MoveCurrentToPosition(int position) { throw new NotSupportedException(); }
        public bool MoveCurrentToPrevious() { throw new NotSupportedException(); }
    }

    public class CollectionViewSource
    {
        private static readonly System.Runtime.CompilerServices.ConditionalWeakTable<object, System.ComponentModel.ICollectionView> views =
            new System.Runtime.CompilerServices.ConditionalWeakTable<object, System.ComponentModel.ICollectionView>();

        /// <summary>The same view for the same list; null for none.</summary>
        public static System.ComponentModel.ICollectionView GetDefaultView(object source)
        {
            if (source == null) return null;
            var list = source as System.Collections.IList;
            if (list == null) throw new NotSupportedException("Only lists have a view in this stand-in.");
            return views.GetValue(source, s => new ListCollectionView(list));
        }
    }

    /// <summary>Groups items by the value of one property.</summary>
    public class PropertyGroupDescription : System.ComponentModel.GroupDescription
    {
        public PropertyGroupDescription(string propertyName) { PropertyName = propertyName; }
        public string PropertyName { get; set; }

        public override object GroupNameFromItem(object item, int level, System.Globalization.CultureInfo culture)
        {
            if (string.IsNullOrEmpty(PropertyName)) return item;
            var property = System.ComponentModel.TypeDescriptor.GetProperties(item)[PropertyName];
            return property == null ? null : property.GetValue(item);
        }
    }
}
