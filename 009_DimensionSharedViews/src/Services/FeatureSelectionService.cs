/*
 * Drives selection and visibility filtering for a tree of feature items held in two collections
 * shared with the caller: ListItems, whose top-level entries carry nested Children, and
 * SelectedItems, which records selections in order with 1-based SelectedPosition values. Callers
 * supply IsFeatureAllowed and IsSameSize, and whether a feature is allowed decides its Visibility
 * and IsSelectable. Selections come from SelectAll or from UniqueID paths, and each path-based
 * change ends by calling UpdateFeaturesVisibility. With no selection, that method attaches a weak
 * PropertyChanged handler to top-level items and their direct children and reapplies the allowed
 * filter. With exactly one selection, FeatureSelectionHelper filters the tree against that feature
 * using IsSameSize.
 */
using DimensionControls;
using DimensionSharedViews.Helpers;
using DimensionSharedViews.Models;
using Garrolor.Metrology.Controls;
using Cannoli.v5_0.Base.ViewModels.Dynamic; using Cannoli.v5_0.Interfaces;
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Windows;

namespace DimensionSharedViews.Services
{
    public class FeatureSelectionService
    {
        private readonly BaseDimensionService _BaseDimensionService;
        private readonly ObservableCollection<ListItem> ListItems;
        /// <summary>
        /// Selected features in selection order. SelectFeature and UnselectFeature keep each
        /// entry's SelectedPosition at its index plus one, so the third entry holds 3.
        /// </summary>
        private readonly ObservableCollection<ListItem> SelectedItems;

        /// <summary>
        /// Stores the given collections by reference, so items this service adds to or clears from
        /// SelectedItems are seen by the owner of that collection, and the reverse.
        /// </summary>
        public FeatureSelectionService(BaseDimensionService inBaseDimensionService, ObservableCollection<ListItem> inListItems, ObservableCollection<ListItem> inSelectedItems)
        {
            _BaseDimensionService = inBaseDimensionService;
            ListItems = inListItems;
            SelectedItems = inSelectedItems;
        }

        /// <summary>
        /// Returns false for every ID until a caller assigns a predicate, so by default every
        /// feature ends collapsed and unselectable once filtering runs.
        /// </summary>
        public Func<ulong, bool> IsFeatureAllowed { get; set; } = i_Feature => false;

        /// <summary>
        /// Compares two feature IDs and is handed to FeatureSelectionHelper when the tree is
        /// filtered against a single selected feature. The default treats no two features as the
        /// same size.
        /// </summary>
        public Func<ulong, ulong, bool> IsSameSize { get; set; } = (i_Feature1, i_Feature2) => false;

        /// <summary>
        /// Selects every visible top-level item together with its selectable descendants, after
        /// first narrowing visibility to what matches the first selectable item. Nothing happens
        /// when no item is visible or no selectable item is found.
        /// </summary>
        public void SelectAll()
        {
            var FirstItem = GetFirstSelectableItem();
            if (FirstItem != null)
            {
                // The helper runs first, so the Visible test below sees visibility as it stands
                // after filtering against FirstItem.
                FeatureSelectionHelper.UpdateFeatureVisibilityAsPerSelectedFeature(ListItems.OfType<FeatureViewItem>(), FirstItem as FeatureViewItem, IsSameSize);
                var VisibleItems = ListItems.Where(i_Item => i_Item.Visibility == Visibility.Visible);
                // Each item here is typed as ListItem, so the overload that also walks Children
                // recursively is chosen. Only top-level items are tested for visibility, while
                // descendants are added whenever they are selectable.
                foreach (var ListItem in VisibleItems)
                    SelectFeature(ListItem);
            }
        }

