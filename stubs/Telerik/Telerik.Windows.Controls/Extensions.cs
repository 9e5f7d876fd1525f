// Stands in for Telerik UI for WPF (ParentOfType/ChildrenOfType and related tree helpers), which is not served here.
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Media;

namespace Telerik.Windows.Controls
{
    public static class ParentOfTypeExtensions
    {
        /// <summary>The nearest ancestor of type T, walking the visual tree (the logical tree where there is no visual parent).</summary>
        public static T ParentOfType<T>(this DependencyObject element) where T : DependencyObject
        {
            var current = GetParent(element);
            while (current != null)
            {
                if (current is T found) return found;
                current = GetParent(current);
            }
            return null;
        }

        internal static DependencyObject GetParent(DependencyObject element)
        {
            if (element == null) return null;
            if (element is Visual || element is System.Windows.Media.Media3D.Visual3D)
            {
                var parent = VisualTreeHelper.GetParent(element);
                if (parent != null) return parent;
            }
            if (element is FrameworkElement fe) return fe.Parent ?? fe.TemplatedParent;
            if (element is FrameworkContentElement fce) return fce.Parent ?? fce.TemplatedParent;
            return LogicalTreeHelper.GetParent(element);
        }
    }

    public static class ChildrenOfTypeExtensions
    {
        /// <summary>All descendants of type T in the visual tree, nearest first.</summary>
        public static IEnumerable<T> ChildrenOfType<T>(this DependencyObject element) where T : DependencyObject
        {
            var result = new List<T>();
            var queue = new Queue<DependencyObject>();
            queue.Enqueue(element);
            while (queue.Count > 0)
            {
                var current = queue.Dequeue();
                foreach (var child in GetChildren(current))
                {
                    if (child is T found) result.Add(found);
                    queue.Enqueue(child);
                }
            }
            return result;
        }

        private static IEnumerable<DependencyObject> GetChildren(DependencyObject element)
        {
            if (element is Visual || element is System.Windows.Media.Media3D.Visual3D)
            {
                int count = VisualTreeHelper.GetChildrenCount(element);
                if (count > 0)
                {
                    for (int i = 0; i < count; i++) yield return VisualTreeHelper.GetChild(element, i);
                    yield break;
                }
            }
            foreach (var child in LogicalTreeHelper.GetChildren(element).OfType<DependencyObject>())
                yield return child;
        }
    }
}
