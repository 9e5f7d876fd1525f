// Stands in for Telerik UI for WPF (RadRibbonView and its parts), which is not served here.
// The ribbon is a WPF TabControl: its tabs are TabItems holding groups; the backstage is a TabControl shown over it.
using System;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Data;
using System.Windows.Input;
using System.Windows.Markup;
using System.Windows.Media;
using Telerik.Windows;

namespace Telerik.Windows.Controls
{
    public delegate void RadSelectionChangedEventHandler(object sender, RadSelectionChangedEventArgs e);

    public class RadRibbonView : TabControl
    {
        public static new readonly RoutedEvent SelectionChangedEvent = EventManager.RegisterRoutedEvent(
            "SelectionChanged", RoutingStrategy.Bubble, typeof(RadSelectionChangedEventHandler), typeof(RadRibbonView));
        public static readonly RoutedEvent MinimizedChangedEvent = EventManager.RegisterRoutedEvent(
            "MinimizedChanged", RoutingStrategy.Bubble, typeof(RadRoutedEventHandler), typeof(RadRibbonView));
        public static readonly RoutedEvent ApplicationMenuOpenStateChangedEvent = EventManager.RegisterRoutedEvent(
            "ApplicationMenuOpenStateChanged", RoutingStrategy.Bubble, typeof(RadRoutedEventHandler), typeof(RadRibbonView));

        public static readonly DependencyProperty BackstageProperty = Register("Backstage", typeof(RadRibbonBackstage), null);
        public static readonly DependencyProperty IsBackstageOpenProperty = DependencyProperty.Register(
            "IsBackstageOpen", typeof(bool), typeof(RadRibbonView), new FrameworkPropertyMetadata(false, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault));
        public static readonly DependencyProperty ApplicationMenuProperty = Register("ApplicationMenu", typeof(object), null);
        public static readonly DependencyProperty IsApplicationMenuOpenProperty = DependencyProperty.Register(
            "IsApplicationMenuOpen", typeof(bool), typeof(RadRibbonView), new FrameworkPropertyMetadata(false, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                (d, e) => ((RadRibbonView)d).RaiseEvent(new RadRoutedEventArgs(ApplicationMenuOpenStateChangedEvent, d))));
        public static readonly DependencyProperty ApplicationButtonProperty = Register("ApplicationButton", typeof(object), null);
        public static readonly DependencyProperty ApplicationButtonContentProperty = Register("ApplicationButtonContent", typeof(object), null);
        public static readonly DependencyProperty ApplicationButtonContentTemplateProperty = Register("ApplicationButtonContentTemplate", typeof(DataTemplate), null);
        public static readonly DependencyProperty ApplicationButtonVisibilityProperty = Register("ApplicationButtonVisibility", typeof(Visibility), Visibility.Visible);
        public static readonly DependencyProperty ApplicationNameProperty = Register("ApplicationName", typeof(string), null);
        public static readonly DependencyProperty QuickAccessToolBarProperty = Register("QuickAccessToolBar", typeof(QuickAccessToolBar), null);
        public static readonly DependencyProperty IsQuickAccessToolBarVisibleProperty = Register("IsQuickAccessToolBarVisible", typeof(bool), true);
        public static readonly DependencyProperty IsContextualTabAreaVisibleProperty = Register("IsContextualTabAreaVisible", typeof(bool), true);
        public static readonly DependencyProperty MinimizationButtonVisibilityProperty = Register("MinimizationButtonVisibility", typeof(Visibility), Visibility.Collapsed);
        public static readonly DependencyProperty CanUserCloseTabsProperty = Register("CanUserCloseTabs", typeof(bool), false);
        public static readonly DependencyProperty IsMinimizedProperty = DependencyProperty.Register(
            "IsMinimized", typeof(bool), typeof(RadRibbonView), new FrameworkPropertyMetadata(false, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                (d, e) => ((RadRibbonView)d).RaiseEvent(new RadRoutedEventArgs(MinimizedChangedEvent, d))));

        private static DependencyProperty Register(string name, Type type, object value) =>
            DependencyProperty.Register(name, type, typeof(RadRibbonView), new PropertyMetadata(value));

