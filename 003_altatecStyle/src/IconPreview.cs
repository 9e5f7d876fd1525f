/*
 * Shows a WPF dialog that lists every entry of this assembly's embedded "Icons" resource set as
 * tiles, and offers static helpers that load images by name from another assembly's pack
 * resources. The constructor reads each resource entry, turns Bitmap and Icon values into WPF
 * BitmapSource objects through a temporary GDI handle, and adds them to an ObservableCollection
 * bound to the list view. A filter is then attached to that collection's default view. Clicking
 * the filter button sets FilterString, which refreshes the view so only keys containing the text
 * remain. Selecting a tile copies its key to the clipboard.
 */
namespace altatec.Style
{
    using System;
    using System.Collections.ObjectModel;
    using System.ComponentModel;
    using System.Linq;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Data;
    using System.Windows.Input;
    using System.Windows.Media;
    using System.Windows.Media.Imaging;
    using System.Collections;
    using System.Resources;
    using System.Threading;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Windows.Threading;

    /// <summary>
    /// A ListView view whose default styles are looked up by ComponentResourceKeys on its own type,
    /// so the XAML must declare styles keyed "MyTileView" and "MyTileViewItem".
    /// </summary>
    class MyTileView : ViewBase
    {
        /// <summary>
        /// AddOwner makes this type a second owner of WrapPanel's width and height properties, so
        /// the values keep WrapPanel's metadata and default.
        /// </summary>
        public static readonly DependencyProperty ItemWidthProperty =
            WrapPanel.ItemWidthProperty.AddOwner(typeof(MyTileView));

        public static readonly DependencyProperty ItemHeightProperty =
            WrapPanel.ItemHeightProperty.AddOwner(typeof(MyTileView));


        private DataTemplate itemTemplate;
        public DataTemplate ItemTemplate
        {
            get { return itemTemplate; }
            set { itemTemplate = value; }
        }

        /// <summary>
        /// These brush settings are plain fields behind CLR properties, so changing one after the
        /// view is shown raises no change notification.
        /// </summary>
        private Brush disabledForeground = Brushes.Red;

        public Brush DisabledForeground
        {
            get { return disabledForeground; }
            set { disabledForeground = value; }
        }
        private Brush disabledBackground = Brushes.Aqua;

        public Brush DisabledBackground
        {
            get { return disabledBackground; }
            set { disabledBackground = value; }
        }
        private Brush disabledBorder = Brushes.Gold;

        public Brush DisabledBorder
        {
            get { return disabledBorder; }
            set { disabledBorder = value; }
        }
        private Brush selectedBackground = Brushes.Transparent;

        public Brush SelectedBackground
        {
            get { return selectedBackground; }
            set { selectedBackground = value; }
        }
        private Brush selectedBorderBrush = Brushes.Aqua;

        public Brush SelectedBorderBrush
        {
            get { return selectedBorderBrush; }
            set { selectedBorderBrush = value; }
        }

        public double ItemWidth
        {
            get { return (double)GetValue(ItemWidthProperty); }
            set { SetValue(ItemWidthProperty, value);  }
        }

        public double ItemHeight
        {
            get { return (double)GetValue(ItemHeightProperty); }
            set { SetValue(ItemHeightProperty, value);}
        }

        protected override object DefaultStyleKey
        {
            get
            {
                GetType();
                // The key is built from GetType(), so a subclass would look for a style keyed on
                // the subclass type.
                return new ComponentResourceKey(GetType(), "MyTileView");
            }
        }

        protected override object ItemContainerDefaultStyleKey
        {
            get
            {
                GetType();
                return new ComponentResourceKey(GetType(), "MyTileViewItem");
            }
        }

    }

    /// <summary>
    /// Interaction logic for IconPreviewWindow.xaml
    /// </summary>
    public partial class IconPreview : Window
    {
        public ObservableCollection<IconClass> IconList
        {
            get { return iconList; }
            set { iconList = value; }
        }
        /// <summary>
        /// Created when the field is initialized so the constructor can bind it. Assigning another
        /// collection through IconList later does not rebind lvwIcons or the filtered view.
        /// </summary>
        private ObservableCollection<IconClass> iconList = new ObservableCollection<IconClass>();

        public IconPreview()
        {
            InitializeComponent();
            lvwIcons.ItemsSource = iconList;
            // FindResource throws if the key is missing, and the "as" cast yields null if the
            // resource is not a ViewBase.
            lvwIcons.View = lvwIcons.FindResource("MyTileView") as ViewBase;
            
            // our resource file
            ResourceManager rm = new ResourceManager(GetType().Namespace + ".Icons", GetType().Assembly);

            //make sure we can use it
            ResourceSet rs = rm.GetResourceSet(Thread.CurrentThread.CurrentCulture, true, true);

            // need this to get each item.
            IDictionaryEnumerator de = rs.GetEnumerator();

            // fills a variable with the key name, but doesn't tell us how to get to the value since not every key's value is a string. 
            while (de.MoveNext()) { string key = de.Key.ToString(); }

            // Each value is fetched again through rm.GetObject and dispatched on its full type
            // name. Entries of any other type, such as strings, are still listed, with width and
            // height 0 and no image.
            foreach (DictionaryEntry tempString in rs)
            {
                string key = tempString.Key.ToString();
                object tempIcon = rm.GetObject(key);
                string type = tempIcon.GetType().ToString();
                int width = 0;
                int height = 0;
                BitmapSource image = null;
                switch (type)
                {
                    case "System.Drawing.Bitmap":
                        width = ((System.Drawing.Bitmap)tempString.Value).Width;
                        height = ((System.Drawing.Bitmap)tempString.Value).Height;
                        // Int32Rect.Empty converts the whole bitmap; GetHbitmap creates a new GDI
                        // handle on each call, which ToBitmapSource deletes again.
                        image = ToBitmapSource(tempIcon as System.Drawing.Bitmap);
                        break;
                    case "System.Drawing.Icon":
                        width = ((System.Drawing.Icon)tempString.Value).Width;
                        height = ((System.Drawing.Icon)tempString.Value).Height;
                        // The using block disposes the temporary bitmap once ToBitmapSource has
                        // built the WPF image from it.
                        using (System.Drawing.Bitmap iconBitmap = (tempIcon as System.Drawing.Icon).ToBitmap())
                            image = ToBitmapSource(iconBitmap);
                        break;
                }
                iconList.Add(new IconClass { filename = key, width = width, height = height, image = image });
            }
            // The filter is attached only after every item has been added.
            _iconView = CollectionViewSource.GetDefaultView(iconList);
            _iconView.Filter = IconFilter;
        }

