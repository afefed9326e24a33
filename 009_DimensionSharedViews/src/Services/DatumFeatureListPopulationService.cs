/*
 * Populates the feature tree so that after every add, scan rows are collapsed and all other rows
 * shown, and every row is made selectable and left unselected, overriding the visibility and
 * selection passed to AddFeature.
 */
using System.Windows;

using DimensionSharedViews.Helpers;
using DimensionSharedViews.Models;

using Garrolor.Metrology.Controls;

namespace DimensionSharedViews.Services
{
    public class DatumFeatureListPopulationService : BaseFeatureListPopulationService
    {
        protected override void UpdateAddedItem(FeatureViewItem i_FeatureViewItem)
        {
            i_FeatureViewItem.Visibility = (i_FeatureViewItem.Type != FeatureControl.IconEnum.SCAN) ? Visibility.Visible : Visibility.Collapsed;
            FeatureSelectionHelper.UpdateFilter(i_FeatureViewItem, true);
            i_FeatureViewItem.IsSelected = false;
            i_FeatureViewItem.IsSelectable = true;
        }

        public DatumFeatureListPopulationService(SortableListItemCollection<ListItem> i_ListItems) : base(i_ListItems)
        {
        }
    }
}
