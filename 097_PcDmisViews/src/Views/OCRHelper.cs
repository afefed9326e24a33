/*
 * Static helpers for the WPF visual tree and for screen-space rectangles, which the OCR preview
 * window uses for box selection and for focusing on a child. GetItemsPanel finds the first
 * ItemsPresenter below an items control through the depth-first GetVisualChild search and returns
 * that presenter's first child if it is a Panel. GetAbsolutePlacement maps an element's corners to
 * screen coordinates, and Overlap tests two such rects. FindParent walks the other way, up through
 * the visual parents.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace PcDmisViews.Views
{
    class OCRHelper
    {
        /// <summary>
        /// Recurses one visual parent at a time and returns the nearest ancestor of type T, never
        /// the child itself, or null once the root is passed.
        /// </summary>
        public static T FindParent<T>(DependencyObject child) where T : DependencyObject
        {
            //get parent item
            DependencyObject parentObject = VisualTreeHelper.GetParent(child);

            //we've reached the end of the tree
            if (parentObject == null)
            {
                return null;
            }
            else
            {
                //check if the parent matches the type we're looking for
                T parent = parentObject as T;
                if (parent != null)
                {
                    return parent;
                }
                else
                {
                    return FindParent<T>(parentObject);
                }
            }
        }

        public static Rect GetAbsolutePlacement(FrameworkElement element)
        {
            Point topLeft = element.PointToScreen(new Point(0, 0));
            // The far corner comes from Width and Height, not ActualWidth and ActualHeight, so the
            // element needs those set for the rect to have a size; PointToScreen also needs the
            // element to be shown in a window.
            Point bottomRight = element.PointToScreen(new Point(element.Width, element.Height));
            // Math.Abs keeps the size non-negative even if a transform flips an axis; a top-left
            // of (100, 50) and a far corner of (400, 250) give a 300 by 200 rect at (100, 50).
            Rect rect = new Rect(topLeft.X, topLeft.Y, Math.Abs(bottomRight.X - topLeft.X), Math.Abs(bottomRight.Y - topLeft.Y));
            return rect;
        }

        public static Panel GetItemsPanel(DependencyObject itemsControl)
        {
            ItemsPresenter itemsPresenter = GetVisualChild<ItemsPresenter>(itemsControl);
            // Null means no ItemsPresenter is in the tree yet, for example before the control's
            // template is applied.
            if (itemsPresenter == null)
            {
                return null;
            }

            // Retrieve the items panel
            return VisualTreeHelper.GetChild(itemsPresenter, 0) as Panel;
        }

        /// <summary>
        /// Pre-order depth-first search that goes down each child's subtree before trying its next
        /// sibling, so the first match in that order wins; returns null when nothing matches.
        /// </summary>
        public static T GetVisualChild<T>(DependencyObject parent) where T : Visual
        {
            T child = default(T);
            int childCount = VisualTreeHelper.GetChildrenCount(parent);
            for (int i = 0; i < childCount; i++)
            {
                Visual v = (Visual)VisualTreeHelper.GetChild(parent, i);
                child = v as T;
                if (child == null)
                {
                    child = GetVisualChild<T>(v);
                }
                if (child != null)
                {
                    break;
                }
            }
            return child;
        }

        /// <summary>
        /// The comparisons are strict, so rects that only share an edge still count as overlapping:
        /// a first right edge of 100 and a second left edge of 100 give true.
        /// </summary>
        public static bool Overlap(Rect firstRect, Rect secondRect)
        {
            double firstLeft = firstRect.Left;
            double firstRight = firstLeft + firstRect.Width;
            double firstTop = firstRect.Top;
            double firstBottom = firstTop + firstRect.Height;
            double secondLeft = secondRect.Left;
            double secondRight = secondLeft + secondRect.Width;
            double secondTop = secondRect.Top;
            double secondBottom = secondTop + secondRect.Height;

            //On Left
            if (firstRight < secondLeft)
            {
                return false;
            }
            //On Right
            if (secondRight < firstLeft)
            {
                return false;
            }
            //On Top
            if (firstBottom < secondTop)
            {
                return false;
            }
            //On Bottom
            if (secondBottom < firstTop)
            {
                return false;
            }

            return true;
        }
    }
}
