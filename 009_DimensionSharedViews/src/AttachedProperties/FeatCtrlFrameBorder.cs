/*
 * Three attached boolean flags make a Border draw a 2-unit black frame once it loads, with its
 * sides chosen by where it sits among its siblings. Each change callback removes its Loaded
 * handler when the old value was true and adds it when the new value is true, so switching a flag
 * on and off never stacks handlers. Each handler climbs the visual tree to an ancestor the code
 * calls itemsCtrl, goes up to that ancestor's parent, and checks whether itemsCtrl is the parent's
 * last visual child. The width and brush are static, so every border these flags touch shares
 * them.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace DimensionSharedViews.AttachedProperties
{
    public class FeatCtrlFrameBorder : DependencyObject
    {
        /// <summary>
        /// Marks a tolerance symbol cell; its Loaded handler frames all four sides or leaves the
        /// bottom open.
        /// </summary>
        public static readonly DependencyProperty IsToleranceSymbolBorderProperty =
            DependencyProperty.RegisterAttached("IsToleranceSymbolBorder", typeof(bool), typeof(FeatCtrlFrameBorder),
            new PropertyMetadata(OnIsToleranceSymbolBorderChanged));
        public static void SetIsToleranceSymbolBorder(DependencyObject obj, bool value)
        {
            obj.SetValue(IsToleranceSymbolBorderProperty, value);
        }
        public static readonly DependencyProperty IsSegmentContainerBorderProperty =
            DependencyProperty.RegisterAttached("IsSegmentContainerBorderProperty", typeof(bool), typeof(FeatCtrlFrameBorder),
            new PropertyMetadata(OnIsSegmentContainerBorderChanged));
        public static void SetIsSegmentContainerBorder(DependencyObject obj, bool value)
        {
            obj.SetValue(IsSegmentContainerBorderProperty, value);
        }

        public static readonly DependencyProperty IsSegmentBorderProperty =
            DependencyProperty.RegisterAttached("IsSegmentBorderProperty", typeof(bool), typeof(FeatCtrlFrameBorder),
            new PropertyMetadata(OnIsSegmentBorderChanged));
        public static void SetIsSegmentBorder(DependencyObject obj, bool value)
        {
            obj.SetValue(IsSegmentBorderProperty, value);
        }

        /// <summary>
        /// Width in device-independent units for every side that is drawn; changing it changes all
        /// three kinds of border at once.
        /// </summary>
        private static int thinkness = 2;
        static SolidColorBrush BorderColor = new SolidColorBrush(Colors.Black);


        private static void OnIsToleranceSymbolBorderChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            // A non-Border target keeps the value, but the callback ignores it and no frame is
            // ever drawn.
            if (d is Border border)
            {
                // The Loaded subscription exists only while the flag is true, so a true-to-false
                // change removes it and a later true adds it back once.
                if ((bool)e.OldValue)
                {
                    border.Loaded -= SymbolLoaded;
                }

                if ((bool)e.NewValue)
                {
                    border.Loaded += SymbolLoaded;
                }
            }
        }

        /// <summary>
        /// Runs on every Loaded, so a border that is reloaded recomputes its edges from its current
        /// position.
        /// </summary>
        private static void SymbolLoaded(object sender, RoutedEventArgs e)
        {
            var border = sender as Border;
            if (border == null)
            {
                return;
            }

            // The border's grandparent is the item whose position decides the edges, so this
            // assumes the border sits exactly two levels below it.
            DependencyObject itemsCtrl = VisualTreeHelper.GetParent(VisualTreeHelper.GetParent(border));
            DependencyObject stackPanel = VisualTreeHelper.GetParent(itemsCtrl);

            // Only the panel's last child gets a bottom edge. With three stacked symbols, the
            // first two get 2,2,2,0 and the last gets 2 on every side, so the stack shows one
            // closed outline with single 2-unit lines between rows.
            if (VisualTreeHelper.GetChild(stackPanel, VisualTreeHelper.GetChildrenCount(stackPanel) - 1).Equals(itemsCtrl))
            {
                border.BorderThickness = new Thickness(thinkness);
            }
            else
            {
                border.BorderThickness = new Thickness(thinkness, thinkness, thinkness, 0);
            }

            border.BorderBrush = BorderColor;
        }

        private static void OnIsSegmentContainerBorderChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            if (d is Border border)
            {
                if ((bool)e.OldValue)
                {
                    border.Loaded -= SegmentContainerLoaded;
                }

                if ((bool)e.NewValue)
                {
                    border.Loaded += SegmentContainerLoaded;
                }
            }
        }

        /// <summary>
        /// Same ancestor walk as SymbolLoaded, but the left edge is always 0, so this frame never
        /// draws its own left line; the last container closes the bottom and the others leave it
        /// open.
        /// </summary>
        private static void SegmentContainerLoaded(object sender, RoutedEventArgs e)
        {
            var border = sender as Border;
            if (border == null)
            {
                return;
            }

            DependencyObject itemsCtrl = VisualTreeHelper.GetParent(VisualTreeHelper.GetParent(border));
            DependencyObject stackPanel = VisualTreeHelper.GetParent(itemsCtrl);

            if (VisualTreeHelper.GetChild(stackPanel, VisualTreeHelper.GetChildrenCount(stackPanel) - 1).Equals(itemsCtrl))
            {
                border.BorderThickness = new Thickness(0, thinkness, thinkness, thinkness);
            }
            else
            {
                border.BorderThickness = new Thickness(0, thinkness, thinkness, 0);
            }

            border.BorderBrush = BorderColor;
        }

        private static void OnIsSegmentBorderChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            if (d is Border border)
            {
                if ((bool)e.OldValue)
                {
                    border.Loaded -= SegmentLoaded;
                }

                if ((bool)e.NewValue)
                {
                    border.Loaded += SegmentLoaded;
                }
            }
        }

        private static void SegmentLoaded(object sender, RoutedEventArgs e)
        {
            var border = sender as Border;
            if (border == null)
            {
                return;
            }

            // Segment borders sit one level below the item rather than two, so only one parent
            // step is taken.
            DependencyObject itemsCtrl = VisualTreeHelper.GetParent(border);
            DependencyObject stackPanel = VisualTreeHelper.GetParent(itemsCtrl);

            // Segments act as separators. Every one but the last gets only a 2-unit bottom line,
            // so three segments show two dividing lines and the last shows none.
            if (VisualTreeHelper.GetChild(stackPanel, VisualTreeHelper.GetChildrenCount(stackPanel) - 1).Equals(itemsCtrl))
            {
                border.BorderThickness = new Thickness(0, 0, 0, 0);
            }
            else
            {
                border.BorderThickness = new Thickness(0, 0, 0, thinkness);
            }

            border.BorderBrush = BorderColor;
        }
    }
}