        static RadRibbonView()
        {
            TemplateProperty.OverrideMetadata(typeof(RadRibbonView), new FrameworkPropertyMetadata(CreateTemplate()));
        }

        public RadRibbonBackstage Backstage { get => (RadRibbonBackstage)GetValue(BackstageProperty); set => SetValue(BackstageProperty, value); }
        public bool IsBackstageOpen { get => (bool)GetValue(IsBackstageOpenProperty); set => SetValue(IsBackstageOpenProperty, value); }
        public object ApplicationMenu { get => GetValue(ApplicationMenuProperty); set => SetValue(ApplicationMenuProperty, value); }
        public bool IsApplicationMenuOpen { get => (bool)GetValue(IsApplicationMenuOpenProperty); set => SetValue(IsApplicationMenuOpenProperty, value); }
        public object ApplicationButton { get => GetValue(ApplicationButtonProperty); set => SetValue(ApplicationButtonProperty, value); }
        public object ApplicationButtonContent { get => GetValue(ApplicationButtonContentProperty); set => SetValue(ApplicationButtonContentProperty, value); }
        public DataTemplate ApplicationButtonContentTemplate { get => (DataTemplate)GetValue(ApplicationButtonContentTemplateProperty); set => SetValue(ApplicationButtonContentTemplateProperty, value); }
        public Visibility ApplicationButtonVisibility { get => (Visibility)GetValue(ApplicationButtonVisibilityProperty); set => SetValue(ApplicationButtonVisibilityProperty, value); }
        public string ApplicationName { get => (string)GetValue(ApplicationNameProperty); set => SetValue(ApplicationNameProperty, value); }
        public QuickAccessToolBar QuickAccessToolBar { get => (QuickAccessToolBar)GetValue(QuickAccessToolBarProperty); set => SetValue(QuickAccessToolBarProperty, value); }
        public bool IsQuickAccessToolBarVisible { get => (bool)GetValue(IsQuickAccessToolBarVisibleProperty); set => SetValue(IsQuickAccessToolBarVisibleProperty, value); }
        public bool IsContextualTabAreaVisible { get => (bool)GetValue(IsContextualTabAreaVisibleProperty); set => SetValue(IsContextualTabAreaVisibleProperty, value); }
        public Visibility MinimizationButtonVisibility { get => (Visibility)GetValue(MinimizationButtonVisibilityProperty); set => SetValue(MinimizationButtonVisibilityProperty, value); }
        public bool CanUserCloseTabs { get => (bool)GetValue(CanUserCloseTabsProperty); set => SetValue(CanUserCloseTabsProperty, value); }
        /// <summary>While minimized only the tab headers show.</summary>
        public bool IsMinimized { get => (bool)GetValue(IsMinimizedProperty); set => SetValue(IsMinimizedProperty, value); }

        public new event RadSelectionChangedEventHandler SelectionChanged { add => AddHandler(SelectionChangedEvent, value); remove => RemoveHandler(SelectionChangedEvent, value); }
        public event RadRoutedEventHandler MinimizedChanged { add => AddHandler(MinimizedChangedEvent, value); remove => RemoveHandler(MinimizedChangedEvent, value); }
        public event RadRoutedEventHandler ApplicationMenuOpenStateChanged { add => AddHandler(ApplicationMenuOpenStateChangedEvent, value); remove => RemoveHandler(ApplicationMenuOpenStateChangedEvent, value); }

        protected override DependencyObject GetContainerForItemOverride() => new RadRibbonTab();
        protected override bool IsItemItsOwnContainerOverride(object item) => item is TabItem;

        protected override void OnSelectionChanged(SelectionChangedEventArgs e)
        {
            base.OnSelectionChanged(e);
            if (e.OriginalSource == this)
                RaiseEvent(new RadSelectionChangedEventArgs(SelectionChangedEvent, e.RemovedItems, e.AddedItems));
        }

        /// <summary>The application button opens the backstage when there is one, the application menu otherwise.</summary>
        internal void ToggleApplicationButton()
        {
            if (Backstage != null) IsBackstageOpen = !IsBackstageOpen;
            else IsApplicationMenuOpen = !IsApplicationMenuOpen;
        }

