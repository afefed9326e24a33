using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Media;

namespace Cannoli.v5_0.Helpers
{
    /// <summary>
    /// UiHelper
    /// </summary>
    public static class UiHelper
    {
        /// <summary>
        /// Determines whether [is fully visible] [the specified i_ element].
        /// </summary>
        /// <param name="i_Element">The i_ element.</param>
        /// <param name="i_Container">The i_ container.</param>
        /// <param name="i_HeightOffset">The i_ height offset.</param>
        /// <param name="i_WidthOffset">The i_ width offset.</param>
        /// <returns></returns>
        public static bool IsFullyVisible(this FrameworkElement i_Element, FrameworkElement i_Container, double i_HeightOffset = 0, double i_WidthOffset = 0)
        {
            // A hidden element is never reported as visible, and the transform is skipped.
            if (!i_Element.IsVisible)
                return false;


            // The offsets enlarge the rectangle being tested. For example, a 100x20 element with a
            // height offset of 10 must fit as 100x30 inside the container. Both elements must
            // share a visual tree for the transform to work.
            var bounds = i_Element.TransformToVisual(i_Container)
             .TransformBounds(new Rect(0, 0, i_Element.ActualWidth + i_WidthOffset, i_Element.ActualHeight + i_HeightOffset));
            var containerRect = new Rect(0, 0, i_Container.ActualWidth, i_Container.ActualHeight);
            return containerRect.Contains(bounds);
        }

        /// <summary>
        /// Finds the visual ancestor of type.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_Elt">The i_ element.</param>
        /// <returns></returns>
        public static T FindVisualAncestorOfType<T>(this DependencyObject i_Elt)
             where T : DependencyObject
        {
            // The search starts at the parent, so the element itself is never returned.
            for (DependencyObject elt = VisualTreeHelper.GetParent(i_Elt); elt != null; elt = VisualTreeHelper.GetParent(elt))
            {

                // Test raw element
                {
                    var typedElt = elt as T;
                    if (typedElt != null)
                        return typedElt;
                }

                // Test the logical parent if it exists
                {
                    // Also tests the logical parent of each visual ancestor. This can match an
                    // element that the visual parent chain never passes through.
                    var fe = elt as FrameworkElement;
                    if (fe != null)
                    {
                        if ((fe.Parent != null) && (fe.Parent is T))
                            return fe.Parent as T;
                    }
                }
            }

            return null;
        }

        /// <summary>
        /// Finds the visual children.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_DepObj">The dep obj.</param>
        /// <returns></returns>
        public static System.Collections.Generic.IEnumerable<T> FindVisualChildren<T>(this DependencyObject i_DepObj) where T : DependencyObject
        {
            // A null input gives an empty sequence. The walk is lazy and depth-first, and each
            // match comes before its own descendants.
            if (i_DepObj != null)
            {
                for (int i = 0; i < VisualTreeHelper.GetChildrenCount(i_DepObj); i++)
                {
                    var child = VisualTreeHelper.GetChild(i_DepObj, i);
                    if (child is T)
                    {
                        yield return (child as T);
                    }

                    foreach (var childOfChild in FindVisualChildren<T>(child))
                    {
                        yield return childOfChild;
                    }
                }
            }
        }
    }
}
