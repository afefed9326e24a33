/*
 * Walks WPF logical and visual trees. Some helpers go downward to collect every descendant of a
 * type. Others go upward to find the nearest ancestor that matches a type, carries a behavior, or
 * lies below a stopping element. Downward searches recurse depth-first and return lists in
 * pre-order, with each node before its own descendants. Upward searches built on GetParent prefer
 * the content or logical parent and fall back to the visual parent.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Interactivity;
using System.Windows.Media;

namespace Cannoli.v5_0.Helpers
{
    public static class WpfTreeUtilities
    {
        /// <summary>
        /// Finds the logical children.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_Obj">The object.</param>
        /// <returns></returns>
        public static List<T> FindLogicalChildren<T>(object i_Obj) where T : DependencyObject
        {
            // ReSharper disable PossibleNullReferenceException
            var foundChildren = new List<T>();
            // Children that are not DependencyObjects, such as plain string content reported by
            // LogicalTreeHelper, end the descent for that branch with an empty list.
            var depObj = i_Obj as DependencyObject;
            if (depObj != null)
            {
                foreach (var child in LogicalTreeHelper.GetChildren(depObj))
                {
                    var typedChild = child as T;
                    if (typedChild != null)
                    {
                        foundChildren.Add(typedChild);
                    }

                    // Recursion runs on every child, matching or not, so nested matches are found
                    // too. For a tree A>B>C where B and C are both T, the result is [B, C].
                    List<T> secondaryChildren = FindLogicalChildren<T>(child);
                    foundChildren.AddRange(secondaryChildren);
                }
            }
            return foundChildren;
        }

        public static List<object> FindLogicalChildren(object i_Obj, Type i_Type)
        {
            // ReSharper disable PossibleNullReferenceException
            var foundChildren = new List<object>();
            var depObj = i_Obj as DependencyObject;
            if (depObj != null)
            {
                foreach (var child in LogicalTreeHelper.GetChildren(depObj))
                {
                    // Uses an exact type comparison. Unlike the generic overload, subclasses of
                    // i_Type are not matched.
                    if (child.GetType() == i_Type)
                    {
                        foundChildren.Add(child);
                    }

                    List<object> secondaryChildren = FindLogicalChildren(child, i_Type);
                    foundChildren.AddRange(secondaryChildren);
                }
            }
            return foundChildren;
        }


        /// <summary>
        /// Finds the child.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_DepObj">The dep obj.</param>
        /// <returns></returns>
        public static List<T> FindVisualChildren<T>(DependencyObject i_DepObj) where T : DependencyObject
        {
            var foundChildren = new List<T>();
            if (i_DepObj != null)
            {
                for (int i = 0; i < VisualTreeHelper.GetChildrenCount(i_DepObj); i++)
                {
                    DependencyObject child = VisualTreeHelper.GetChild(i_DepObj, i);
                    var typedChild = child as T;
                    if (typedChild != null)
                    {
                        foundChildren.Add(typedChild);
                    }

                    // Children are visited by index, and each child's own matches are appended
                    // right after it.
                    var secondaryChildren = FindVisualChildren<T>(child);
                    if (secondaryChildren != null && secondaryChildren.Any())
                    {
                        foreach (var secondaryChild in secondaryChildren)
                        {
                            foundChildren.Add(secondaryChild);
                        }
                    }
                }
            }
            return foundChildren;
        }

        /// <summary>
        /// Finds the parent.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_Sender">The sender.</param>
        /// <returns></returns>
        public static T FindVisualParent<T>(DependencyObject i_Sender) where T : DependencyObject
        {
            if (i_Sender == null)
                return default(T);

            // Tests the immediate visual parent, otherwise recurses from that parent. At the root
            // GetParent gives null, the next call hits the null guard, and null comes back.
            if (VisualTreeHelper.GetParent(i_Sender) is T)
                return VisualTreeHelper.GetParent(i_Sender) as T;
            return FindVisualParent<T>(VisualTreeHelper.GetParent(i_Sender));

        }

        /// <summary>
        /// Finds the parent.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_Sender">The sender.</param>
        /// <returns></returns>
        public static T FindLogicalParent<T>(DependencyObject i_Sender) where T : DependencyObject
        {
            if (i_Sender == null)
                return default(T);

            // Same walk over logical parents only, so it stops at an element with no logical
            // parent even inside a visual tree.
            if (LogicalTreeHelper.GetParent(i_Sender) is T)
                return LogicalTreeHelper.GetParent(i_Sender) as T;
            return FindLogicalParent<T>(LogicalTreeHelper.GetParent(i_Sender));
        }

        /// <summary>
        /// Gets the parent.
        /// </summary>
        /// <param name="i_Obj">The i_ object.</param>
        /// <returns></returns>
        public static DependencyObject GetParent(DependencyObject i_Obj)
        {
            if (i_Obj == null) return null;

            // Lookup order: a ContentElement uses its content parent, then its logical parent. A
            // FrameworkElement uses its logical parent. Anything else, or a FrameworkElement with
            // no logical parent, falls back to the visual parent.
            var contentElement = i_Obj as ContentElement;
            if (contentElement != null)
            {
                var parent = ContentOperations.GetParent(contentElement);
                if (parent != null) return parent;

                // A content element with neither parent returns null here. The visual-tree
                // fallback below is reached only by non-content elements.
                var fce = contentElement as FrameworkContentElement;
                return fce != null ? fce.Parent : null;
            }

            var frameworkElement = i_Obj as FrameworkElement;
            if (frameworkElement != null)
            {
                DependencyObject parent = frameworkElement.Parent;
                if (parent != null) return parent;
            }

            return VisualTreeHelper.GetParent(i_Obj);
        }

        /// <summary>
        /// Finds the visual ancestor.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_DependencyObject">The i_ dependency object.</param>
        /// <returns></returns>
        public static T FindVisualAncestor<T>(DependencyObject i_DependencyObject) where T : class
        {
            DependencyObject target = i_DependencyObject;
            do
            {
                // The start element is never returned because the loop steps up before testing.
                // The result is null when no ancestor is a T.
                target = GetParent(target);
            }
            while (target != null && !(target is T));
            return target as T;
        }

        public static T FindLogicalAncestor<T>(DependencyObject i_DependencyObject) where T : class
        {
            DependencyObject target = i_DependencyObject;
            do
            {
                target = LogicalTreeHelper.GetParent(target);
            }
            while (target != null && !(target is T));
            return target as T;
        }

        public static DependencyObject FindVisualAncestorWithBehavior<T>(DependencyObject i_DependencyObject) where T : class
        {
            DependencyObject target = i_DependencyObject;
            bool foundBehavour = false;

            do
            {
                target = GetParent(target);
                if (target != null)
                {
                    // The loop only records that at least one behavior of type T is attached. The
                    // while condition then ends the climb, and this ancestor is returned.
                    foreach (var behaviour in Interaction.GetBehaviors(target).OfType<T>())
                    {
                        foundBehavour = true;
                    }
                }
            }
            while (target != null && !(target is T) && !foundBehavour);
            return target;
        }

        public static DependencyObject FindVisualParentBefore<T>(DependencyObject i_DependencyObject, DependencyObject i_Top)
        {
            DependencyObject target = i_DependencyObject;
            do
            {
                target = GetParent(target);
                // Reaching i_Top before finding a T returns null. i_Top itself is never returned,
                // even when it is a T.
                if (target != null && target.Equals(i_Top))
                {
                    return null;
                }
            }
            while (target != null && !(target is T));
            // Null when the walk passes the root without meeting i_Top or a T.
            return target;
        }
    }
}