        private static ControlTemplate CreateTemplate()
        {
            var root = new FrameworkElementFactory(typeof(Grid));

            var dock = new FrameworkElementFactory(typeof(DockPanel));
            var top = new FrameworkElementFactory(typeof(StackPanel));
            top.SetValue(StackPanel.OrientationProperty, Orientation.Horizontal);
            top.SetValue(DockPanel.DockProperty, Dock.Top);

            var appButton = new FrameworkElementFactory(typeof(RibbonApplicationButtonHost));
            appButton.SetBinding(ContentControl.ContentProperty, new Binding("ApplicationButton") { RelativeSource = RelativeSource.TemplatedParent, TargetNullValue = null });
            appButton.SetBinding(RibbonApplicationButtonHost.FallbackContentProperty, new Binding("ApplicationButtonContent") { RelativeSource = RelativeSource.TemplatedParent });
            appButton.SetBinding(ContentControl.ContentTemplateProperty, new Binding("ApplicationButtonContentTemplate") { RelativeSource = RelativeSource.TemplatedParent });
            appButton.SetBinding(VisibilityProperty, new Binding("ApplicationButtonVisibility") { RelativeSource = RelativeSource.TemplatedParent });
            top.AppendChild(appButton);

            var quick = new FrameworkElementFactory(typeof(ContentPresenter));
            quick.SetBinding(ContentPresenter.ContentProperty, new Binding("QuickAccessToolBar") { RelativeSource = RelativeSource.TemplatedParent });
            quick.SetBinding(VisibilityProperty, new Binding("IsQuickAccessToolBarVisible") { RelativeSource = RelativeSource.TemplatedParent, Converter = new BooleanToVisibilityConverter() });
            top.AppendChild(quick);

            var title = new FrameworkElementFactory(typeof(TextBlock));
            title.SetBinding(TextBlock.TextProperty, new Binding("ApplicationName") { RelativeSource = RelativeSource.TemplatedParent });
            title.SetValue(FrameworkElement.MarginProperty, new Thickness(8, 2, 8, 2));
            title.SetValue(FrameworkElement.VerticalAlignmentProperty, VerticalAlignment.Center);
            top.AppendChild(title);

            var tabs = new FrameworkElementFactory(typeof(TabPanel));
            tabs.SetValue(Panel.IsItemsHostProperty, true);
            top.AppendChild(tabs);
            dock.AppendChild(top);

            var content = new FrameworkElementFactory(typeof(Border));
            content.SetBinding(Border.BackgroundProperty, new Binding("Background") { RelativeSource = RelativeSource.TemplatedParent });
            content.SetBinding(Border.BorderBrushProperty, new Binding("BorderBrush") { RelativeSource = RelativeSource.TemplatedParent });
            content.SetBinding(Border.BorderThicknessProperty, new Binding("BorderThickness") { RelativeSource = RelativeSource.TemplatedParent });
            content.SetBinding(VisibilityProperty, new Binding("IsMinimized") { RelativeSource = RelativeSource.TemplatedParent, Converter = new InverseVisibilityConverter() });
            var selected = new FrameworkElementFactory(typeof(ContentPresenter));
            selected.SetValue(ContentPresenter.ContentSourceProperty, "SelectedContent");
            content.AppendChild(selected);
            dock.AppendChild(content);
            root.AppendChild(dock);

            var menuPopup = new FrameworkElementFactory(typeof(Popup));
            menuPopup.SetValue(Popup.StaysOpenProperty, false);
            menuPopup.SetValue(Popup.PlacementProperty, PlacementMode.Bottom);
            menuPopup.SetBinding(Popup.IsOpenProperty, new Binding("IsApplicationMenuOpen") { RelativeSource = RelativeSource.TemplatedParent, Mode = BindingMode.TwoWay });
            var menu = new FrameworkElementFactory(typeof(ContentPresenter));
            menu.SetBinding(ContentPresenter.ContentProperty, new Binding("ApplicationMenu") { RelativeSource = RelativeSource.TemplatedParent });
            menuPopup.AppendChild(menu);
            root.AppendChild(menuPopup);

            var backstage = new FrameworkElementFactory(typeof(ContentPresenter));
            backstage.SetBinding(ContentPresenter.ContentProperty, new Binding("Backstage") { RelativeSource = RelativeSource.TemplatedParent });
            backstage.SetBinding(VisibilityProperty, new Binding("IsBackstageOpen") { RelativeSource = RelativeSource.TemplatedParent, Converter = new BooleanToVisibilityConverter() });
            root.AppendChild(backstage);

            return new ControlTemplate(typeof(RadRibbonView)) { VisualTree = root };
        }

