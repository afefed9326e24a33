/*
 * Adds an attached bool property that, when set to true on a Grid, draws a thin light-grey Border
 * over the cells of each FrameworkElement child once the Grid loads. The property-changed callback
 * subscribes a one-shot Loaded handler. That handler copies each child's row, column and spans
 * onto a new Border and appends the Border to the Grid. Setting the property on anything other
 * than a Grid has no effect.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace GridBorderSample
{
    /// <summary>
    /// GridBorder helper
    /// </summary>
    public class GridHelper
    {
        /// <summary>
        /// ShowBorder Dependency Property addition within Grid
        /// </summary>
        public static readonly DependencyProperty ShowBorderProperty
            = DependencyProperty.RegisterAttached("ShowBorder", typeof(bool), typeof(GridHelper), new PropertyMetadata(OnShowBorderChanged));

        /// <summary>
        /// ShowBorder Get
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public static bool GetShowBorder(DependencyObject obj)
        {
            // The registration gives no default value, so an unset property reads as
            // default(bool), which is false.
            return (bool)obj.GetValue(ShowBorderProperty);
        }

        /// <summary>
        /// ShowBorder Set
        /// </summary>
        /// <param name="obj"></param>
        /// <param name="value"></param>
        public static void SetShowBorder(DependencyObject obj, bool value)
        {
            obj.SetValue(ShowBorderProperty, value);
        }

        /// <summary>
        /// When ShowBorder is changed if it is true add empty borders with light grey brush
        /// </summary>
        /// <param name="d"></param>
        /// <param name="e"></param>
        static void OnShowBorderChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            Grid grid = d as Grid;
            // Only Grids get borders; any other DependencyObject returns here unchanged.
            if (grid == null) return;

            if ((bool)e.OldValue)
            {
                grid.Loaded -= (s, arg) => { };
            }

            if ((bool)e.NewValue)
            {
                RoutedEventHandler handler = null;
                // The handler is declared before it is assigned so that the lambda can refer to
                // itself when it unsubscribes.
                handler = (s, arg) =>
                 {
                     // Unsubscribing first makes this a one-time run, so a later Loaded, for
                     // example after the Grid is removed and re-added, does not add a second set
                     // of borders.
                     grid.Loaded -= handler;
                     UIElementCollection children = grid.Children;

                     // The count is taken before the loop so the Borders appended below are not
                     // visited themselves; a Grid with 3 FrameworkElement children runs 3 times
                     // and ends with 6 children.
                     int iCount = children.Count;

                     for (int i = 0; i < iCount; i++)
                     {
                         FrameworkElement child = children[i] as FrameworkElement;

                         if (child == null) continue;

                         Border border = new Border()
                             {
                                 BorderBrush = new SolidColorBrush(Colors.LightGray),
                                 BorderThickness = new Thickness(0.6)
                             };

                         // Copying the row, column and spans makes the Border cover exactly the
                         // cells the child covers, e.g. a child on row 1 spanning 2 columns gets a
                         // Border on row 1 over the same 2 columns.
                         int row = Grid.GetRow(child);
                         int col = Grid.GetColumn(child);
                         int rowSp = Grid.GetRowSpan(child);
                         int colSp = Grid.GetColumnSpan(child);

                         Grid.SetRow(border, row);
                         Grid.SetColumn(border, col);
                         Grid.SetRowSpan(border, rowSp);
                         Grid.SetColumnSpan(border, colSp);

                         // Borders are appended after the existing children, so with equal ZIndex
                         // they draw on top of them.
                         grid.Children.Add(border);
                     }
                 };
                grid.Loaded += handler;
            }
        }
    }
}
