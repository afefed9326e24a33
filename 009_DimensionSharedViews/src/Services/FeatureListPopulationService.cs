/*
 * Populates a feature tree that also tracks selected rows in a separate collection supplied by the
 * caller. Adding a visible row reveals its ancestors, and the ancestors above the first selected
 * row in that chain are also expanded. Selecting a row appends it to the selected collection and
 * reveals and expands every ancestor up to the top.
 */
using System.Windows;

using DimensionSharedViews.Helpers;
using DimensionSharedViews.Models;

using Garrolor.Metrology.Controls;

namespace DimensionSharedViews.Services
{
    public class FeatureListPopulationService : BaseFeatureListPopulationService
    {
        private readonly SortableListItemCollection<ListItem> _SelectedItems;

        public FeatureListPopulationService(SortableListItemCollection<ListItem> i_ListItems, SortableListItemCollection<ListItem> i_SelectedItems) : base(i_ListItems)
        {
            _SelectedItems = i_SelectedItems;
        }

        protected override void UpdateAddedItem(FeatureViewItem i_AddedItem)
        {
            // Hidden rows leave their ancestors untouched, so a parent whose children are all
            // hidden keeps the visibility AddFeature gave it.
            if (i_AddedItem.Visibility == Visibility.Visible)
            {
                MakeParentVisible(i_AddedItem);
            }
        }
        protected override void UpdateSelectedItem(FeatureViewItem i_FeatureViewItem)
        {
            _SelectedItems.Add(i_FeatureViewItem);
            MakeParentVisibleAndExpended(i_FeatureViewItem);
        }

        private void MakeParentVisibleAndExpended(FeatureViewItem i_Item)
        {
            if (i_Item == null)
            {
                return;
            }

            if (i_Item.Parent != null)
            {
                i_Item.Parent.Visibility = Visibility.Visible;
                FeatureSelectionHelper.UpdateFilter(i_Item.Parent, true);
                i_Item.Parent.IsExpanded = true;
                MakeParentVisibleAndExpended(i_Item.Parent as FeatureViewItem);
            }
        }

        private void MakeParentVisible(FeatureViewItem i_Item)
        {
            if (i_Item == null)
            {
                return;
            }
            
            if (i_Item.Parent != null)
            {
                i_Item.Parent.Visibility = Visibility.Visible;
                FeatureSelectionHelper.UpdateFilter(i_Item.Parent, true);
                // Example: adding a visible, unselected row whose parent P is selected shows P,
                // then on the next step shows and expands P's parent and every row above it.
                if (i_Item.IsSelected)
                {
                    i_Item.Parent.IsExpanded = true;
                    MakeParentVisibleAndExpended(i_Item.Parent as FeatureViewItem);
                }
                else
                {
                    MakeParentVisible(i_Item.Parent as FeatureViewItem);
                }
            }
        }
    }
}
