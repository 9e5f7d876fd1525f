/*
 * Declares drag-source and drop-target contracts that take DragInfo and DropInfo objects.
 */
namespace altatec.MVVM.DragDrop
{
    public interface IDragSource
    {
        void StartDrag(DragInfo dragInfo);
    }

    public interface IDropTarget
    {
        void DragOver(DropInfo dropInfo);
        void Drop(DropInfo dropInfo);
    }
}
