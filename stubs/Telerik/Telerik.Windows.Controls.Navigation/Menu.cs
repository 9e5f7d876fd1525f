// Stands in for Telerik UI for WPF (RadMenu, RadMenuItem, RadContextMenu), which is not served here.
// They are WPF Menu, MenuItem and ContextMenu; clicks come as RadRoutedEventArgs as the callers expect.
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Telerik.Windows;

namespace Telerik.Windows.Controls
{
    public class RadMenu : Menu
    {
        protected override DependencyObject GetContainerForItemOverride() => new RadMenuItem();
        protected override bool IsItemItsOwnContainerOverride(object item) => item is MenuItem || item is Separator;
    }

    public class RadMenuItem : MenuItem
    {
        public static new readonly RoutedEvent ClickEvent = EventManager.RegisterRoutedEvent(
            "Click", RoutingStrategy.Bubble, typeof(RadRoutedEventHandler), typeof(RadMenuItem));

        public static readonly DependencyProperty IsSeparatorProperty = DependencyProperty.Register(
            "IsSeparator", typeof(bool), typeof(RadMenuItem), new PropertyMetadata(false, OnIsSeparatorChanged));

        public new event RadRoutedEventHandler Click { add => AddHandler(ClickEvent, value); remove => RemoveHandler(ClickEvent, value); }

        /// <summary>Shown as a separator line instead of a clickable item.</summary>
        public bool IsSeparator { get => (bool)GetValue(IsSeparatorProperty); set => SetValue(IsSeparatorProperty, value); }

        protected override DependencyObject GetContainerForItemOverride() => new RadMenuItem();
        protected override bool IsItemItsOwnContainerOverride(object item) => item is MenuItem || item is Separator;

        /// <summary>Raises the Telerik Click (RadRoutedEventArgs), then lets the WPF menu item run its command and close the menu.</summary>
        protected override void OnClick()
        {
            RaiseEvent(new RadRoutedEventArgs(ClickEvent, this));
            base.OnClick();
        }

        private static void OnIsSeparatorChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var item = (RadMenuItem)d;
            if ((bool)e.NewValue)
            {
                item.Header = new Separator { MinWidth = 60 };
                item.IsHitTestVisible = false;
            }
            else
            {
                item.IsHitTestVisible = true;
            }
        }
    }

    public class RadContextMenu : ContextMenu
    {
        public static readonly RoutedEvent ItemClickEvent = EventManager.RegisterRoutedEvent(
            "ItemClick", RoutingStrategy.Bubble, typeof(RadRoutedEventHandler), typeof(RadContextMenu));
        public static readonly RoutedEvent OpeningEvent = EventManager.RegisterRoutedEvent(
            "Opening", RoutingStrategy.Bubble, typeof(RadRoutedEventHandler), typeof(RadContextMenu));

        /// <summary>Attached: the RadContextMenu of an element; set as the element's WPF ContextMenu.</summary>
        public static readonly DependencyProperty ContextMenuProperty = DependencyProperty.RegisterAttached(
            "ContextMenu", typeof(RadContextMenu), typeof(RadContextMenu), new PropertyMetadata(null, OnContextMenuChanged));

        private UIElement clickedElement;

        public RadContextMenu()
        {
            AddHandler(RadMenuItem.ClickEvent, new RadRoutedEventHandler((s, e) => RaiseEvent(new RadRoutedEventArgs(ItemClickEvent, e.OriginalSource))));
        }

        public event RadRoutedEventHandler ItemClick { add => AddHandler(ItemClickEvent, value); remove => RemoveHandler(ItemClickEvent, value); }
        public event RadRoutedEventHandler Opening { add => AddHandler(OpeningEvent, value); remove => RemoveHandler(OpeningEvent, value); }

        public static RadContextMenu GetContextMenu(DependencyObject element) => (RadContextMenu)element.GetValue(ContextMenuProperty);
        public static void SetContextMenu(DependencyObject element, RadContextMenu value) => element.SetValue(ContextMenuProperty, value);

        private static void OnContextMenuChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            if (d is FrameworkElement fe) fe.ContextMenu = (ContextMenu)e.NewValue;
            else if (d is FrameworkContentElement fce) fce.ContextMenu = (ContextMenu)e.NewValue;
        }

        /// <summary>The element under the mouse when the menu opened, or its nearest ancestor of type T.</summary>
        public T GetClickedElement<T>() where T : FrameworkElement
        {
            if (clickedElement is T found) return found;
            return clickedElement?.ParentOfType<T>();
        }

        protected override void OnOpened(RoutedEventArgs e)
        {
            clickedElement = Mouse.DirectlyOver as UIElement ?? PlacementTarget;
            var opening = new RadRoutedEventArgs(OpeningEvent, this);
            RaiseEvent(opening);
            if (opening.Handled)
            {
                IsOpen = false;
                return;
            }
            base.OnOpened(e);
        }

        protected override DependencyObject GetContainerForItemOverride() => new RadMenuItem();
        protected override bool IsItemItsOwnContainerOverride(object item) => item is MenuItem || item is Separator;
    }
}