        /// <summary>
        /// Selects one feature named by a path of UniqueIDs: the first ID matches a top-level item
        /// and each later ID matches a child of the previous match. An empty path or an unmatched
        /// first ID returns at once. An unmatched later ID selects nothing but still reaches
        /// UpdateFeaturesVisibility.
        /// </summary>
        public void SelectFeature(System.Collections.Generic.List<ulong> featurePtr)
        {
            if (featurePtr.Count < 1)
                return;

            Func<int, FeatureViewItem, FeatureViewItem> getFeature = null;
            // Walks one level per call. For the path [10, 20, 30], getFeature(1, item 10) finds
            // child 20 and expands item 10. Then getFeature(2, item 20) finds child 30, expands
            // item 20 and returns item 30, because level 2 is the last index.
            getFeature = (i_Level, i_ParentFeature) =>
            {
                if (i_Level >= featurePtr.Count)
                    return null;

                FeatureViewItem FeatureView = (FeatureViewItem)i_ParentFeature.Children.OfType<FeatureViewItem>().FirstOrDefault(i_Item => i_Item.UniqueID.Equals(featurePtr[i_Level]));

                if (FeatureView == null)
                    return null;

                // A parent is expanded only after the next ID is found in its Children, so a
                // failed lookup leaves that parent as it was.
                i_ParentFeature.IsExpanded = true;

                if (i_Level == (featurePtr.Count - 1))
                    return FeatureView;

                return getFeature(i_Level + 1, FeatureView);
            };

            var SelectedFeature = ListItems.OfType<FeatureViewItem>().FirstOrDefault(i_Item => i_Item.UniqueID.Equals(featurePtr[0]));

            if (SelectedFeature == null)
                return;

            // The FeatureViewItem overload is used, which adds only this feature and none of its
            // children.
            if (featurePtr.Count == 1)
                SelectFeature(SelectedFeature);
            else
            {
                var Item = getFeature(1, SelectedFeature);

                if (Item != null)
                    SelectFeature(Item);
            }

            UpdateFeaturesVisibility();
        }

        /// <summary>
        /// Mirrors SelectFeature by path, but the lookup leaves expansion untouched. The match is
        /// removed through UnselectFeature, which renumbers later selections.
        /// </summary>
        public void UnSelectFeature(System.Collections.Generic.List<ulong> featurePtr)
        {
            if (featurePtr.Count < 1)
                return;

            Func<int, FeatureViewItem, FeatureViewItem> getFeature = null;
            getFeature = (i_Level, i_ParentFeature) =>
            {
                if (i_Level >= featurePtr.Count)
                    return null;

                FeatureViewItem FeatureView = (FeatureViewItem)i_ParentFeature.Children.OfType<FeatureViewItem>().FirstOrDefault(i_Item => i_Item.UniqueID.Equals(featurePtr[i_Level]));

                if (FeatureView == null)
                    return null;

                if (i_Level == (featurePtr.Count - 1))
                    return FeatureView;

                return getFeature(i_Level + 1, FeatureView);
            };

            var SelectedFeature = ListItems.OfType<FeatureViewItem>().FirstOrDefault(i_Item => i_Item.UniqueID.Equals(featurePtr[0]));

            if (SelectedFeature == null)
                return;

            if (featurePtr.Count == 1)
                UnselectFeature(SelectedFeature);
            else
            {
                var Item = getFeature(1, SelectedFeature);

                if (Item != null)
                    UnselectFeature(Item);
            }

            UpdateFeaturesVisibility();
        }

