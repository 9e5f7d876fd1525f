/*
 * Builds a List<T> at runtime whose T is the nearest class that every item's type derives from.
 * The types are collected from the items, reduced to a common base class, and the list is created
 * and filled through reflection.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace altatec.MVVM.DragDrop.Utilities
{
    public class TypeUtilities
    {
        public static IEnumerable CreateDynamicallyTypedList(IEnumerable source)
        {
            var commonBaseClass = GetCommonBaseClass(source);

            var resultListType =
                typeof(List<>).MakeGenericType(new[] { commonBaseClass });

            MethodInfo addMethod = resultListType.GetMethod("Add");
            object list =
                resultListType.GetConstructor(Type.EmptyTypes)
                              .Invoke(null);

            foreach (object o in source)
            {
                // Each item fits because T is a base class of every item's type.
                addMethod.Invoke(list, new[] { o });
            }

            return (IEnumerable)list;
        }

        public static Type GetCommonBaseClass(IEnumerable e)
        {
            // A null item throws NullReferenceException at GetType.
            Type[] tt =
                (from o in e.Cast<object>() select o.GetType()).ToArray();

            return GetCommonBaseClass(tt);
        }

        /// <summary>
        /// Empty input gives object, so an empty source yields a List&lt;object&gt;.
        /// </summary>
        public static Type GetCommonBaseClass(Type[] types)
        {
            if (types.Length == 0)
                return typeof(object);

            Type ret = types[0];
            for (int i = 1; i < types.Length; ++i)
            {
                // Only base classes are walked, never interfaces. For example, Button then
                // CheckBox gives ButtonBase, since Button is not a base of CheckBox but ButtonBase
                // is.
                if (types[i].IsAssignableFrom(ret))
                    ret = types[i];
                else
                {
                    // This will always terminate when types[i] = typeof(object)
                    while (!ret.IsAssignableFrom(types[i]))
                        ret = ret.BaseType;
                }
            }
            return ret;
        }
    }
}