        private sealed class InverseVisibilityConverter : IValueConverter
        {
            public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture) => value is bool b && b ? Visibility.Collapsed : Visibility.Visible;
            public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture) => value is Visibility v && v != Visibility.Visible;
        }
    }

    /// <summary>Shows the ribbon's application button (or its ApplicationButtonContent) and toggles backstage or menu on click.</summary>
    public class RibbonApplicationButtonHost : Button
    {
        public static readonly DependencyProperty FallbackContentProperty = DependencyProperty.Register(
            "FallbackContent", typeof(object), typeof(RibbonApplicationButtonHost), new PropertyMetadata(null, (d, e) =>
            {
                var host = (RibbonApplicationButtonHost)d;
                if (host.Content == null) host.Content = e.NewValue;
            }));

        public object FallbackContent { get => GetValue(FallbackContentProperty); set => SetValue(FallbackContentProperty, value); }

        protected override void OnClick()
        {
            base.OnClick();
            this.ParentOfType<RadRibbonView>()?.ToggleApplicationButton();
        }
    }

    /// <summary>The element given as RadRibbonView.ApplicationButton.</summary>
    public class ApplicationButton : ContentControl { }

    public class QuickAccessToolBar : ItemsControl
    {
        static QuickAccessToolBar()
        {
            var panel = new FrameworkElementFactory(typeof(StackPanel));
            panel.SetValue(StackPanel.OrientationProperty, Orientation.Horizontal);
            ItemsPanelProperty.OverrideMetadata(typeof(QuickAccessToolBar), new FrameworkPropertyMetadata(new ItemsPanelTemplate(panel)));
        }
    }

    /// <summary>A ribbon tab: a TabItem whose content is its groups laid out side by side.</summary>
    [ContentProperty("Items")]
    public class RadRibbonTab : TabItem
    {
        private readonly ItemsControl host;

        public RadRibbonTab()
        {
            var panel = new FrameworkElementFactory(typeof(StackPanel));
            panel.SetValue(StackPanel.OrientationProperty, Orientation.Horizontal);
            host = new ItemsControl { ItemsPanel = new ItemsPanelTemplate(panel) };
            Content = host;
        }

        public ItemCollection Items => host.Items;
    }

    public class RibbonTabHeader : ContentControl
    {
        public static readonly DependencyProperty HeaderProperty = DependencyProperty.Register(
            "Header", typeof(object), typeof(RibbonTabHeader), new PropertyMetadata(null, (d, e) => ((RibbonTabHeader)d).Compose()));
        public static readonly DependencyProperty IconProperty = DependencyProperty.Register(
            "Icon", typeof(ImageSource), typeof(RibbonTabHeader), new PropertyMetadata(null, (d, e) => ((RibbonTabHeader)d).Compose()));

        public object Header { get => GetValue(HeaderProperty); set => SetValue(HeaderProperty, value); }
        public ImageSource Icon { get => (ImageSource)GetValue(IconProperty); set => SetValue(IconProperty, value); }

        private void Compose()
        {
            var panel = new StackPanel { Orientation = Orientation.Horizontal };
            if (Icon != null) panel.Children.Add(new Image { Source = Icon, Width = 16, Height = 16, Margin = new Thickness(0, 0, 4, 0) });
            panel.Children.Add(new ContentPresenter { Content = Header, VerticalAlignment = VerticalAlignment.Center });
            Content = panel;
        }
    }

    public enum RibbonGroupVariant { Large, Medium, Small, Collapsed }

    public class GroupVariant : DependencyObject
    {
        public RibbonGroupVariant Variant { get; set; }
        public int Priority { get; set; }
    }

    /// <summary>A group of ribbon controls with its header underneath.</summary>
    public class RadRibbonGroup : HeaderedItemsControl
    {
        static RadRibbonGroup()
        {
            var panel = new FrameworkElementFactory(typeof(WrapPanel));
            panel.SetValue(WrapPanel.OrientationProperty, Orientation.Vertical);
            ItemsPanelProperty.OverrideMetadata(typeof(RadRibbonGroup), new FrameworkPropertyMetadata(new ItemsPanelTemplate(panel)));

            var border = new FrameworkElementFactory(typeof(Border));
            border.SetValue(Border.BorderBrushProperty, Brushes.LightGray);
            border.SetValue(Border.BorderThicknessProperty, new Thickness(0, 0, 1, 0));
            border.SetBinding(Border.PaddingProperty, new Binding("Padding") { RelativeSource = RelativeSource.TemplatedParent });
            border.SetBinding(Border.BackgroundProperty, new Binding("Background") { RelativeSource = RelativeSource.TemplatedParent });
            var dock = new FrameworkElementFactory(typeof(DockPanel));
            var header = new FrameworkElementFactory(typeof(ContentPresenter));
            header.SetValue(ContentPresenter.ContentSourceProperty, "Header");
            header.SetValue(DockPanel.DockProperty, Dock.Bottom);
            header.SetValue(FrameworkElement.HorizontalAlignmentProperty, HorizontalAlignment.Center);
            dock.AppendChild(header);
            dock.AppendChild(new FrameworkElementFactory(typeof(ItemsPresenter)));
            border.AppendChild(dock);
            TemplateProperty.OverrideMetadata(typeof(RadRibbonGroup), new FrameworkPropertyMetadata(new ControlTemplate(typeof(RadRibbonGroup)) { VisualTree = border }));
        }

        public ObservableCollection<GroupVariant> Variants { get; } = new ObservableCollection<GroupVariant>();
    }

    /// <summary>A ribbon button: LargeImage (or SmallImage) above its Header/Text.</summary>
    public class RadRibbonButton : RadButton
    {
        public static readonly DependencyProperty HeaderProperty = DependencyProperty.Register(
            "Header", typeof(object), typeof(RadRibbonButton), new PropertyMetadata(null, (d, e) => ((RadRibbonButton)d).Compose()));
        public static readonly DependencyProperty TextProperty = DependencyProperty.Register(
            "Text", typeof(string), typeof(RadRibbonButton), new PropertyMetadata(null, (d, e) => ((RadRibbonButton)d).Compose()));
        public static readonly DependencyProperty LargeImageProperty = DependencyProperty.Register(
            "LargeImage", typeof(ImageSource), typeof(RadRibbonButton), new PropertyMetadata(null, (d, e) => ((RadRibbonButton)d).Compose()));
        public static readonly DependencyProperty SmallImageProperty = DependencyProperty.Register(
            "SmallImage", typeof(ImageSource), typeof(RadRibbonButton), new PropertyMetadata(null, (d, e) => ((RadRibbonButton)d).Compose()));

        public object Header { get => GetValue(HeaderProperty); set => SetValue(HeaderProperty, value); }
        public string Text { get => (string)GetValue(TextProperty); set => SetValue(TextProperty, value); }
        public ImageSource LargeImage { get => (ImageSource)GetValue(LargeImageProperty); set => SetValue(LargeImageProperty, value); }
        public ImageSource SmallImage { get => (ImageSource)GetValue(SmallImageProperty); set => SetValue(SmallImageProperty, value); }

        private void Compose()
        {
            if (ReadLocalValue(ContentProperty) != DependencyProperty.UnsetValue && !(Content is StackPanel)) return;
            var panel = new StackPanel();
            var image = LargeImage ?? SmallImage;
            if (image != null) panel.Children.Add(new Image { Source = image, Width = LargeImage != null ? 32 : 16, Height = LargeImage != null ? 32 : 16 });
            var text = Header ?? Text;
            if (text != null) panel.Children.Add(new ContentPresenter { Content = text, HorizontalAlignment = HorizontalAlignment.Center });
            Content = panel;
        }
    }

    public class RadRibbonToggleButton : RadToggleButton { }

    public class RadRibbonComboBox : RadComboBox { }

    /// <summary>The backstage: a TabControl with its items listed on the left.</summary>
    public class RadRibbonBackstage : TabControl
    {
        public RadRibbonBackstage()
        {
            TabStripPlacement = Dock.Left;
        }

        protected override DependencyObject GetContainerForItemOverride() => new RadRibbonBackstageItem();
        protected override bool IsItemItsOwnContainerOverride(object item) => item is TabItem;
    }

    public class RadRibbonBackstageItem : TabItem
    {
        public static readonly RoutedEvent ClickEvent = EventManager.RegisterRoutedEvent(
            "Click", RoutingStrategy.Bubble, typeof(RadRoutedEventHandler), typeof(RadRibbonBackstageItem));
        public static readonly DependencyProperty IsDefaultProperty = DependencyProperty.Register(
            "IsDefault", typeof(bool), typeof(RadRibbonBackstageItem), new PropertyMetadata(false, OnIsDefaultChanged));
        public static readonly DependencyProperty IsSelectableProperty = DependencyProperty.Register(
            "IsSelectable", typeof(bool), typeof(RadRibbonBackstageItem), new PropertyMetadata(true));

        public event RadRoutedEventHandler Click { add => AddHandler(ClickEvent, value); remove => RemoveHandler(ClickEvent, value); }

        /// <summary>Selected whenever the backstage opens.</summary>
        public bool IsDefault { get => (bool)GetValue(IsDefaultProperty); set => SetValue(IsDefaultProperty, value); }
        /// <summary>False for items that only run their Click (such as "close").</summary>
        public bool IsSelectable { get => (bool)GetValue(IsSelectableProperty); set => SetValue(IsSelectableProperty, value); }

        protected override void OnMouseLeftButtonDown(MouseButtonEventArgs e)
        {
            RaiseEvent(new RadRoutedEventArgs(ClickEvent, this));
            if (!IsSelectable) { e.Handled = true; return; }
            base.OnMouseLeftButtonDown(e);
        }

        private static void OnIsDefaultChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var item = (RadRibbonBackstageItem)d;
            if ((bool)e.NewValue && item.IsSelectable) item.IsSelected = true;
        }
    }

    public class BackstageTabItem : RadRibbonBackstageItem { }

    public class RadRibbonApplicationMenu : Menu
    {
        static RadRibbonApplicationMenu()
        {
            var panel = new FrameworkElementFactory(typeof(StackPanel));
            ItemsPanelProperty.OverrideMetadata(typeof(RadRibbonApplicationMenu), new FrameworkPropertyMetadata(new ItemsPanelTemplate(panel)));
        }

        protected override DependencyObject GetContainerForItemOverride() => new RadRibbonApplicationMenuItem();
        protected override bool IsItemItsOwnContainerOverride(object item) => item is MenuItem || item is Separator;
    }

    public class RadRibbonApplicationMenuItem : RadMenuItem
    {
        protected override void OnClick()
        {
            base.OnClick();
            var ribbon = this.ParentOfType<RadRibbonView>();
            if (ribbon != null) ribbon.IsApplicationMenuOpen = false;
        }
    }

    public class RadRibbonApplicationMenuSeparator : Separator { }

    /// <summary>The application menu's panel (set as RadRibbonView.ApplicationMenu): shows its content, e.g. a backstage.</summary>
    public class ApplicationMenu : ContentControl
    {
        public static readonly DependencyProperty ShowFooterProperty = DependencyProperty.Register(
            "ShowFooter", typeof(bool), typeof(ApplicationMenu), new PropertyMetadata(false));
        public bool ShowFooter { get => (bool)GetValue(ShowFooterProperty); set => SetValue(ShowFooterProperty, value); }
    }

    /// <summary>Attached: the style of the screen tips (tooltips) of an element.</summary>
    public static class ScreenTip
    {
        public static readonly DependencyProperty StyleProperty = DependencyProperty.RegisterAttached(
            "Style", typeof(Style), typeof(ScreenTip), new PropertyMetadata(null, OnStyleChanged));

        public static Style GetStyle(DependencyObject element) => (Style)element.GetValue(StyleProperty);
        public static void SetStyle(DependencyObject element, Style value) => element.SetValue(StyleProperty, value);

        private static void OnStyleChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            if (d is FrameworkElement fe && e.NewValue is Style style && style.TargetType != null && typeof(ToolTip).IsAssignableFrom(style.TargetType))
                fe.Resources[typeof(ToolTip)] = style;
        }
    }
}
