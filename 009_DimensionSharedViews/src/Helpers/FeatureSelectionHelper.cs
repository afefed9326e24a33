/*
 * Filters a feature tree against one selected feature. Each item's Visibility comes from
 * IsSameSize, called with the selected and item unique IDs, combined with an optional predicate.
 * Selectability follows visibility, and any visible item forces its ancestor chain visible.
 * UpdateFilter keeps the shared Filter tag in each item's Tags in step with that visibility. The
 * public overloads loop over top-level items and their direct children, and the private overload
 * recurses through every descendant.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using DimensionSharedViews.Models;

using Garrolor.Metrology.Controls;

namespace DimensionSharedViews.Helpers
{
    public static class FeatureSelectionHelper
    {
        /// <summary>
        /// A mutable static shared by all calls. Whatever value it holds at call time is the tag
        /// added or removed.
        /// </summary>
        public static int Filter = 1;

        /// <summary>
        /// updates IsEnabled property for features under features edit view
        /// based on selection of feature to show dimension.
        /// </summary>
        /// <param name="inFeatureListItems"></param>
        /// <param name="i_SelectedItem"></param>
        /// <param name="IsSameSize"></param>
        /// <param name="inPredict">Additional Condition</param>
        public static void UpdateFeatureVisibilityAsPerSelectedFeature(
            IEnumerable<FeatureViewItem> inFeatureListItems,
            FeatureViewItem i_SelectedItem,
            Func<ulong, ulong, bool> IsSameSize,
            Func<FeatureViewItem, bool> inPredict)
        {
            // i_SelectedItem must be non-null because the private overload dereferences it. Cast
            // throws InvalidCastException if any child is not a FeatureViewItem.
            foreach (FeatureViewItem item in inFeatureListItems)
            {
                UpdateFeatureVisibilityAsPerSelectedFeature(item, i_SelectedItem, IsSameSize, inPredict);
                if (item.Children == null)
                    continue;
                foreach (FeatureViewItem childItem in item.Children.Cast<FeatureViewItem>())
                {
                    UpdateFeatureVisibilityAsPerSelectedFeature(childItem, i_SelectedItem, IsSameSize, inPredict);
                }
            }
        }

        /// <summary>
        /// updates IsEnabled property for features under features edit view
        /// based on selection of feature to show dimension.
        /// </summary>
        /// <param name="inFeatureListItems"></param>
        /// <param name="i_SelectedItem"></param>
        /// <param name="IsSameSize"></param>
        public static void UpdateFeatureVisibilityAsPerSelectedFeature(
            IEnumerable<FeatureViewItem> inFeatureListItems,
            FeatureViewItem i_SelectedItem,
            Func<ulong, ulong, bool> IsSameSize)
        {
            foreach (FeatureViewItem item in inFeatureListItems)
            {
                // The predicate always returns true, so visibility here depends only on
                // IsSameSize.
                UpdateFeatureVisibilityAsPerSelectedFeature(
                    item,
                    i_SelectedItem,
                    IsSameSize,
                    (inItemItem) => { return true; });
                if (item.Children == null)
                    continue;
                foreach (FeatureViewItem childItem in item.Children.Cast<FeatureViewItem>())
                {
                    UpdateFeatureVisibilityAsPerSelectedFeature(
                    childItem,
                    i_SelectedItem,
                      IsSameSize,
                      (inItemItem) => { return true; });
                }
            }
        }

        private static void UpdateFeatureVisibilityAsPerSelectedFeature(
            FeatureViewItem i_IterItem,
            FeatureViewItem i_SelectedItem,
            Func<ulong, ulong, bool> IsSameSize,
            Func<FeatureViewItem, bool> inPredict)
        {
            // Children reach here through an as cast, so a non-FeatureViewItem child arrives as
            // null and is skipped.
            if (i_IterItem == null)
            {
                return;
            }

            // The item's own visibility is set before its children are visited. A visible
            // descendant later runs MakeParentVisible and overrides a Collapsed parent, so a
            // non-matching group still shows when any descendant matches.
            i_IterItem.Visibility = (IsSameSize(i_SelectedItem.UniqueID, i_IterItem.UniqueID) &&
                                     inPredict(i_IterItem))
                ? System.Windows.Visibility.Visible
                : System.Windows.Visibility.Collapsed;

            // Tags are refreshed right after visibility changes, because UpdateFilter reads
            // Visibility to decide whether to add or clear them.
            UpdateFilter(i_IterItem);

            /// Disable selection for items which are not visible
            i_IterItem.IsSelectable = (i_IterItem.Visibility != System.Windows.Visibility.Collapsed);

            /// For feature of derived size, also disable the parent feature because there should be only one
            /// point feature in feature of derived size
            if (i_SelectedItem.Parent != null && i_SelectedItem != i_IterItem && i_SelectedItem.Parent == i_IterItem.Parent && i_IterItem.Type == FeatureControl.IconEnum.FeatureOfDerivedSize)
            {
                i_IterItem.IsSelectable = false;
            }

            // An ancestor of the selected item may itself be collapsed. Calling MakeParentVisible
            // still shows the chain above it, which keeps the path down to the selection
            // reachable.
            if (GetAncestors(i_SelectedItem).Contains(i_IterItem) || i_IterItem.Visibility == System.Windows.Visibility.Visible)
            {
                MakeParentVisible(i_IterItem);
            }

            if (i_IterItem.Children == null) return;
            // This recursion covers every depth, which the public overloads' two-level loops alone
            // would not.
            foreach (ListItem item in i_IterItem.Children)
            {
                UpdateFeatureVisibilityAsPerSelectedFeature(item as FeatureViewItem,
                                                            i_SelectedItem,
                                                            IsSameSize,
                                                            inPredict);
            }
        }

        /// <summary>
        /// Walks Parent links upward, nearest first, and stops at the first parent that is not a
        /// FeatureViewItem. The item itself is not included.
        /// </summary>
        private static List<FeatureViewItem> GetAncestors(FeatureViewItem inItem)
        {
            List<FeatureViewItem> parents = new List<FeatureViewItem>();

            while (inItem != null)
            {
                var parent = inItem.Parent as FeatureViewItem;
                if (parent != null) parents.Add(parent);
                inItem = parent;
            }

            return parents;
        }

        public static void MakeParentVisible(FeatureViewItem i_Item)
        {
            if (i_Item == null)
            {
                return; //early exit for recursive function
            }
            // This stops at the root. It also stops where the parent is not a FeatureViewItem,
            // because the recursive call below then receives null.
            if (i_Item.Parent != null)
            {
                i_Item.Parent.Visibility = System.Windows.Visibility.Visible;
                // ChildrenVisibility is set only when the triggering item is visible. A collapsed
                // ancestor of the selection therefore shows its parent without flagging that
                // parent's children as visible.
                if (i_Item.Visibility == System.Windows.Visibility.Visible)
                    i_Item.Parent.ChildrenVisibility = System.Windows.Visibility.Visible;
                // The tags are refreshed on the parent whose visibility just changed.
                UpdateFilter(i_Item.Parent);
                MakeParentVisible(i_Item.Parent as FeatureViewItem);
            }
        }

        /// <summary>
        /// A visible item gets the Filter tag once, with no duplicates. A collapsed item with
        /// children drops its own tag when clearTags is true, then tags each visible child. For
        /// example, a collapsed parent with Tags {1} and children A visible and B collapsed ends
        /// with the parent {}, A {1} and B unchanged.
        /// </summary>
        public static void UpdateFilter(ListItem inItem, bool clearTags = true)
        {
            if (inItem.Visibility == System.Windows.Visibility.Visible)
            {
                if (!inItem.Tags.Contains(Filter))
                {
                    inItem.Tags.Add(Filter);
                }

            }
            else
            {
                // A non-null but empty Children list takes this branch, so only the Filter tag is
                // removed, not the item's other tags.
                if (inItem.Children != null)
                {
                    if (clearTags)
                        inItem.Tags.Remove(Filter);
                    foreach (ListItem item in inItem.Children)
                    {
                        if (item.Visibility != System.Windows.Visibility.Visible || item.Tags.Contains(Filter))
                        {
                            continue;
                        }
                        item.Tags.Add(Filter);
                    }
                }
                else
                {
                    // A collapsed leaf loses every tag, not just Filter, when clearTags is true.
                    if(clearTags)
                        inItem.Tags.Clear();
                }
            }
        }
    }
}
