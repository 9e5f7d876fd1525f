using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace altatec.MVVM.DragDrop
{
    /// <summary>
    /// Attached properties that join an ItemsControl to drag and drop: IsDragSource starts a drag of the item
    /// under the mouse (DragInfo, filled by DragHandler or DefaultDragHandler); IsDropTarget hands DragOver
    /// and Drop to DropHandler, or else to the control's DataContext when it is an IDropTarget.
    /// </summary>
    public static class DragDrop
    {
        public static readonly DependencyProperty IsDragSourceProperty = DependencyProperty.RegisterAttached(
            "IsDragSource", typeof(bool), typeof(DragDrop), new UIPropertyMetadata(false, IsDragSourceChanged));
        public static readonly DependencyProperty IsDropTargetProperty = DependencyProperty.RegisterAttached(
            "IsDropTarget", typeof(bool), typeof(DragDrop), new UIPropertyMetadata(false, IsDropTargetChanged));
        public static readonly DependencyProperty DragHandlerProperty = DependencyProperty.RegisterAttached(
            "DragHandler", typeof(IDragSource), typeof(DragDrop));
        public static readonly DependencyProperty DropHandlerProperty = DependencyProperty.RegisterAttached(
            "DropHandler", typeof(IDropTarget), typeof(DragDrop));

        public static bool GetIsDragSource(UIElement target) { return (bool)target.GetValue(IsDragSourceProperty); }
        public static void SetIsDragSource(UIElement target, bool value) { target.SetValue(IsDragSourceProperty, value); }
        public static bool GetIsDropTarget(UIElement target) { return (bool)target.GetValue(IsDropTargetProperty); }
        public static void SetIsDropTarget(UIElement target, bool value) { target.SetValue(IsDropTargetProperty, value); }
        public static IDragSource GetDragHandler(UIElement target) { return (IDragSource)target.GetValue(DragHandlerProperty); }
        public static void SetDragHandler(UIElement target, IDragSource value) { target.SetValue(DragHandlerProperty, value); }
        public static IDropTarget GetDropHandler(UIElement target) { return (IDropTarget)target.GetValue(DropHandlerProperty); }
        public static void SetDropHandler(UIElement target, IDropTarget value) { target.SetValue(DropHandlerProperty, value); }

        private static readonly IDragSource defaultDragHandler = new DefaultDragHandler();
        private static DragInfo dragInfo;
        private static Point dragStart;

        private static void IsDragSourceChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            UIElement element = (UIElement)d;
            element.PreviewMouseLeftButtonDown -= DragSource_PreviewMouseLeftButtonDown;
            element.PreviewMouseMove -= DragSource_PreviewMouseMove;
            if ((bool)e.NewValue)
            {
                element.PreviewMouseLeftButtonDown += DragSource_PreviewMouseLeftButtonDown;
                element.PreviewMouseMove += DragSource_PreviewMouseMove;
            }
        }

        private static void IsDropTargetChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            UIElement element = (UIElement)d;
            element.AllowDrop = (bool)e.NewValue;
            element.PreviewDragOver -= DropTarget_PreviewDragOver;
            element.PreviewDrop -= DropTarget_PreviewDrop;
            if ((bool)e.NewValue)
            {
                element.PreviewDragOver += DropTarget_PreviewDragOver;
                element.PreviewDrop += DropTarget_PreviewDrop;
            }
        }

        /// <summary>The data item of the entry of the ItemsControl that holds the element, or null.</summary>
        private static object ItemUnder(object sender, object originalSource)
        {
            ItemsControl itemsControl = sender as ItemsControl;
            DependencyObject element = originalSource as DependencyObject;
            if (itemsControl == null || element == null)
                return null;
            DependencyObject container = ItemsControl.ContainerFromElement(itemsControl, element);
            return container == null ? null : itemsControl.ItemContainerGenerator.ItemFromContainer(container);
        }

        private static void DragSource_PreviewMouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            dragStart = e.GetPosition((IInputElement)sender);
            object item = ItemUnder(sender, e.OriginalSource);
            dragInfo = item == null ? null : new DragInfo(new[] { item });
        }

        private static void DragSource_PreviewMouseMove(object sender, MouseEventArgs e)
        {
            if (dragInfo == null || e.LeftButton != MouseButtonState.Pressed)
                return;
            Vector moved = e.GetPosition((IInputElement)sender) - dragStart;
            if (System.Math.Abs(moved.X) < SystemParameters.MinimumHorizontalDragDistance && System.Math.Abs(moved.Y) < SystemParameters.MinimumVerticalDragDistance)
                return;

            DragInfo info = dragInfo;
            (GetDragHandler((UIElement)sender) ?? defaultDragHandler).StartDrag(info);
            if (info.Data != null && info.Effects != DragDropEffects.None)
                System.Windows.DragDrop.DoDragDrop((DependencyObject)sender, new DataObject(typeof(DragInfo), info), info.Effects);
            dragInfo = null;
        }

        private static DropInfo CreateDropInfo(object sender, DragEventArgs e, out IDropTarget handler)
        {
            handler = null;
            DragInfo info = e.Data.GetData(typeof(DragInfo)) as DragInfo;
            if (info == null)
                return null;
            UIElement element = (UIElement)sender;
            handler = GetDropHandler(element) ?? (element as FrameworkElement)?.DataContext as IDropTarget;
            return new DropInfo(info.Data, ItemUnder(sender, e.OriginalSource));
        }

        private static void DropTarget_PreviewDragOver(object sender, DragEventArgs e)
        {
            IDropTarget handler;
            DropInfo info = CreateDropInfo(sender, e, out handler);
            e.Effects = DragDropEffects.None;
            if (info != null && handler != null)
            {
                handler.DragOver(info);
                e.Effects = info.Effects;
            }
            e.Handled = true;
        }

        private static void DropTarget_PreviewDrop(object sender, DragEventArgs e)
        {
            IDropTarget handler;
            DropInfo info = CreateDropInfo(sender, e, out handler);
            if (info != null && handler != null)
            {
                handler.DragOver(info);
                if (info.Effects != DragDropEffects.None)
                    handler.Drop(info);
            }
            e.Handled = true;
        }
    }
}
