// Stand-in for gong-wpf-dragdrop (GongSolutions.Wpf.DragDrop), not served here: the attached properties
// IsDragSource / IsDropTarget / DropHandler and the drop target interface that 024_InfoCenterNET uses.
// A drag carries the data item of the entry under the mouse; a drop hands DragOver and Drop to DropHandler,
// or else to the DataContext of the target control when it is an IDropTarget.
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;

namespace GongSolutions.Wpf.DragDrop
{
    public enum DropTargetAdorners { None, Highlight, Insert }

    public interface IDropInfo
    {
        object Data { get; }
        object TargetItem { get; }
        DropTargetAdorners DropTargetAdorner { get; set; }
        DragDropEffects Effects { get; set; }
    }

    public interface IDropTarget
    {
        void DragOver(IDropInfo dropInfo);
        void Drop(IDropInfo dropInfo);
    }

    public class DropInfo : IDropInfo
    {
        public DropInfo(object data, object targetItem) { Data = data; TargetItem = targetItem; }
        public object Data { get; private set; }
        public object TargetItem { get; private set; }
        public DropTargetAdorners DropTargetAdorner { get; set; }
        public DragDropEffects Effects { get; set; }
    }

    public static class DragDrop
    {
        public static readonly DependencyProperty IsDragSourceProperty = DependencyProperty.RegisterAttached(
            "IsDragSource", typeof(bool), typeof(DragDrop), new UIPropertyMetadata(false, IsDragSourceChanged));
        public static readonly DependencyProperty IsDropTargetProperty = DependencyProperty.RegisterAttached(
            "IsDropTarget", typeof(bool), typeof(DragDrop), new UIPropertyMetadata(false, IsDropTargetChanged));
        public static readonly DependencyProperty DropHandlerProperty = DependencyProperty.RegisterAttached(
            "DropHandler", typeof(IDropTarget), typeof(DragDrop));

        public static bool GetIsDragSource(UIElement target) { return (bool)target.GetValue(IsDragSourceProperty); }
        public static void SetIsDragSource(UIElement target, bool value) { target.SetValue(IsDragSourceProperty, value); }
        public static bool GetIsDropTarget(UIElement target) { return (bool)target.GetValue(IsDropTargetProperty); }
        public static void SetIsDropTarget(UIElement target, bool value) { target.SetValue(IsDropTargetProperty, value); }
        public static IDropTarget GetDropHandler(UIElement target) { return (IDropTarget)target.GetValue(DropHandlerProperty); }
        public static void SetDropHandler(UIElement target, IDropTarget value) { target.SetValue(DropHandlerProperty, value); }

        private static object dragData;
        private static Point dragStart;

        private static void IsDragSourceChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var element = (UIElement)d;
            element.PreviewMouseLeftButtonDown -= Source_PreviewMouseLeftButtonDown;
            element.PreviewMouseMove -= Source_PreviewMouseMove;
            if ((bool)e.NewValue)
            {
                element.PreviewMouseLeftButtonDown += Source_PreviewMouseLeftButtonDown;
                element.PreviewMouseMove += Source_PreviewMouseMove;
            }
        }

        private static void IsDropTargetChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var element = (UIElement)d;
            element.AllowDrop = (bool)e.NewValue;
            element.PreviewDragOver -= Target_PreviewDragOver;
            element.PreviewDrop -= Target_PreviewDrop;
            if ((bool)e.NewValue)
            {
                element.PreviewDragOver += Target_PreviewDragOver;
                element.PreviewDrop += Target_PreviewDrop;
            }
        }

        /// <summary>The data item of the nearest item container (tree or list entry) above the element, or null.</summary>
        private static object ItemUnder(object originalSource)
        {
            var d = originalSource as DependencyObject;
            while (d != null && !(d is TreeViewItem) && !(d is ListBoxItem))
                d = d is Visual ? VisualTreeHelper.GetParent(d) : LogicalTreeHelper.GetParent(d);
            return d == null ? null : ((FrameworkElement)d).DataContext;
        }

        private static void Source_PreviewMouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            dragStart = e.GetPosition((IInputElement)sender);
            dragData = ItemUnder(e.OriginalSource);
        }

        private static void Source_PreviewMouseMove(object sender, MouseEventArgs e)
        {
            if (dragData == null || e.LeftButton != MouseButtonState.Pressed)
                return;
            Vector moved = e.GetPosition((IInputElement)sender) - dragStart;
            if (System.Math.Abs(moved.X) < SystemParameters.MinimumHorizontalDragDistance && System.Math.Abs(moved.Y) < SystemParameters.MinimumVerticalDragDistance)
                return;
            object data = dragData;
            dragData = null;
            System.Windows.DragDrop.DoDragDrop((DependencyObject)sender, new DataObject(typeof(DropInfo), new DropInfo(data, null)), DragDropEffects.Move | DragDropEffects.Copy);
        }

        private static DropInfo CreateDropInfo(object sender, DragEventArgs e, out IDropTarget handler)
        {
            handler = null;
            var dragged = e.Data.GetData(typeof(DropInfo)) as DropInfo;
            if (dragged == null)
                return null;
            var element = (UIElement)sender;
            handler = GetDropHandler(element) ?? (element as FrameworkElement)?.DataContext as IDropTarget;
            return new DropInfo(dragged.Data, ItemUnder(e.OriginalSource));
        }

        private static void Target_PreviewDragOver(object sender, DragEventArgs e)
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

        private static void Target_PreviewDrop(object sender, DragEventArgs e)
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
