// Stands in for Telerik UI for WPF (RadTreeView drag and drop options), which is not served here.
// A RadTreeView with IsDragDropEnabled drags its selected item through DragDropManager; the payload carries
// TreeViewDragDropOptions under TreeViewDragDropOptions.Key, and a drop onto another item moves (or copies) it there.
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using Telerik.Windows.DragDrop;

namespace Telerik.Windows.Controls.TreeView
{
    public enum DropAction { Move, Copy, None }

    /// <summary>What a tree drag shows next to the cursor.</summary>
    public class TreeViewDragVisual : ContentControl
    {
        public static readonly DependencyProperty IsDropPossibleProperty = DependencyProperty.Register(
            "IsDropPossible", typeof(bool), typeof(TreeViewDragVisual), new PropertyMetadata(false));
        public bool IsDropPossible { get => (bool)GetValue(IsDropPossibleProperty); set => SetValue(IsDropPossibleProperty, value); }
    }

    public class TreeViewDragDropOptions
    {
        public const string Key = "TreeViewDragDropOptions";

        public IEnumerable<object> DraggedItems { get; set; } = new object[0];
        public RadTreeView DragSourceTree { get; set; }
        public RadTreeViewItem DropTargetItem { get; set; }
        public DropAction DropAction { get; set; } = DropAction.Move;
        public object DragVisual { get; set; }

        /// <summary>Shows the current drop action on the drag visual.</summary>
        public void UpdateDragVisual()
        {
            if (DragVisual is TreeViewDragVisual visual)
                visual.Content = DropAction + ": " + string.Join(", ", DraggedItems.Select(i => (i as HeaderedItemsControl)?.Header ?? i));
        }
    }
}

namespace Telerik.Windows.Controls
{
    using Telerik.Windows.Controls.TreeView;

    public partial class RadTreeView
    {
        private bool dragHooked;

        /// <summary>Hooks the tree into DragDropManager once IsDragDropEnabled is set.</summary>
        protected override void OnPropertyChanged(DependencyPropertyChangedEventArgs e)
        {
            base.OnPropertyChanged(e);
            if (e.Property != IsDragDropEnabledProperty || !(bool)e.NewValue || dragHooked) return;
            dragHooked = true;
            DragDropManager.AddDragInitializeHandler(this, OnTreeDragInitialize);
            DragDropManager.AddDragOverHandler(this, OnTreeDragOver);
            DragDropManager.AddDropHandler(this, OnTreeDrop);
        }

        private void OnTreeDragInitialize(object sender, DragInitializeEventArgs e)
        {
            if (!IsDragDropEnabled || SelectedItem == null) { e.Cancel = true; return; }
            var options = new TreeViewDragDropOptions { DraggedItems = new[] { SelectedItem }, DragSourceTree = this, DragVisual = new TreeViewDragVisual() };
            options.UpdateDragVisual();
            var payload = DragDropPayloadManager.GeneratePayload(null);
            payload.SetData(TreeViewDragDropOptions.Key, options);
            e.Data = payload;
            e.DragVisual = options.DragVisual;
            e.AllowedEffects = DragDropEffects.Move | DragDropEffects.Copy;
        }

        private void OnTreeDragOver(object sender, Telerik.Windows.DragDrop.DragEventArgs e)
        {
            if (!(DragDropPayloadManager.GetDataFromObject(e.Data, TreeViewDragDropOptions.Key) is TreeViewDragDropOptions options)) return;
            options.DropTargetItem = (e.OriginalSource as DependencyObject)?.ParentOfType<RadTreeViewItem>();
            if (options.DropAction == DropAction.None) e.Effects = DragDropEffects.None;
        }

        private void OnTreeDrop(object sender, Telerik.Windows.DragDrop.DragEventArgs e)
        {
            if (e.Handled || !(DragDropPayloadManager.GetDataFromObject(e.Data, TreeViewDragDropOptions.Key) is TreeViewDragDropOptions options)) return;
            if (options.DropAction == DropAction.None) return;
            var target = (e.OriginalSource as DependencyObject)?.ParentOfType<RadTreeViewItem>();
            IList targetList = target != null ? (target.ItemsSource as IList ?? target.Items) : (ItemsSource as IList ?? Items);
            foreach (var item in options.DraggedItems.ToList())
            {
                if (target != null && (target == item || target.Item == item)) continue;
                if (options.DropAction == DropAction.Move && options.DragSourceTree != null)
                {
                    var parent = options.DragSourceTree.FindParentList(item);
                    parent?.Remove(item);
                }
                targetList.Add(item);
            }
            e.Handled = true;
        }

        private IList FindParentList(object item)
        {
            IList Search(ItemsControl owner)
            {
                IList list = owner.ItemsSource as IList ?? owner.Items;
                if (list.Contains(item)) return list;
                foreach (var child in owner.Items)
                    if (owner.ItemContainerGenerator.ContainerFromItem(child) is ItemsControl container && Search(container) is IList found)
                        return found;
                return null;
            }
            return Search(this);
        }
    }
}
