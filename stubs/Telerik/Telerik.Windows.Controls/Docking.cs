// Stands in for Telerik UI for WPF (RadDocking, RadSplitContainer, RadPaneGroup, RadPane), which is not served here.
// The docking layout is a DockPanel of split containers; a pane group is a TabControl of panes.
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;

namespace Telerik.Windows.Controls.Docking
{
    public enum DockState { DockedLeft, DockedBottom, DockedRight, DockedTop, FloatingDockable, FloatingOnly }
}

namespace Telerik.Windows.Controls
{
    using Telerik.Windows.Controls.Docking;

    [ContentProperty("Items")]
    public class RadDocking : ItemsControl
    {
        static RadDocking()
        {
            var panel = new FrameworkElementFactory(typeof(DockPanel));
            ItemsPanelProperty.OverrideMetadata(typeof(RadDocking), new FrameworkPropertyMetadata(new ItemsPanelTemplate(panel)));
        }

        protected override void PrepareContainerForItemOverride(DependencyObject element, object item)
        {
            base.PrepareContainerForItemOverride(element, item);
            if (item is RadSplitContainer split)
                DockPanel.SetDock(split, split.InitialPosition == DockState.DockedLeft ? Dock.Left
                    : split.InitialPosition == DockState.DockedRight ? Dock.Right
                    : split.InitialPosition == DockState.DockedBottom ? Dock.Bottom : Dock.Top);
        }
    }

    [ContentProperty("Items")]
    public class RadSplitContainer : ItemsControl
    {
        public static readonly DependencyProperty InitialPositionProperty = DependencyProperty.Register(
            "InitialPosition", typeof(DockState), typeof(RadSplitContainer), new PropertyMetadata(DockState.DockedLeft));
        public DockState InitialPosition { get => (DockState)GetValue(InitialPositionProperty); set => SetValue(InitialPositionProperty, value); }

        protected override bool IsItemItsOwnContainerOverride(object item) => item is UIElement;
    }

    public class RadPaneGroup : TabControl
    {
        protected override DependencyObject GetContainerForItemOverride() => new RadPane();
        protected override bool IsItemItsOwnContainerOverride(object item) => item is RadPane;
    }

    public class RadPane : TabItem
    {
        public static readonly DependencyProperty CanUserPinProperty = DependencyProperty.Register(
            "CanUserPin", typeof(bool), typeof(RadPane), new PropertyMetadata(true));
        public static readonly DependencyProperty ShowHeaderProperty = DependencyProperty.Register(
            "ShowHeader", typeof(bool), typeof(RadPane), new PropertyMetadata(true, (d, e) => ((RadPane)d).Visibility = (bool)e.NewValue ? Visibility.Visible : Visibility.Collapsed));

        public bool CanUserPin { get => (bool)GetValue(CanUserPinProperty); set => SetValue(CanUserPinProperty, value); }
        public bool ShowHeader { get => (bool)GetValue(ShowHeaderProperty); set => SetValue(ShowHeaderProperty, value); }

        /// <summary>The pane's view: the same as its Content.</summary>
        public object View { get => Content; set => Content = value; }
    }
}
