/*
 * Turns the dragged selection into the drag payload and its allowed effects. A single item is
 * passed as itself, several items are wrapped in a list built by TypeUtilities, and Copy or Move
 * is allowed only when a payload is set.
 */
using System.Linq;
using System.Windows;
using altatec.MVVM.DragDrop.Utilities;
using System;

namespace altatec.MVVM.DragDrop
{
    /// <summary>
    /// A default IDragSource implementation.
    /// </summary>
    public class DefaultDragHandler : IDragSource
    {
        /// <summary>
        /// Starts the drag.
        /// </summary>
        /// <param name="dragInfo">The drag info.</param>
        public virtual void StartDrag(DragInfo dragInfo)
        {
            int itemCount = dragInfo.SourceItems.Cast<object>().Count();

            // With zero items, Data is not assigned here, so the effects below depend on whatever
            // Data already held.
            if (itemCount == 1)
            {
                dragInfo.Data = dragInfo.SourceItems.Cast<object>().First();
            }
            else if (itemCount > 1)
            {
                dragInfo.Data = TypeUtilities.CreateDynamicallyTypedList(dragInfo.SourceItems);
            }

            dragInfo.Effects = dragInfo.Data != null ? DragDropEffects.Copy | DragDropEffects.Move : DragDropEffects.None;
        }
    }
}
