using System.Windows;
using System.Windows.Media;

namespace Garrolor.Help.View.Helpers
{
    /// <summary>
    /// Static class containing helper methods for working with Visual, ContentElement, and FrameworkContentElement objects.
    /// </summary>
    public static class WpfHelpers
    {
        /// <summary>
        /// Finds a Visual parent matching the request
        /// </summary>
        /// <param name="sender">The Visual/DependencyObject</param>
        /// <param name="findTarget">The Target Visual/DependencyObject</param>
        /// <returns></returns>
        public static FrameworkElement FindVisualParent(DependencyObject sender, FrameworkElement findTarget)
        {
            // Look whether this control has the parent equal to findTarget
            // This way your agent property will be found, since it resides in
            // control which parent is the window on which the view is showed
            // PlatformViewShell.
            if (sender == null) 
                return null;

            // Reaching the root without finding the target returns null.
            if (VisualTreeHelper.GetParent(sender) == null) 
                return null;

            // Checks only the immediate parent at each level; the search recurses one level up
            // each time.
            if (VisualTreeHelper.GetParent(sender) == findTarget)
                return VisualTreeHelper.GetParent(sender) as FrameworkElement;

            return FindVisualParent(VisualTreeHelper.GetParent(sender), findTarget);
        }

        /// <summary>
        /// Finds the Visual Child.
        /// </summary>
        /// <param name="element">The Framework Element</param>
        /// <param name="parent">The Parent framework Element</param>
        /// <returns>The target FrameworkElement</returns>
        public static FrameworkElement FindChild(FrameworkElement element, FrameworkElement parent)
        {
            // A null parent returns null.
            if (parent != null)
            {
                // Depth-first search that compares by Equals, so it returns the same instance that
                // was passed in, if it is found under parent.
                for (var i = 0; i < VisualTreeHelper.GetChildrenCount(parent); i++)
                {
                    DependencyObject child = VisualTreeHelper.GetChild(parent, i);
                    if (child is FrameworkElement && child.Equals(element))
                        return child as FrameworkElement;

                    // The cast yields null for a non-FrameworkElement child, which then ends that
                    // branch.
                    if (VisualTreeHelper.GetChildrenCount(child) > 0)
                    {
                        FrameworkElement obj = FindChild(element, child as FrameworkElement);
                        if (obj != null)
                            return obj;
                    }
                }
            }

            return null;
        }

        /// <summary>
        /// Gets the parent object. This method can correctly determine the parent of a Visual, ContentElement, or FrameworkContentElement, no matter where they reside in the logical or visual tree.
        /// </summary>
        /// <param name="child">The child.</param>
        /// <returns></returns>
        public static DependencyObject GetParentObject(this DependencyObject child)
        {
            // Null input gives null, so callers can chain calls without checks.
            if (child == null)
                return null;

            var contentElement = child as ContentElement;
            // ContentElements are not Visuals, so GetParent would throw; the content and logical
            // parents are used instead.
            if (contentElement != null)
            {
                var parent = ContentOperations.GetParent(contentElement);
                if (parent != null)
                    return parent;

                var fce = contentElement as FrameworkContentElement;
                return fce != null ? fce.Parent : null;
            }

            var frameworkElement = child as FrameworkElement;
            // The logical parent is preferred; templated parts have none, so the code falls back
            // to the visual parent.
            if (frameworkElement != null)
            {
                var parent = frameworkElement.Parent;
                if (parent != null)
                    return parent;
            }

            return VisualTreeHelper.GetParent(child);
        }

        /// <summary>
        /// Tries to find a parent of a given type, going up the visual tree, or the logical tree for content items.
        /// If the type is not found, null is returned.
        /// </summary>
        /// <typeparam name="T">The type of parent</typeparam>
        /// <param name="child">The child.</param>
        /// <returns>The first parent item that matches the submitted type parameter. If not matching item can be found, a null reference is being returned.</returns>
        public static T TryFindParent<T>(this DependencyObject child)
          where T : DependencyObject
        {
            // get parent item
            DependencyObject parentObject = child.GetParentObject();

            // we've reached the end of the tree
            if (parentObject == null)
                return null;

            // check if the parent matches the type we're looking for
            T parent = parentObject as T;
            // Recurses until a match is found or the root is reached; the starting child itself is
            // never tested.
            if (parent != null)
                return parent;
            else
                return TryFindParent<T>(parentObject);
        }
    }
}
