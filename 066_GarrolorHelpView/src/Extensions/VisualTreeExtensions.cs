using System.Collections.Generic;
using System.Windows;
using Cannoli.v5_0.Helpers;
using Garrolor.Help.View.Helpers;

namespace Garrolor.Help.View
{
  /// <summary>
  /// Visual tree look-ups in extension form for the help behaviours.
  /// </summary>
  public static class VisualTreeExtensions
  {
    public static List<T> FindVisualChildren<T>(this DependencyObject i_Parent) where T : DependencyObject
    {
      return WpfTreeUtilities.FindVisualChildren<T>(i_Parent);
    }

    public static FrameworkElement FindVisualParent(this DependencyObject i_Sender, FrameworkElement i_Target)
    {
      return WpfHelpers.FindVisualParent(i_Sender, i_Target);
    }

    /// <summary>
    /// Finds i_Element below i_Parent in the visual tree.
    /// </summary>
    public static FrameworkElement FindChild(this FrameworkElement i_Parent, FrameworkElement i_Element)
    {
      return WpfHelpers.FindChild(i_Element, i_Parent);
    }
  }
}
