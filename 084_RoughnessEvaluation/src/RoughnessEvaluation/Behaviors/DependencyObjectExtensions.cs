/*
 * Walks the WPF visual tree below an element depth-first, lazily yielding each descendant before
 * its own children; GetVisualDescendant builds on that walk to find the first descendant of a
 * requested type.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Media;

namespace RoughnessEvaluation.Behaviors
{
    public static class DependencyObjectExtensions
    {
        /// <summary>
        /// Gets the visual descendant.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="visual">The visual.</param>
        /// <returns></returns>
        public static T GetVisualDescendant<T>(this DependencyObject visual) where T : DependencyObject
        {
            // FirstOrDefault stops the lazy walk at the first match, so the rest of the tree is
            // never visited; when nothing matches, null is cast and returned.
            return (T)GetVisualDescendants(visual).FirstOrDefault(d => d is T);
        }

        /// <summary>
        /// Gets the visual descendants.
        /// synchronous implementation
        /// </summary>
        /// <param name="visual">The visual.</param>
        /// <returns></returns>
        public static IEnumerable<DependencyObject> GetVisualDescendants(this DependencyObject visual)
        {
            if (visual == null)
            {
                yield break;
            }

            for (int i = 0; i < VisualTreeHelper.GetChildrenCount(visual); i++)
            {
                DependencyObject child = VisualTreeHelper.GetChild(visual, i);
                yield return child;

                // The recursion puts a child's whole subtree before its next sibling; for example,
                // children A and B yield A, A's descendants, then B.
                foreach (DependencyObject grandChild in child.GetVisualDescendants())
                {
                    yield return grandChild;
                }
            }
        }
    }
}
