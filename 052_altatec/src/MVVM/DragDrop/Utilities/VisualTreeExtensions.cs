/*
 * Extension methods for walking the WPF visual tree. They search upward through parents for an
 * ancestor of a given type, and downward through children for descendants, lazily and depth-first.
 */
using System.Collections.Generic;
using System.Windows;
using System.Windows.Media;
using System.Linq;

namespace altatec.MVVM.DragDrop.Utilities
{
    public static class VisualTreeExtensions
    {
        public static T GetVisualAncestor<T>(this DependencyObject d) where T : class
        {
            // The search starts at the parent, so d itself is never returned.
            DependencyObject parent = VisualTreeHelper.GetParent(d);
            while (parent != null)
            {
                // This is an is-a test, so subclasses of T match too.
                T ret = parent as T;
                if (ret != null)
                    return ret;
                parent = VisualTreeHelper.GetParent(parent);
            }
            return null;
        }

        public static DependencyObject GetVisualAncestor(this DependencyObject d, System.Type type)
        {
            DependencyObject parent = VisualTreeHelper.GetParent(d);
            while (parent != null)
            {
                // This is an exact type test: subclasses of type do not match here, unlike in the
                // generic form.
                if (parent.GetType() == type)
                    return parent;
                parent = VisualTreeHelper.GetParent(parent);
            }
            return null;
        }

        public static T GetVisualDescendent<T>(this DependencyObject d)
            where T : DependencyObject
        {
            // Enumeration stops at the first match in depth-first order, so only that much of the
            // tree is walked.
            return d.GetVisualDescendents<T>().FirstOrDefault();
        }

        public static IEnumerable<T> GetVisualDescendents<T>(this DependencyObject d)
            where T : DependencyObject
        {
            // This is a pre-order walk: each child is yielded before its own subtree is searched.
            int count = VisualTreeHelper.GetChildrenCount(d);
            for (int i = 0; i < count; i++)
            {
                var v = VisualTreeHelper.GetChild(d, i);

                // A match does not end the search below it, so nested matches are yielded too.
                if (v is T)
                    yield return (T)v;

                foreach (T c in v.GetVisualDescendents<T>())
                    yield return c;
            }
        }
    }
}
