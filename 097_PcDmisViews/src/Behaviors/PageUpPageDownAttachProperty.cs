/*
 * Attached boolean properties that act as one-shot page commands for a TreeView. Setting
 * PageUpBool or PageDownBool to true finds the first ScrollViewer in the tree's visual tree and
 * scrolls it one page up or down. Each change callback then sets its property back to false, so
 * the next true is again a change and fires again. Both callbacks share the recursive visual-tree
 * search below.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace PcDmisViews.Behaviors {
    public class PageUpPageDownAttachProperty {
        public static readonly DependencyProperty PageUpBoolProperty = DependencyProperty.RegisterAttached("PageUpBool", typeof(bool),
                                          typeof(PageUpPageDownAttachProperty),
                                          new UIPropertyMetadata(false, IsPageUpBoolChanged));

        public static bool GetPageUpBool(DependencyObject obj) {
            return (bool)obj.GetValue(PageUpBoolProperty);
        }

        public static void SetPageUpBool(DependencyObject obj, bool value) {
            obj.SetValue(PageUpBoolProperty, value);
        }

        public static readonly DependencyProperty PageDownBoolProperty = DependencyProperty.RegisterAttached("PageDownBool", typeof(bool),
                                          typeof(PageUpPageDownAttachProperty),
                                          new UIPropertyMetadata(false, IsPageDownBoolChanged));

        public static bool GetPageDownBool(DependencyObject obj) {
            return (bool)obj.GetValue(PageDownBoolProperty);
        }

        public static void SetPageDownBool(DependencyObject obj, bool value) {
            obj.SetValue(PageDownBoolProperty, value);
        }

        /// <summary>
        /// Depth-first search: each child is tested, and if it is not a T its own subtree is
        /// searched before the next sibling, so the first match in that order is returned, or null
        /// when there is none.
        /// </summary>
        private static T GetVisualChild<T>(Visual parent) where T : Visual {
            T child = default(T);

            int numVisuals = VisualTreeHelper.GetChildrenCount(parent);
            for (int i = 0; i < numVisuals; i++) {
                Visual v = (Visual)VisualTreeHelper.GetChild(parent, i);
                child = v as T;
                if (child == null) {
                    child = GetVisualChild<T>(v);
                }
                if (child != null) {
                    break;
                }
            }
            return child;
        }

        private static void IsPageDownBoolChanged(DependencyObject d, DependencyPropertyChangedEventArgs e) {
            FrameworkElement fe = d as FrameworkElement;

            if (fe == null) {
                return;
            }

            // Only the switch to true acts; the false written back below also reaches this
            // callback and is ignored.
            if ((bool)e.NewValue == true) {
                ScrollViewer scrollViewer = GetVisualChild<ScrollViewer>(d as TreeView);

                if (scrollViewer == null) {
                    return;
                }

                scrollViewer.PageDown();
                // Resetting to false re-arms the trigger; otherwise a second true would be no
                // value change and the callback would not run.
                SetPageDownBool(d, false);
            }
        }

        private static void IsPageUpBoolChanged(DependencyObject d, DependencyPropertyChangedEventArgs e) {
            FrameworkElement fe = d as FrameworkElement;

            if (fe == null) {
                return;
            }
            if ((bool)e.NewValue == true) {
                ScrollViewer scrollViewer = GetVisualChild<ScrollViewer>(d as TreeView);

                if (scrollViewer == null) {
                    return;
                }

                scrollViewer.PageUp();
                SetPageUpBool(d, false);
            }
        }
    }
}