        /// <summary>
        /// Handles the PropertyChanged event of the ListItem control. Also handles filtering of features based upon selected feature.
        /// The purpose of creation of this feature is to provide the visibility status of the other features when a single feature is selected.
        /// For e.g. A) When a cylinder-feature is been selected, the other matching geometry and constructed features are still shown but
        /// non-matching type of features are made hidden.
        /// B) When a pair of cylinder is been selected, all the other features are made hidden.
        /// The objects of interest are 'Visibility', 'IsSelectable', 'Children' and 'ChildrenVisibility'.
        /// </summary>
        private void ListItem_PropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
        {
            // Reacts to changes on feature items attached by UpdateFeaturesVisibility and ignores
            // other senders. Several branches set properties on the item or its parent. When those
            // setters raise PropertyChanged, this handler runs again for that item, so the
            // branches work together as one settling process.
            if (!(sender is FeatureViewItem ListItem))
                return;

            if (e.PropertyName == "Visibility")
            {
                bool FeatureAllowed = IsFeatureAllowed(ListItem.UniqueID);

                if (ListItem.Visibility == Visibility.Collapsed)
                {
                    // A collapsed item is unselectable unless allowed, and a disallowed child
                    // hides its parent's children. The ChildrenVisibility branch below restores
                    // Visible when any child of that parent is allowed.
                    FeatureSelectionHelper.UpdateFilter(ListItem, false);
                    ListItem.IsSelectable = FeatureAllowed;

                    if (ListItem.Parent != null && !FeatureAllowed && ListItem.Parent.ChildrenVisibility != Visibility.Hidden)
                        ListItem.Parent.ChildrenVisibility = Visibility.Hidden;
                    else if (ListItem.Parent == null && ListItem.ChildrenVisibility == Visibility.Hidden && ListItem.Children != null)
                    {
                        // For a collapsed top-level item whose children are hidden, each child's
                        // IsSelectable is reset from IsFeatureAllowed. The item's children are
                        // shown again if the child's parent still has them hidden.
                        foreach (FeatureViewItem ChildListItem in ListItem.Children.Cast<FeatureViewItem>())
                        {
                            ChildListItem.IsSelectable = IsFeatureAllowed(ChildListItem.UniqueID);
                            if (ChildListItem.Parent.ChildrenVisibility == Visibility.Hidden)
                                ListItem.ChildrenVisibility = Visibility.Visible;
                        }
                    }

                    return;
                }

                if (ListItem.Visibility == Visibility.Visible)
                {
                    if (FeatureAllowed)
                    {
                        // An allowed child collapses a disallowed, still-visible parent. Once that
                        // change is raised, the parent goes through the Collapsed branch above.
                        if (ListItem.Parent != null && !IsFeatureAllowed((ListItem.Parent as FeatureViewItem).UniqueID) && ListItem.Parent.Visibility != Visibility.Collapsed)
                            ListItem.Parent.Visibility = Visibility.Collapsed;

                        // Re-derives the item's state and walks its descendants, so allowed ones
                        // become visible and selectable.
                        UpdateFeatureVisibilityAsPerSelectedToleranceType(ListItem);
                    }
                    else
                    {
                        // Make the feature collapsed, only if none of its children is selected or allowed.
                        if (ListItem.Children != null)
                        {
                            foreach (var Item in ListItem.Children)
                            {
                                if (Item.IsSelected || IsFeatureAllowed((Item as FeatureViewItem).UniqueID))
                                    return;
                            }
                        }

                        ListItem.Visibility = Visibility.Collapsed;
                    }
                }

            }
            else if (e.PropertyName == "IsSelectable")
            {
                bool Allowed = IsFeatureAllowed(ListItem.UniqueID);

                if (ListItem.Parent == null && !Allowed)
                    ListItem.Visibility = Visibility.Collapsed;
                else if ((ListItem.Parent != null) && (Allowed))
                {
                    if (ListItem.Parent.ChildrenVisibility == Visibility.Hidden)
                        ListItem.Parent.ChildrenVisibility = Visibility.Visible;
                }

                // IsSelectable is then derived from Visibility, so an item ends selectable only
                // while it is not collapsed, whatever value triggered this branch.
                FeatureSelectionHelper.UpdateFilter(ListItem, false);
                ListItem.IsSelectable = ListItem.Visibility != Visibility.Collapsed;
            }
            else if (e.PropertyName == "Children")
            {
                // When an item's Children change, allowed children that are not yet selectable are
                // made selectable, and disallowed ones are left as they are.
                if (ListItem.Children != null)
                {
                    foreach (FeatureViewItem Item in ListItem.Children.Cast<FeatureViewItem>())
                    {
                        if (IsFeatureAllowed(Item.UniqueID) && !Item.IsSelectable)
                            Item.IsSelectable = true;
                    }
                }
            }
            else if (e.PropertyName == "ChildrenVisibility")
            {
                // Hiding an item's children holds only when none of them is allowed. The first
                // allowed child found switches ChildrenVisibility back to Visible.
                if (ListItem.Children != null && ListItem.ChildrenVisibility == Visibility.Hidden)
                {
                    foreach (FeatureViewItem Item in ListItem.Children.Cast<FeatureViewItem>())
                    {
                        if (IsFeatureAllowed(Item.UniqueID))
                        {
                            ListItem.ChildrenVisibility = Visibility.Visible;
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Reapplies the allowed filter to every top-level item and, through recursion, to all of
        /// its descendants, ignoring current selections.
        /// </summary>
        public void UpdateFeatureVisibilityAsPerSelectedToleranceType()
        {
            foreach (var ListItem in ListItems)
            {
                UpdateFeatureVisibilityAsPerSelectedToleranceType(ListItem as FeatureViewItem);
            }
        }

        /// <summary>
        /// Sets Visibility from IsFeatureAllowed, runs the helper's filter update, then derives
        /// IsSelectable from the result, and a visible item also makes its parent visible.
        /// Recursion continues into children whatever the item's own result, so allowed descendants
        /// of a disallowed item are still set Visible. Items that are not FeatureViewItem arrive as
        /// null and are skipped along with their subtree.
        /// </summary>
        private void UpdateFeatureVisibilityAsPerSelectedToleranceType(FeatureViewItem i_IterItem)
        {
            if (i_IterItem == null)
                return;

            i_IterItem.Visibility = IsFeatureAllowed(i_IterItem.UniqueID) ? Visibility.Visible : Visibility.Collapsed;
            FeatureSelectionHelper.UpdateFilter(i_IterItem, true);
            i_IterItem.IsSelectable = i_IterItem.Visibility != Visibility.Collapsed;

            if (i_IterItem.Visibility == Visibility.Visible)
                FeatureSelectionHelper.MakeParentVisible(i_IterItem);

            if (i_IterItem.Children != null)
            {
                foreach (var ChildItem in i_IterItem.Children)
                {
                    UpdateFeatureVisibilityAsPerSelectedToleranceType(ChildItem as FeatureViewItem);
                }
            }
        }

        /// <summary>
        /// Clears the selection flags on an item and its whole subtree, setting each
        /// SelectedPosition to -1. SelectedItems itself is left unchanged.
        /// </summary>
        private void UnSelectFeature(ListItem i_FeatureView)
        {
            i_FeatureView.IsSelected = false;
            i_FeatureView.SelectedPosition = -1;

            if (i_FeatureView.Children != null)
            {
                foreach (ListItem Item in i_FeatureView.Children)
                {
                    UnSelectFeature(Item);
                }
            }
        }

        /// <summary>
        /// Resets every selected item, empties SelectedItems, then reapplies the allowed filter to
        /// the whole tree. Items are reset before the collection is cleared, because the loop reads
        /// SelectedItems.
        /// </summary>
        public void ClearFeatureSelections()
        {
            foreach (ListItem Item in SelectedItems)
            {
                Item.IsSelected = false;
                Item.SelectedPosition = -1;
            }

            SelectedItems.Clear();

            foreach (var ListItem in ListItems)
            {
                UpdateFeatureVisibilityAsPerSelectedToleranceType(ListItem as FeatureViewItem);
            }
        }

        /// <summary>
        /// Filters the tree by how many features are selected. With none, it attaches handlers and
        /// applies the allowed filter. With one, it narrows the tree to features matching that
        /// selection. With two or more, it leaves visibility as it is. In the no-selection case,
        /// every top-level item and direct child must be a FeatureViewItem, because Cast throws
        /// InvalidCastException otherwise.
        /// </summary>
        public void UpdateFeaturesVisibility()
        {
            if (SelectedItems.Count == 0)
            {
                foreach (FeatureViewItem ListItem in ListItems.Cast<FeatureViewItem>())
                {
                    // Handlers go through WeakEventManager, so the items do not keep this service
                    // alive through the subscription. They are attached on each call that finds no
                    // selection.
                    WeakEventManager<FeatureViewItem, PropertyChangedEventArgs>.AddHandler(ListItem, "PropertyChanged", ListItem_PropertyChanged);

                    if (ListItem.Children != null)
                    {
                        foreach (FeatureViewItem ChildListItem in ListItem.Children.Cast<FeatureViewItem>())
                        {
                            // Children are judged one at a time, so ChildrenVisibility follows the
                            // last change made. For children [allowed, disallowed], it is set
                            // Visible and then Hidden, after which the handler already attached to
                            // the parent can set it Visible again.
                            bool FeatureAllowed = IsFeatureAllowed(ChildListItem.UniqueID);

                            // Hide the children if they aren't allowed, so that, filtering works correctly.
                            if (!FeatureAllowed && ListItem.ChildrenVisibility != Visibility.Hidden)
                                ListItem.ChildrenVisibility = Visibility.Hidden;
                            else if (FeatureAllowed)
                            {
                                if (ListItem.ChildrenVisibility != Visibility.Visible)
                                    ListItem.ChildrenVisibility = Visibility.Visible;

                                // Only allowed children are made selectable here, and disallowed
                                // ones keep their current IsSelectable.
                                ChildListItem.IsSelectable = FeatureAllowed;
                            }

                            WeakEventManager<FeatureViewItem, PropertyChangedEventArgs>.AddHandler(ChildListItem, "PropertyChanged", ListItem_PropertyChanged);
                        }
                    }
                    // Runs after the child loop, so the recursive pass overwrites each child's
                    // Visibility and IsSelectable with values derived from IsFeatureAllowed.
                    UpdateFeatureVisibilityAsPerSelectedToleranceType(ListItem);
                }
            }
            if (SelectedItems.Count == 1)//Handle Selection as first Selection
            {
                FeatureSelectionHelper.UpdateFeatureVisibilityAsPerSelectedFeature(ListItems.OfType<FeatureViewItem>(), SelectedItems[0] as FeatureViewItem, IsSameSize);
            }
        }

        /// <summary>
        /// Re-filters after the selection set changes. A single selection narrows the tree against
        /// that feature, and an empty set restores the allowed filter. Two or more selections leave
        /// visibility untouched. Unlike UpdateFeaturesVisibility, it attaches no handlers.
        /// </summary>
        public void OnFeatureSelectionsChanged()
        {
            if (SelectedItems.Count == 1)
            {
                FeatureSelectionHelper.UpdateFeatureVisibilityAsPerSelectedFeature(ListItems.OfType<FeatureViewItem>(), SelectedItems[0] as FeatureViewItem, IsSameSize);
            }
            if (SelectedItems.Count == 0)
            {
                foreach (var ListItem in ListItems)
                {
                    UpdateFeatureVisibilityAsPerSelectedToleranceType(ListItem as FeatureViewItem);
                }
            }
        }

        /// <summary>
        /// Finds the reference item for SelectAll: the first visible top-level item if it is
        /// selectable. Otherwise it takes the first selectable item reached by following only the
        /// first child at each level.
        /// </summary>
        private ListItem GetFirstSelectableItem()
        {
            var FirstItem = ListItems.FirstOrDefault(i_Item => i_Item.Visibility == Visibility.Visible);

            if (FirstItem == null)
                return null;

            // Check whether the first item is selectable.
            if (FirstItem.IsSelectable)
                return FirstItem;

            // If not selectable, get its first selectable child.
            return GetFirstSelectableChildItem(FirstItem);
        }

        /// <summary>
        /// Adds the item when it is selectable and not yet selected, then recurses into every child
        /// whether or not the item itself was added. Selectable descendants of an unselectable item
        /// are therefore still selected.
        /// </summary>
        private void SelectFeature(ListItem listItem)
        {
            // Select only the selectable features.
            if (listItem.IsSelectable && !listItem.IsSelected)
            {
                listItem.IsSelected = true;
                // Set before Add, so the new position equals the item's index plus one: with two
                // items already selected, it becomes 3.
                listItem.SelectedPosition = SelectedItems.Count + 1;
                SelectedItems.Add(listItem);
            }

            // Recursively select the child features.
            if (listItem.Children != null)
            {
                foreach (ListItem Item in listItem.Children)
                {
                    SelectFeature(Item);
                }
            }
        }

        /// <summary>
        /// Follows Children[0] downward only and never tries siblings. For an unselectable item
        /// whose children are [B, C], with B unselectable and childless and C selectable, the
        /// result is null.
        /// </summary>
        private ListItem GetFirstSelectableChildItem(ListItem i_ListItem)
        {
            if (i_ListItem.Children == null || i_ListItem.Children.Count == 0)
                return null;

            // Check whether the first child is selectable.
            if (i_ListItem.Children[0].IsSelectable)
                return i_ListItem.Children[0];

            // If not selectable, get its first selectable child.
            return GetFirstSelectableChildItem(i_ListItem.Children[0]);
        }

        /// <summary>
        /// Removes a feature from the ordered selection and shifts the positions after it down by
        /// one. A feature not in SelectedItems only has its flag cleared and its position set to 0.
        /// </summary>
        private void UnselectFeature(FeatureViewItem feature)
        {
            feature.IsSelected = false;
            feature.SelectedPosition = 0;

            var index = SelectedItems.IndexOf(feature);

            // If the feature is sub-feature, then don't need to iterate
            if (index == -1)
                return;

            // The loop starts at the feature itself. With positions A=1, B=2, C=3, unselecting B
            // turns B's 0 into -1 and C's 3 into 2 before B is removed.
            for (int i = index; i < SelectedItems.Count; i++)
            {
                SelectedItems[i].SelectedPosition--;
            }

            SelectedItems.Remove(feature);
        }

        private void SelectFeature(FeatureViewItem feature)
        {
            // Only a selectable feature that is not yet selected is added. Children are not
            // selected here.
            if (!feature.IsSelectable || feature.IsSelected)
                return;

            feature.IsSelected = true;
            feature.SelectedPosition = SelectedItems.Count + 1;
            SelectedItems.Add(feature);
        }
    }
}
