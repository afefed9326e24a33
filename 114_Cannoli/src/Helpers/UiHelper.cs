using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Media;

namespace Cannoli.Helpers
{
    [Obsolete("Use Cannoli.v5_0.Helpers.UiHelper instead", false)]
	public static class UiHelper
	{
        /// <summary>
		/// Determines if a control is fully visible on the screen.
		/// </summary>
	    [System.Obsolete("Use v5_0.Helpers.UIHelper", true)]
	    public static bool IsFullyVisible(this FrameworkElement i_element, FrameworkElement i_container, double i_heightOffset = 0, double i_widthOffset = 0)
		{
			if (!i_element.IsVisible)
				return false;

			Rect l_bounds = i_element.TransformToVisual(i_container).TransformBounds(new Rect(0.0, 0.0, i_element.ActualWidth + i_widthOffset, i_element.ActualHeight + i_heightOffset));
			Rect l_rect = new Rect(0.0, 0.0, i_container.ActualWidth, i_container.ActualHeight);
			return l_rect.Contains(l_bounds);
		}

		/// <summary>
		/// Finds ancestor item of type <T></T>, will step up by one item in Tree to find the first parent of the nearest match
		/// </summary>
        [System.Obsolete("Use v5_0.Helpers.UIHelper", true)]
		public static T FindVisualAncestorOfType<T>(this DependencyObject Elt) where T : DependencyObject
		{
			DependencyObject parentObject = VisualTreeHelper.GetParent(Elt);
			while (parentObject != null)
			{
				if (parentObject is T)
				{
					return parentObject as T;
				}
				else
				{
					FrameworkElement fobj = parentObject as FrameworkElement;
					if (fobj != null && fobj.Parent != null && fobj.Parent is T)
					{
						return fobj.Parent as T;
					}
				}
				parentObject = VisualTreeHelper.GetParent(parentObject);
			}
			return null;
		}

		/// <summary>
		/// Finds children of type <T></T> for a given DependencyObject.
		/// </summary>
        [System.Obsolete("Use v5_0.Helpers.UIHelper", true)]
		public static IEnumerable<T> FindVisualChildren<T>(this DependencyObject depObj) where T : DependencyObject
		{
			if (depObj != null)
			{
				for (int i = 0; i < VisualTreeHelper.GetChildrenCount(depObj); i++)
				{
					DependencyObject child = VisualTreeHelper.GetChild(depObj, i);
					if (child is T)
					{
						yield return (child as T);
					}

					foreach (T childOfChild in FindVisualChildren<T>(child))
					{
						yield return childOfChild;
					}
				}
			}
		}
	}
}
