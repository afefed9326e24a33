/*
 * Walks WPF element trees. The child searches recurse depth-first through the logical or the
 * visual tree and return flat lists, while the ancestor searches climb one parent at a time.
 * GetParent is the shared step for FindVisualAncestor, FindVisualAncestorWithBehavior and
 * FindVisualParentBefore; it prefers logical parents and falls back to the visual tree, so those
 * three can cross content elements and logical-only links. FindVisualParent and FindLogicalParent
 * instead recurse strictly through one tree each.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Media;

namespace Cannoli.Helpers
{
    [Obsolete("Use Cannoli.v5_0.Helpers.WpfTreeUtilities instead", false)]
    public static class WpfTreeUtilities
    {
        /// <summary>
        /// Returns every logical descendant assignable to T in pre-order, so each match is added
        /// before the matches beneath it. A child that is not a DependencyObject, such as a plain
        /// string, fails the as-cast in its recursive call and contributes an empty list.
        /// </summary>
        public static List<T> FindLogicalChildren<T>(object i_Obj) where T : DependencyObject
        {
            List<T> l_Children = new List<T>();

            DependencyObject l_DependencyObject = i_Obj as DependencyObject;
            if (l_DependencyObject != null)
            {
                foreach (object i_T in LogicalTreeHelper.GetChildren(l_DependencyObject))
                {
                    if (i_T is T)
                    {
                        l_Children.Add((T)i_T);
                    }

                    List<T> l_T = FindLogicalChildren<T>(i_T);
                    l_Children.AddRange(l_T);
                }
            }

            return l_Children;
        }

        /// <summary>
        /// Performs the same walk as the generic overload, but matches on exact runtime type, so an
        /// instance of a subclass of i_Type is not returned even though the generic form would
        /// return it.
        /// </summary>
        public static List<object> FindLogicalChildren(object i_Obj, Type i_Type)
        {
            List<object> l_Children = new List<object>();

            DependencyObject l_DependencyObject = i_Obj as DependencyObject;
            if (l_DependencyObject != null)
            {
                foreach (object i_T in LogicalTreeHelper.GetChildren(l_DependencyObject))
                {
                    if (i_T.GetType() == i_Type)
                    {
                        l_Children.Add(i_T);
                    }

                    List<object> l_T = FindLogicalChildren(i_T, i_Type);
                    l_Children.AddRange(l_T);
                }
            }

            return l_Children;
        }

        /// <summary>
        /// Find the visual children of a DependencyObject.  Using VisualTreeHelper.GetChild value
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_DepObj"></param>
        /// <returns></returns>
        public static List<T> FindVisualChildren<T>(DependencyObject i_DepObj) where T : DependencyObject
        {
            // Collects visual descendants assignable to T in pre-order. A null start returns an
            // empty list, never null, so the recursive result below is always a list.
            List<T> l_Children = new List<T>();
            if (i_DepObj != null)
            {
                for (int i = 0; i < VisualTreeHelper.GetChildrenCount(i_DepObj); i++)
                {
                    DependencyObject l_Child = VisualTreeHelper.GetChild(i_DepObj, i);
                    if (l_Child != null && l_Child is T)
                    {
                        l_Children.Add((T)l_Child);
                    }

                    // The children of every child are searched, including children that already
                    // matched, so nested matches all appear.
                    List<T> l_T = FindVisualChildren<T>(l_Child);
                    if (l_T != null && l_T.Any())
                    {
                        foreach (T l_Th in l_T)
                        {
                            l_Children.Add(l_Th);
                        }
                    }
                }
            }
            return l_Children;
        }

        /// <summary>
        /// Climbs recursively through the visual tree only and returns the nearest strict ancestor
        /// assignable to T. The start object itself is never tested, and reaching the root yields
        /// null through the null check above.
        /// </summary>
        public static T FindVisualParent<T>(DependencyObject i_Sender) where T : DependencyObject
        {
            if (i_Sender == null)
            {
                return null;
            }

            if (VisualTreeHelper.GetParent(i_Sender) is T)
            {
                return VisualTreeHelper.GetParent(i_Sender) as T;
            }
            return FindVisualParent<T>(VisualTreeHelper.GetParent(i_Sender));
        }

        /// <summary>
        /// Logical-tree counterpart of FindVisualParent: returns the nearest logical ancestor of
        /// type T, or null once an element without a parent is reached.
        /// </summary>
        public static T FindLogicalParent<T>(DependencyObject i_Sender) where T : DependencyObject
        {
            if (i_Sender == null)
            {
                return null;
            }

            if (LogicalTreeHelper.GetParent(i_Sender) is T)
            {
                return LogicalTreeHelper.GetParent(i_Sender) as T;
            }
            return FindLogicalParent<T>(LogicalTreeHelper.GetParent(i_Sender));
        }

        /// <summary>
        /// Resolves one step up for any kind of element and returns null for a null input.
        /// </summary>
        public static DependencyObject GetParent(DependencyObject i_Obj)
        {
            if (i_Obj == null) return null;

            // Content elements are handled first because they are not Visuals. Their content host
            // is preferred, then the logical parent of a FrameworkContentElement, and otherwise
            // the result is null.
            ContentElement l_Ce = i_Obj as ContentElement;

            if (l_Ce != null)
            {
                DependencyObject l_Parent = ContentOperations.GetParent(l_Ce);
                if (l_Parent != null) return l_Parent;

                FrameworkContentElement l_Fce = l_Ce as FrameworkContentElement;
                return l_Fce?.Parent;
            }

            // For framework elements the logical Parent wins; only when it is null does the code
            // fall back to the visual parent below.
            FrameworkElement l_FrameworkElement = i_Obj as FrameworkElement;

            if (l_FrameworkElement != null)
            {
                DependencyObject l_Parent = l_FrameworkElement.Parent;
                if (l_Parent != null) return l_Parent;
            }

            // This is also the path taken by Visuals that are not FrameworkElements.
            return VisualTreeHelper.GetParent(i_Obj);
        }

        /// <summary>
        /// Climbs with GetParent until it finds an ancestor assignable to T or the chain ends. The
        /// do-while takes a step before it tests, so the start object is never returned, and the
        /// result is null when no ancestor matches. T can be an interface, because only a class
        /// constraint applies.
        /// </summary>
        public static T FindVisualAncestor<T>(DependencyObject i_DependencyObject) where T : class
        {
            DependencyObject l_Dependency = i_DependencyObject;
            do
            {
                l_Dependency = GetParent(l_Dependency);
            }
            while (l_Dependency != null && !(l_Dependency is T));

            return l_Dependency as T;
        }

        /// <summary>
        /// Makes the same climb as FindVisualAncestor but uses LogicalTreeHelper only, so it stops
        /// where the logical tree ends even if a visual parent exists.
        /// </summary>
        public static T FindLogicalAncestor<T>(DependencyObject i_DependencyObject) where T : class
        {
            DependencyObject l_Dependency = i_DependencyObject;

            do
            {
                l_Dependency = LogicalTreeHelper.GetParent(l_Dependency);
            }
            while (l_Dependency != null && !(l_Dependency is T));

            return l_Dependency as T;
        }

        /// <summary>
        /// Finds the visual ancestor with behavior indicated
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_DependencyObject"></param>
        /// <returns></returns>
        public static DependencyObject FindVisualAncestorWithBehavior<T>(DependencyObject i_DependencyObject) where T : class
        {
            // Returns the nearest GetParent ancestor that either is a T or has an attached
            // interactivity behavior of type T, or null when the chain ends.
            DependencyObject l_Dependency = i_DependencyObject;
            bool l_BehaviorFound = false;
            do
            {
                l_Dependency = GetParent(l_Dependency);
                if (l_Dependency != null)
                {
                    // Any behavior of type T sets the flag. Once it is set, the loop stops at this
                    // ancestor, and the ancestor is returned rather than the behavior.
                    foreach (T l_B in System.Windows.Interactivity.Interaction.GetBehaviors(l_Dependency).OfType<T>())
                    {
                        l_BehaviorFound = true;
                    }
                }

            }
            while (l_Dependency != null && !(l_Dependency is T || l_BehaviorFound));

            return l_Dependency;
        }

        /// <summary>
        /// Climbs with GetParent looking for an ancestor of type T, but gives up and returns null
        /// as soon as i_Top is reached.
        /// </summary>
        public static DependencyObject FindVisualParentBefore<T>(DependencyObject i_DependencyObject, DependencyObject i_Top)
        {
            DependencyObject l_Dependency = i_DependencyObject;
            do
            {
                l_Dependency = GetParent(l_Dependency);
                // The boundary check runs before the type test, so i_Top is never returned even
                // when it is a T. For a chain start -> A -> i_Top where A is not a T, the result
                // is null.
                if (l_Dependency != null && l_Dependency.Equals(i_Top))
                {
                    return null;
                }
            }
            while (l_Dependency != null && !(l_Dependency is T));

            return l_Dependency;
        }
    }
}
