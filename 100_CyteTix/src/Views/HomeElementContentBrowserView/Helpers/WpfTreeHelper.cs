/*
 * Collects every visual descendant of a given type by recursing depth-first through
 * VisualTreeHelper.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Media;

namespace CyteTix.Views.HomeElementContentBrowserView.Helpers
{
    public static class WpfTreeHelper
    {
        public static List<T> FindVisualChildren<T>(DependencyObject i_DepObj) where T : DependencyObject
        {
            List<T> children = new List<T>();

            // A null root yields an empty list, never null.
            if (i_DepObj != null)
            {
                for (int i = 0; i < VisualTreeHelper.GetChildrenCount(i_DepObj); i++)
                {
                    DependencyObject child = VisualTreeHelper.GetChild(i_DepObj, i);
                    // A matching child is added before its own matching descendants, so results
                    // come out in pre-order. The recursion still goes below a match, so matches
                    // nested inside other matches are included too.
                    if (child is T childType)
                    {
                        children.Add(childType);
                    }

                    var childOfChildren = FindVisualChildren<T>(child);

                    if (childOfChildren != null && childOfChildren.Any())
                    {
                        foreach (var childOfChildTypes in childOfChildren)
                        {
                            children.Add(childOfChildTypes);
                        }
                    }
                }
            }

            return children;
        }
    }
}
