// Stand-in for Telerik UI for WPF's theming (StyleManager, Theme, SummerTheme) and its visual-tree helper
// ChildrenOfType: the theme set on a control is kept as an attached value.
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Media;

namespace Telerik.Windows.Controls
{
    public class Theme
    {
    }

    public class SummerTheme : Theme
    {
    }

    public static class StyleManager
    {
        public static readonly DependencyProperty ThemeProperty =
            DependencyProperty.RegisterAttached("Theme", typeof(Theme), typeof(StyleManager));

        public static void SetTheme(DependencyObject element, Theme theme) => element.SetValue(ThemeProperty, theme);

        public static Theme GetTheme(DependencyObject element) => (Theme)element.GetValue(ThemeProperty);
    }

    public static class ChildrenOfTypeExtensions
    {
        /// <summary>Every element of type T below the element in the visual tree, depth first.</summary>
        public static IEnumerable<T> ChildrenOfType<T>(this DependencyObject element) where T : DependencyObject
        {
            int count = VisualTreeHelper.GetChildrenCount(element);
            for (int i = 0; i < count; i++)
            {
                var child = VisualTreeHelper.GetChild(element, i);
                if (child is T match) yield return match;
                foreach (var grandChild in child.ChildrenOfType<T>()) yield return grandChild;
            }
        }
    }
}
