namespace Garrolor.Metrology.Controls.Extensions
{
  using System.Collections.Generic;
  using System.Linq;
  using System.Windows;
  using System.Windows.Media;

  /// <summary>
  /// Defines the XAML extension methods for elements.
  /// </summary>
  public static class DependencyObjectExtensions
  {
    /// <summary>
    /// Gets visual descendant of type specified from current element.
    /// </summary>
    /// <typeparam name="T">
    /// Specifies the desired type.
    /// </typeparam>
    /// <param name="visual">
    /// Specifies the current element.
    /// </param>
    /// <returns>
    /// Returns entity that fits the type specified if exists, otherwise, returns a <see langword="null"/> reference.
    /// </returns>
    public static T GetVisualDescendant<T>(this DependencyObject visual)
        where T : DependencyObject
    {
      // The search is depth-first and pre-order, so a match deep under an early child wins over a
      // shallow match under a later child. The result is null when nothing matches or the visual
      // is null.
      return visual.GetVisualDescendants()
                   .FirstOrDefault(d => d is T) as T;
    }

    /// <summary>
    /// Gets visual descendants from current element as <see cref="IEnumerable{T}"/> reference.
    /// </summary>
    /// <param name="visual">
    /// Specifies the current element.
    /// </param>
    /// <returns>
    /// Returns hierarchical tree of child elements.
    /// </returns>
    public static IEnumerable<DependencyObject> GetVisualDescendants(this DependencyObject visual)
    {
      // A null visual yields an empty sequence instead of throwing. Because this is an iterator,
      // the check runs only when enumeration starts.
      if (visual == null)
      {
        yield break;
      }

      for (var i = 0; i < VisualTreeHelper.GetChildrenCount(visual); i++)
      {
        var child = VisualTreeHelper.GetChild(visual, i);

        yield return child;

        // Each child is yielded before its own descendants. Recursion depth equals the depth of
        // the visual tree.
        foreach (var subChild in child.GetVisualDescendants())
        {
          yield return subChild;
        }
      }
    }
  }
}
