using System;
using System.Collections;
using System.Windows;

namespace altatec.MVVM.DragDrop
{
    /// <summary>
    /// What is being dragged: the source items, the data handed to the drop target and the allowed effects
    /// (filled by an IDragSource such as DefaultDragHandler).
    /// </summary>
    public class DragInfo
    {
        public DragInfo(IEnumerable sourceItems)
        {
            SourceItems = sourceItems;
        }

        public IEnumerable SourceItems { get; private set; }
        public object Data { get; set; }
        public DragDropEffects Effects { get; set; }
    }

    /// <summary>
    /// Where the dragged data is dropped: the data, the item under the pointer, and what the IDropTarget
    /// allows (Effects) and shows (DropTargetAdorner) in DragOver.
    /// </summary>
    public class DropInfo
    {
        public DropInfo(object data, object targetItem)
        {
            Data = data;
            TargetItem = targetItem;
        }

        public object Data { get; private set; }
        public object TargetItem { get; private set; }
        public DropTargetAdorners DropTargetAdorner { get; set; }
        public DragDropEffects Effects { get; set; }
    }

    /// <summary>
    /// The marks a drop target can show while something is dragged over it.
    /// </summary>
    public enum DropTargetAdorners
    {
        None,
        Highlight,
        Insert
    }
}