        /// <summary>
        /// The finally block frees the GDI handle even when the conversion throws. IntPtr.Zero
        /// means no palette is passed.
        /// </summary>
        private static BitmapSource ToBitmapSource(System.Drawing.Bitmap bitmap)
        {
            IntPtr hBitmap = bitmap.GetHbitmap();
            try
            {
                return System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(hBitmap, IntPtr.Zero, Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions());
            }
            finally
            {
                DeleteObject(hBitmap);
            }
        }

        [DllImport("gdi32.dll")]
        private static extern bool DeleteObject(IntPtr hObject);

        #region filtering
        private ICollectionView _iconView;
        private string _filterString;

        public string FilterString
        {
            get
            {
                return _filterString;
            }

            set
            {
                _filterString = value;
                // Setting this before the constructor assigns _iconView would throw, since the
                // view is created last in the constructor.
                _iconView.Refresh();

            }
        }
        /// <summary>
        /// Keeps an item when its key contains the filter text. string.Contains compares ordinally
        /// and is case-sensitive: "arr" keeps "arrow_left" but drops "Arrow". An empty filter keeps
        /// every item.
        /// </summary>
        private bool IconFilter(object item)
        {
            var iconItem = item as IconClass;
            if (_filterString == null) { return true;} // we want to leave it be before the user types anything
            return iconItem.filename.Contains(_filterString);
        }
        #endregion
        #region INotifyPropertyChanged Members
        public event PropertyChangedEventHandler PropertyChanged;
        private void NotifyPropertyChanged(string info)
        {
            if (PropertyChanged != null)
            {
            PropertyChanged(this, new PropertyChangedEventArgs(info));
        }
        }
        #endregion

        /// <summary>
        /// AddedItems is empty when the selection is cleared, so indexing it throws. That
        /// exception, and any clipboard failure, is caught and ignored so the window stays usable.
        /// </summary>
        private void lvwIcons_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            try
            {
                Clipboard.SetText(((IconClass)e.AddedItems[0]).filename);
            }
            catch
            {
            }
        }

        /// <summary>
        /// The filter is applied only when the button is clicked, not on each keystroke.
        /// </summary>
        private void btnFilter_Click(object sender, RoutedEventArgs e)
        {
            FilterString = txtFilter.Text;
        }
    }
    public class Icon
    {
        /// <summary>
        /// shows the icon preview dialog
        /// </summary>
        public static void ShowIconPreview()
        {
            IconPreview inst = new IconPreview();
            // ShowDialog blocks the caller until the window is closed.
            inst.ShowDialog();
        }
        /// <summary>
        /// gets usable .PNG .BMP .ICO 
        /// </summary>
        public static System.Windows.Media.Imaging.BitmapSource GetIcon(string name)
        {
            // Extensions are tried in a fixed order and the first image that loads wins. For
            // "save", with both save.png and save.ico present, the png is returned. If none loads,
            // the result is null.
            System.Windows.Media.Imaging.BitmapSource val;
            val = TryGetIconFromRessource(name + ".png");
            if (val != null) return val;
            val = Icon.TryGetIconFromRessource(name + ".bmp");
            if (val != null) return val;
            val = TryGetIconFromRessource(name + ".ico");
            if (val != null) return val;
            val = Icon.TryGetIconFromRessource(name + ".gif");
            if (val != null) return val;
            val = TryGetIconFromRessource(name + ".jpg");
            if (val != null) return val;
            val = TryGetIconFromRessource(name + ".jpeg");
            if (val != null) return val;
            val = TryGetIconFromRessource(name + ".wmp");
            if (val != null) return val;
            return null;
        }

        public static System.Windows.Media.Imaging.BitmapSource GetIcon(string name, string extension)
        {
            // The extension is appended as given, so it must include the dot, as in ".png".
            return TryGetIconFromRessource(name + extension);
        }

        public static System.Windows.Media.Imaging.BitmapSource TryGetIconFromRessource(string name)
        {
            try
            {
                // The pack URI looks under the Resources folder of the altatec.Icon assembly, not
                // the calling application.
                return System.Windows.Media.Imaging.BitmapFrame.Create(
                    new Uri("pack://application:,,,/altatec.Icon;component/Resources/" + name));
            }
            catch (Exception)
            {
                // Any failure, whether a missing resource or an image that cannot be decoded,
                // becomes null, which lets GetIcon move on to the next extension.
                return null;
            }
        }

    }


}
