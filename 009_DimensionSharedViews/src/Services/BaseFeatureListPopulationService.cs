/*
 * Builds a tree of FeatureViewItem rows from a flat, ordered stream of AddFeature calls, each
 * giving a nesting level, and keeps selection state in step with that tree. AddFeature places each
 * row relative to the row added just before it, so callers must add features depth first, parent
 * before children; the last row and its level are the only state carried between calls. Icons are
 * chosen from the sub-type first and then the type, with a shared static predicate choosing
 * between 3D and 2D variants. Subclasses hook in through UpdateAddedItem after every add and
 * through UpdateSelectedItem when AddFeature or SelectFeature selects a row, and a weak
 * PropertyChanged subscription reacts to later selection changes.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows;

using DimensionSharedViews.Helpers;
using DimensionSharedViews.Models;

using Garrolor.Metrology.Controls;

namespace DimensionSharedViews.Services
{
    public abstract class BaseFeatureListPopulationService
    {
        /// <summary>
        /// _PreviousItem and _PreviousItemLevel hold the row added by the last AddFeature call and
        /// the level it was given; the next call walks up from that row to find its own parent.
        /// </summary>
        protected FeatureViewItem _PreviousItem;
        protected int _PreviousItemLevel;

        /// <summary>
        /// Top-level rows: a row that finds no parent goes here, and the sibling visibility pass,
        /// SelectFeature's first lookup and ClearSelections visit only this collection, not nested
        /// children.
        /// </summary>
        protected SortableListItemCollection<ListItem> ListItems;

        /// <summary>
        /// Defaults to a no-op so the PropertyChanged handler can invoke it without a null check;
        /// it receives the row whose IsSelected changed.
        /// </summary>
        public Action<ListItem> OnSelectionChanged { get; set; } = inItem => { };
        /// <summary>
        /// Called by AddFeature once the new row is attached to its parent or to ListItems and
        /// before its initial selection is handled, so an override can still change the row's
        /// visibility or selection.
        /// </summary>
        protected abstract void UpdateAddedItem(FeatureViewItem i_FeatureViewItem);

        protected BaseFeatureListPopulationService(SortableListItemCollection<ListItem> i_ListItems)
        {
            ListItems = i_ListItems;
        }

        /// <summary>
        /// Creates one row, attaches it under the parent implied by its level relative to the
        /// previous call, and returns it; the returned row becomes the reference point for the next
        /// call. isVisible drives both Visibility and IsSelectable, and selectedIndex is stored as
        /// SelectedPosition.
        /// </summary>
        public FeatureViewItem AddFeature(ulong uniqueID, int featureType, int featureSubType, string featureID, bool isSelected, int selectedIndex, bool isVisible, int level)
        {
            Func<FeatureViewItem, int, FeatureViewItem> getParent = null;
            // Climbs the given number of Parent links; a null row or a negative count yields null,
            // which makes the new row top-level.
            getParent = (inViewItem, inGetParentTimes) =>
            {
                if (inViewItem == null || inGetParentTimes < 0)
                {
                    return null;
                }
                if (inGetParentTimes == 0)
                {
                    return inViewItem;
                }
                return getParent(inViewItem.Parent as FeatureViewItem, --inGetParentTimes);
            };
            
            // The climb count is previous level minus new level plus one: after a level 2 row, a
            // level 3 row climbs 0 and becomes its child, another level 2 row climbs 1 and becomes
            // its sibling, and a level 1 row climbs 2 and becomes a child of the previous row's
            // grandparent. The first call, with no previous row, and a jump more than one level
            // deeper, such as level 2 to level 4 giving a count of -1, both put the row at top
            // level.
            var parent = getParent(_PreviousItem, _PreviousItemLevel - level + 1);
            
            // Children is always a fresh collection, so rows made here never have null Children;
            // hidden rows are also made unselectable.
            var item = new FeatureViewItem
            {
                Parent = parent,
                Type = ToIconEnum(uniqueID, (FeatureType)featureType, (FeatureSubType)featureSubType),
                Name = featureID,
                FeatureName = featureID,
                IsSelected = isSelected,
                UniqueID = uniqueID,
                Visibility = isVisible ? Visibility.Visible : Visibility.Collapsed,
                IsSelectable = isVisible,
                SelectedPosition = selectedIndex,
                                   IsExpanded = false,
                Children = new SortableListItemCollection<ListItem>(),
                Tags = new List<int>(), 
            };
            FeatureSelectionHelper.UpdateFilter(item, true);

            // The weak subscription lets the row raise PropertyChanged without keeping this
            // service alive; it is attached before UpdateAddedItem, so if the row raises the
            // event, selection changes made by an override are already seen by
            // ListItem_PropertyChanged.
            WeakEventManager<FeatureViewItem, PropertyChangedEventArgs>.AddHandler(item, "PropertyChanged", ListItem_PropertyChanged);

            if (parent != null)
            {
                parent.Children.Add(item);
            }
            else
            {
                ListItems.Add(item);
            }

            UpdateAddedItem(item);

            // Checked after UpdateAddedItem, so an override that clears IsSelected also skips
            // UpdateSelectedItem for that row.
            if (item.IsSelected)
            {
                UpdateSelectedItem(item);
            }

            // Stored last so that the next AddFeature call measures its level against this row.
            _PreviousItem = item;
            _PreviousItemLevel = level;
            return item;
        }
        /// <summary>
        /// Reacts only to IsSelected changes: forwards the row to OnSelectionChanged, then toggles
        /// child visibility so that a selected parent hides its children and a deselected one shows
        /// them.
        /// </summary>
        private void ListItem_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            ListItem item = sender as ListItem;
            if (e.PropertyName == "IsSelected" && item != null)
            {
                OnSelectionChanged(item);

                bool shouldChangeItemSiblingsProperties = false;
                // A row with children hides them while selected and shows them when deselected; a
                // top-level leaf that is not a line has no children of its own to toggle but still
                // triggers the sibling pass below.
                if (item.Children != null && 0 < item.Children.Count)
                {
                    item.ChildrenVisibility = item.IsSelected ? Visibility.Collapsed : Visibility.Visible;
                    shouldChangeItemSiblingsProperties = true;
                }
                else if (((FeatureViewItem)item).Parent == null && item.Type != FeatureControl.IconEnum.LINE)
                {
                    shouldChangeItemSiblingsProperties = true;
                }

                if (shouldChangeItemSiblingsProperties)
                {
                    // Only top-level rows with children whose first child is not selectable are
                    // touched, and they copy the changed row's state: selecting row A collapses
                    // the children of such a row B, and deselecting A shows them again.
                    foreach (var listItem in ListItems)
                    {
                        if (listItem.Children != null && 0 < listItem.Children.Count && listItem != item && !listItem.Children[0].IsSelectable)
                        {
                            listItem.ChildrenVisibility = item.IsSelected ? Visibility.Collapsed : Visibility.Visible;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// featurePtr is a path of UniqueIDs from a top-level row downward, where each entry must
        /// match a child of the row found for the previous entry. Only the row at the end of the
        /// path is selected; nothing happens when the list is empty or when any entry is not found.
        /// </summary>
        public void SelectFeature(List<ulong> featurePtr)
        {
            if (featurePtr.Count < 1)
            {
                return;
            }

            Func<int, FeatureViewItem, FeatureViewItem> getFeature = null;
            // Example for path [A, B, C]: called with level 1 and row A, it finds B among A's
            // children; level 1 is not the last index 2, so it recurses with level 2 and row B,
            // finds C and returns it.
            getFeature = (i_Level, i_ParentFeature) =>
            {
                if (i_Level >= featurePtr.Count)
                {
                    return null;
                }

                FeatureViewItem featureViewItem = i_ParentFeature.Children.OfType<FeatureViewItem>().FirstOrDefault(i_Item => i_Item.UniqueID.Equals(featurePtr[i_Level]));
                if (featureViewItem == null)
                {
                    return null;
                }

                if (i_Level == featurePtr.Count - 1)
                {
                    return featureViewItem;
                }

                return getFeature(i_Level + 1, featureViewItem);
            };

            // Only top-level rows are searched for the first entry; if UniqueIDs repeat,
            // FirstOrDefault takes the first match.
            FeatureViewItem feature = ListItems.OfType<FeatureViewItem>().FirstOrDefault(i_Item => i_Item.UniqueID.Equals(featurePtr[0]));
            if (feature == null)
            {
                return;
            }

            // A one-entry path selects the top-level row directly without walking any children.
            if (featurePtr.Count == 1)
            {
                feature.IsSelected = true;
                UpdateSelectedItem(feature);
                return;
            }

            FeatureViewItem item = getFeature(1, feature);
            if (item != null)
            {
                item.IsSelected = true;
                UpdateSelectedItem(item);
            }
        }

        /// <summary>
        /// Sets IsSelected to false on top-level rows only; nested rows keep whatever IsSelected
        /// value they have.
        /// </summary>
        public void ClearSelections()
        {
            foreach (var item in ListItems)
            {
                item.IsSelected = false;
            }
        }
        /// <summary>
        /// No-op in this base class; AddFeature calls it for rows created selected and
        /// SelectFeature calls it for the rows it selects, in both cases after IsSelected is
        /// already true.
        /// </summary>
        protected virtual void UpdateSelectedItem(FeatureViewItem i_FeatureViewItem)
        {
        }

        /// <summary>
        /// Static, so every instance and every icon lookup share it; it chooses between the 3D and
        /// 2D icon variants, and its default answer of false picks the variant in the false branch,
        /// for example CIRCLE2D for circles and CONE for cones.
        /// </summary>
        public static Func<ulong, bool> GetIsInFeature = i_Arg => false;

        private static readonly Dictionary<FeatureControl.IconEnum, FeatureType> FeatureTypeMap =
          new Dictionary<FeatureControl.IconEnum, FeatureType>
            {
            { FeatureControl.IconEnum.AUTO_POINT_ANGLE, FeatureType.F_POINT },
            { FeatureControl.IconEnum.AUTO_POINT_CORNER, FeatureType.F_POINT },
            { FeatureControl.IconEnum.AUTO_POINT_EDGE, FeatureType.F_POINT },
            { FeatureControl.IconEnum.AUTO_POINT_HIGH, FeatureType.F_POINT },
            { FeatureControl.IconEnum.POINT, FeatureType.F_POINT },
            { FeatureControl.IconEnum.AUTO_POINT_SURFACE, FeatureType.F_POINT },
            { FeatureControl.IconEnum.CIRCLE, FeatureType.F_CIRCLE },
            { FeatureControl.IconEnum.CIRCLE2D, FeatureType.F_CIRCLE },
            { FeatureControl.IconEnum.CONE, FeatureType.F_CONE },
            { FeatureControl.IconEnum.CONE3D, FeatureType.F_CONE },
            { FeatureControl.IconEnum.CYLINDER, FeatureType.F_CYLINDER },
            { FeatureControl.IconEnum.CYLINDER3D, FeatureType.F_CYLINDER },
            { FeatureControl.IconEnum.ELLIPSE, FeatureType.F_ELLIPSE },
            { FeatureControl.IconEnum.LINE, FeatureType.F_LINE },
            { FeatureControl.IconEnum.PLANE, FeatureType.F_PLANE },
            { FeatureControl.IconEnum.POLYGON, FeatureType.F_POLYGON },
            { FeatureControl.IconEnum.SLOT, FeatureType.F_SLOT },
            { FeatureControl.IconEnum.SQUARE_SLOT, FeatureType.F_SLOT },
            { FeatureControl.IconEnum.SPHERE, FeatureType.F_SPHERE },
            { FeatureControl.IconEnum.SPHERE3D, FeatureType.F_SPHERE },
            { FeatureControl.IconEnum.FACE, FeatureType.F_FACE },
            };

        /// <summary>
        /// Fallback mapping from the coarse FeatureType alone; any type not listed here, including
        /// an out-of-range cast value, stays GENERIC_GEOM, and the three width types all share the
        /// WIDTH3D icon.
        /// </summary>
        private static FeatureControl.IconEnum ToIconEnum(ulong i_FeaturePtr, FeatureType i_FeatureType)
        {
            FeatureControl.IconEnum featureType = FeatureControl.IconEnum.GENERIC_GEOM;
            switch (i_FeatureType)
            {
                case FeatureType.F_POINT:
                    featureType = FeatureControl.IconEnum.POINT;
                    break;
                case FeatureType.F_CIRCLE:
                    featureType = GetIsInFeature(i_FeaturePtr) ? FeatureControl.IconEnum.CIRCLE : FeatureControl.IconEnum.CIRCLE2D;
                    break;
                case FeatureType.F_CONE:
                    featureType = GetIsInFeature(i_FeaturePtr) ? FeatureControl.IconEnum.CONE3D : FeatureControl.IconEnum.CONE;
                    break;
                case FeatureType.F_CYLINDER:
                    featureType = GetIsInFeature(i_FeaturePtr) ? FeatureControl.IconEnum.CYLINDER3D : FeatureControl.IconEnum.CYLINDER;
                    break;
                case FeatureType.F_ELLIPSE:
                    featureType = FeatureControl.IconEnum.ELLIPSE;
                    break;
                case FeatureType.F_LINE:
                    featureType = FeatureControl.IconEnum.LINE;
                    break;
                case FeatureType.F_PLANE:
                    featureType = FeatureControl.IconEnum.PLANE;
                    break;
                case FeatureType.F_POLYGON:
                    featureType = FeatureControl.IconEnum.POLYGON;
                    break;
                case FeatureType.F_SLOT:
                    featureType = GetIsInFeature(i_FeaturePtr) ? FeatureControl.IconEnum.SQUARE_SLOT : FeatureControl.IconEnum.SQUARE_SLOT2D;
                    break;
                case FeatureType.F_SPHERE:
                    featureType = GetIsInFeature(i_FeaturePtr) ? FeatureControl.IconEnum.SPHERE3D : FeatureControl.IconEnum.SPHERE;
                    break;
                case FeatureType.F_FACE:
                    featureType = FeatureControl.IconEnum.FACE;
                    break;
                case FeatureType.F_WIDTH3D:
                case FeatureType.F_WIDTH2D:
                case FeatureType.F_WIDTH1D:
                    featureType = FeatureControl.IconEnum.WIDTH3D;
                    break;
            }

            return featureType;
        }

        /// <summary>
        /// Picks an icon from the sub-type first, because the sub-type separates cases the type
        /// mapping cannot produce, such as the automatic point kinds, notches and scans; only when
        /// the sub-type matches no case does it fall back to the type-based overload.
        /// </summary>
        private static FeatureControl.IconEnum ToIconEnum(ulong i_FeaturePtr, FeatureType i_FeatureType, FeatureSubType i_FeatureSubType)
        {
            FeatureControl.IconEnum featureType = FeatureControl.IconEnum.GENERIC_GEOM;
            switch (i_FeatureSubType)
            {
                case FeatureSubType.ID_INSERT_AUTO_POINT_ANGLE:
                    featureType = FeatureControl.IconEnum.AUTO_POINT_ANGLE;
                    break;
                case FeatureSubType.ID_INSERT_AUTO_POINT_CORNER:
                    featureType = FeatureControl.IconEnum.AUTO_POINT_CORNER;
                    break;
                case FeatureSubType.ID_INSERT_AUTO_POINT_EDGE:
                    featureType = FeatureControl.IconEnum.AUTO_POINT_EDGE;
                    break;
                case FeatureSubType.ID_INSERT_AUTO_POINT_HIGH:
                    featureType = FeatureControl.IconEnum.AUTO_POINT_HIGH;
                    break;
                case FeatureSubType.ID_INSERT_AUTO_POINT_SURFACE:
                    featureType = FeatureControl.IconEnum.AUTO_POINT_SURFACE;
                    break;
                case FeatureSubType.ID_INSERT_AUTO_POINT_VECTOR:
                case FeatureSubType.ID_INSERT_AUTO_POINT_CHARACTERISTIC:
                case FeatureSubType.ID_TB_MEASURED_POINT:
                    featureType = FeatureControl.IconEnum.POINT;
                    break;
                case FeatureSubType.ID_INSERT_AUTO_CIRCLE:
                case FeatureSubType.ID_INSERT_MEASURED_CIRCLE:
                case FeatureSubType.ID_INSERT_CONSTRUCT_CIRCLE:
                case FeatureSubType.ID_INSERT_CONSTRUCT_CIRCLE_BESTFIT:
                case FeatureSubType.ID_INSERT_CONSTRUCT_CIRCLE_INTERSECT:
                case FeatureSubType.ID_INSERT_CONSTRUCT_CIRCLE_CONEBYZ:
                case FeatureSubType.ID_INSERT_CONSTRUCT_CIRCLE_CONEBYR:
                case FeatureSubType.ID_TB_MEASURED_CIRCLE:
                    featureType = GetIsInFeature(i_FeaturePtr) ? FeatureControl.IconEnum.CIRCLE : FeatureControl.IconEnum.CIRCLE2D;
                    break;
                case FeatureSubType.ID_INSERT_AUTO_CYLINDER:
                case FeatureSubType.ID_INSERT_MEASURED_CYLINDER:
                case FeatureSubType.ID_INSERT_CONSTRUCT_CYLINDER:
                case FeatureSubType.ID_TB_MEASURED_CYLINDER:
                    featureType = GetIsInFeature(i_FeaturePtr) ? FeatureControl.IconEnum.CYLINDER3D : FeatureControl.IconEnum.CYLINDER;
                    break;
                case FeatureSubType.ID_INSERT_AUTO_CONE:
                case FeatureSubType.ID_INSERT_MEASURED_CONE:
                    featureType = GetIsInFeature(i_FeaturePtr) ? FeatureControl.IconEnum.CONE3D : FeatureControl.IconEnum.CONE;
                    break;
                case FeatureSubType.ID_INSERT_AUTO_SPHERE:
                case FeatureSubType.ID_INSERT_MEASURED_SPHERE:
                case FeatureSubType.ID_INSERT_CONSTRUCT_SPHERE:
                case FeatureSubType.ID_TB_MEASURED_SPHERE:
                    featureType = GetIsInFeature(i_FeaturePtr) ? FeatureControl.IconEnum.SPHERE3D : FeatureControl.IconEnum.SPHERE;
                    break;
                case FeatureSubType.ID_INSERT_AUTO_PLANE:
                case FeatureSubType.ID_INSERT_MEASURED_PLANE:
                case FeatureSubType.ID_INSERT_CONSTRUCT_PLANE:
                case FeatureSubType.ID_INSERT_CONSTRUCT_PLANE_BESTFIT:
                case FeatureSubType.ID_INSERT_CONSTRUCT_PLANE_MID:
                case FeatureSubType.ID_INSERT_CONSTRUCT_PLANE_ALIGN:
                case FeatureSubType.ID_TB_MEASURED_PLANE:
                    featureType = FeatureControl.IconEnum.PLANE;
                    break;
                case FeatureSubType.ID_INSERT_AUTO_POLYGON:
                case FeatureSubType.ID_INSERT_CONSTRUCT_POLYGON:
                    featureType = FeatureControl.IconEnum.POLYGON;
                    break;
                // Notch is the only slot sub-type with its own icon; the round and plain slot
                // kinds below all use SLOT regardless of GetIsInFeature, while square slots still
                // consult it.
                case FeatureSubType.ID_INSERT_AUTO_SLOT_NOTCH:
                    featureType = FeatureControl.IconEnum.NOTCH;
                    break;
                case FeatureSubType.ID_INSERT_AUTO_SLOT_GAP:
                case FeatureSubType.ID_INSERT_AUTO_SLOT_ROUND:
                case FeatureSubType.ID_INSERT_AUTO_SLOT:
                case FeatureSubType.ID_INSERT_MEASURED_ROUND_SLOT:
                case FeatureSubType.ID_INSERT_CONSTRUCT_SLOT:
                case FeatureSubType.ID_INSERT_CONSTRUCT_SLOT_ROUND:
                case FeatureSubType.ID_TB_MEASURED_ROUND_SLOT:
                    featureType = FeatureControl.IconEnum.SLOT;
                    break;
                case FeatureSubType.ID_INSERT_AUTO_SLOT_SQUARE:
                case FeatureSubType.ID_INSERT_MEASURED_SQUARE_SLOT:
                case FeatureSubType.ID_INSERT_CONSTRUCT_SQSLOT:
                case FeatureSubType.ID_TB_MEASURED_SQUARE_SLOT:
                    featureType = GetIsInFeature(i_FeaturePtr) ? FeatureControl.IconEnum.SQUARE_SLOT : FeatureControl.IconEnum.SQUARE_SLOT2D;
                    break;
                case FeatureSubType.ID_INSERT_AUTO_ELLIPSE:
                case FeatureSubType.ID_INSERT_CONSTRUCT_ELLIPSE:
                    featureType = FeatureControl.IconEnum.ELLIPSE;
                    break;
                case FeatureSubType.ID_INSERT_AUTO_LINE:
                case FeatureSubType.ID_INSERT_MEASURED_LINE:
                case FeatureSubType.ID_INSERT_CONSTRUCT_LINE:
                case FeatureSubType.ID_INSERT_CONSTRUCT_LINE_BESTFIT:
                case FeatureSubType.ID_INSERT_CONSTRUCT_LINE_INTERSECT:
                case FeatureSubType.ID_INSERT_CONSTRUCT_LINE_MIDLINE:
                case FeatureSubType.ID_TB_MEASURED_LINE:
                    featureType = FeatureControl.IconEnum.LINE;
                    break;
                // All scan-style sub-types share the SCAN icon, which
                // DatumFeatureListPopulationService uses to hide rows.
                case FeatureSubType.ID_INSERT_PERIMETER_SCAN:
                case FeatureSubType.ID_INSERT_LINEAR_CLOSE:
                case FeatureSubType.ID_INSERT_PATCH_SCAN:
                case FeatureSubType.ID_INSERT_SCAN_SECTION:
                case FeatureSubType.ID_INSERT_SCAN_ROTARY:
                case FeatureSubType.ID_INSERT_SCAN_MANTTPSCAN:
                case FeatureSubType.ID_INSERT_SCAN_FIXEDDELTA:
                case FeatureSubType.ID_INSERT_SCAN_TIMEDELTA:
                case FeatureSubType.ID_INSERT_SCAN_VARIABLEDELTA:
                case FeatureSubType.ID_INSERT_SCAN_BODYAXIS:
                case FeatureSubType.ID_INSERT_LINEAR_OPEN:
                case FeatureSubType.ID_INSERT_SCAN_UV:
                case FeatureSubType.ID_INSERT_FREE_FORM:
                case FeatureSubType.ID_TB_MANUAL_SCAN:
                case FeatureSubType.ID_INSERT_SCAN_GRID:
                    featureType = FeatureControl.IconEnum.SCAN;
                    break;
            }

            // Example: an unlisted sub-type with type F_PLANE reaches this fallback and gets
            // PLANE; if the type is also unlisted, GENERIC_GEOM is returned.
            if (featureType == FeatureControl.IconEnum.GENERIC_GEOM)
            {
                featureType = ToIconEnum(i_FeaturePtr, i_FeatureType);
            }

            return featureType;
        }
    }
}
