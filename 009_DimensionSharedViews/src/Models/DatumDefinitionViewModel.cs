/*
 * Builds datum definitions from features the user picks in a list, in one of three kinds: General
 * for one selected feature or child, Pattern for several, and Common for a combination of existing
 * featured datums whose name joins theirs with "-". Selection events from
 * DatumFeatureListPopulationService feed OnDatumFeaturesSelectionChanged, which tracks the picks,
 * recalculates the datum type and narrows which features stay visible or selectable. CreateCommand
 * runs OnCreated, which removes datums the new one replaces, builds a DatumViewItem, adds it to
 * Datums and, unless Common, to FeaturedDatums, then passes it to DatumDefinitionCreated. The host
 * supplies the validation delegates, and IsRaiseEventNeeded suppresses reactions while
 * PopulateDatums loads datums in bulk.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows;
using Garrolor.Metrology.Controls;
using DimensionSharedViews.Helpers;
using DimensionSharedViews.Services;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

namespace DimensionSharedViews.Models
{
    /// <summary>
    /// Property values live in the base class's Get/Set store, except CalculatedName and DatumType,
    /// which use the private fields below.
    /// </summary>
    public class DatumDefinitionViewModel : NotifyPropertyViewModel
    {
        #region Public Properties

        public ObservableCollection<FilterGroup> Filters
        {
            get => Get<ObservableCollection<FilterGroup>>();
            set => Set(value);
        }

        public SortableListItemCollection<ListItem> ListItems
        {
            get => Get<SortableListItemCollection<ListItem>>();
            set => Set(value);
        }

        public SortableListItemCollection<ListItem> SelectedItems
        {
            get => Get<SortableListItemCollection<ListItem>>();
            set => Set(value);
        }

        public ObservableCollection<DatumViewItem> Datums
        {
            get => Get<ObservableCollection<DatumViewItem>>();
            set => Set(value);
        }

        public SortableListItemCollection<ListItem> SelectedFeaturedDatums
        {
            get => Get<SortableListItemCollection<ListItem>>();
            set => Set(value);
        }

        public SortableListItemCollection<ListItem> FeaturedDatums
        {
            get => Get<SortableListItemCollection<ListItem>>();
            set => Set(value);
        }

        /// <summary>
        /// The value is upper-cased first. For a non-common datum, a name that differs from the
        /// calculated one and fails the non-silent uniqueness check is replaced by the calculated
        /// name. For example, with calculated name "A", typing "b" becomes "B", and if
        /// IsUniqueDatumId("B", false) returns false the property reverts to "A". Common datums
        /// accept any name here; their uniqueness is checked by CreateCommand and OnCreated.
        /// CreateCommand must already exist, since it is used without a null check.
        /// </summary>
        public string DisplayedName
        {
            get => Get<string>();
            set
            {
                value = value?.ToUpper();
                if (IsCommonDatum)
                {
                    Set(value);
                }
                else if (!(value == _CalculatedName) && !IsUniqueDatumId(value, false))
                {
                    Set(_CalculatedName); // reset if an invalid name is entered
                }
                else
                {
                    Set(value);
                }
                CreateCommand.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// In edit mode a name containing "-" marks the datum as common. That switch resets
        /// DisplayedName to empty, so assigning DisplayedName afterwards restores the name. Outside
        /// edit mode a common datum keeps the name built from its selected featured datums.
        /// </summary>
        public string CalculatedName
        {
            get => _CalculatedName;
            set
            {
                _CalculatedName = value;
                if (InEditMode)
                {
                    if (_CalculatedName.Contains("-"))
                    {
                        IsCommonDatum = true;
                    }
                    DisplayedName = value;
                }
                else
                {
                    if (!IsCommonDatum)
                    {
                        DisplayedName = value;
                    }
                }                
            }
        }

        public bool InEditMode
        {
            get => Get<bool>();
            set => Set(value);
        }

        /// <summary>
        /// The follow-up steps run only when Set reports a change. Switching modes drops every
        /// selection and recomputes visibility. A general or pattern datum takes the calculated
        /// name. A common one starts empty until featured datums are picked. UpdateDatumType then
        /// sets the matching type.
        /// </summary>
        public bool IsCommonDatum
        {
            get => Get<bool>();
            set
            {
                if (Set(value))
                {
                    ClearFeatureSelection();
                    UpdateFeatureVisibilityAsPerIsCommonDatum();
                    UpdateFeaturedDatumVisibilityAsPerIsCommonDatum();
                    if (!IsCommonDatum) {
                        DisplayedName = CalculatedName;
                    }
                    else {
                        DisplayedName = "";
                    }
                    UpdateDatumType();
                }
            }
        }

        public bool IsMultipleSelectionAllowed
        {
            get => Get<bool>();
            set => Set(value);
        }

        public Action<DatumViewItem> DatumDefinitionCreated
        {
            get => Get<Action<DatumViewItem>>();
            set => Set(value);
        }

        #endregion

        #region Commands

        public RelayCommand CreateCommand { get; set; }

        #endregion

        #region Public Delegates

        /// <summary>
        /// These host hooks default to permissive answers: every feature may join a pattern, every
        /// pattern datum is a common candidate, no two features count as the same size, and every
        /// name counts as unique.
        /// </summary>
        public Func<ulong, bool> IsFeatureAllowedForPatternDatum = (inFeaturePtr) =>
        {
            return true;
        };

        public Func<ulong, bool> IsValidCandidatesForCommonDatum = (inFeaturePtr) =>
        {
            return true;
        };

        public Func<ulong, ulong, bool> IsSameSize { get; set; } = (inFeature1, inFeature2) =>
        {
            return false;
        };

        /// <summary>
        /// The second argument is named isSilent. OnCreated and the DisplayedName setter pass
        /// false, while CreateCommand's can-execute check passes true.
        /// </summary>
        public Func<string, bool, bool> IsUniqueDatumId { get; set; } = (inDatumName, isSilent) =>
        {
            return true;
        };

        /// <summary>
        /// Receives the new DatumType cast to int whenever the private DatumType property changes.
        /// </summary>
        public Action<int> OnDatumTypeChanged { get; set; } = (datumType) =>
        {
        };        

        /// <summary>
        /// Returns the top-level FeatureViewItem whose own ID matches, or whose children contain
        /// the ID. A child's ID therefore resolves to its parent. Returns null when nothing
        /// matches.
        /// </summary>
        private FeatureViewItem IdToFeature(ulong uniqueId) =>
             ListItems.OfType<FeatureViewItem>().
             FirstOrDefault(i => (i.UniqueID == uniqueId || (i.Children != null && i.Children.Any(child => ((FeatureViewItem)child).UniqueID == uniqueId))));

        private bool isItemOrChildSelected(ListItem item) => (item.IsSelected ||
            (item.Children != null && item.Children.Any(child => child.IsSelected)));

        /// <summary>
        /// Attached through WeakEventManager in the constructor. It acts only in common mode, where
        /// the name is rebuilt from the chosen datums and the five-datum cap is reapplied.
        /// </summary>
        private void SelectedFeaturedDatums_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            if (IsCommonDatum)
            {
                DisplayedName = BuildCommonDatumName();

                UpdateFeaturedFeaturesSelectable();

                CreateCommand?.RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// Caps a common datum at five parts. With five or more selected, only datums already
        /// selected stay selectable, so they can be deselected but no new ones added. Once the
        /// count drops to four, every featured datum becomes selectable again.
        /// </summary>
        private void UpdateFeaturedFeaturesSelectable()
        {
            if (SelectedFeaturedDatums.Count >= 5)
            {
                foreach (var item in FeaturedDatums)
                {
                    item.IsSelectable = item.IsSelected;
                }
            }
            else
            {
                foreach (var item in FeaturedDatums)
                {
                    item.IsSelectable = true;
                }
            }
        }

        /// <summary>
        /// Must be called before selections arrive; no other code in this class subscribes to the
        /// service.
        /// </summary>
        public void RegisterDatumFeatureSelectionChanged(DatumFeatureListPopulationService inDatumFeatureListPopulationService)
        {
            inDatumFeatureListPopulationService.OnSelectionChanged += OnDatumFeaturesSelectionChanged;
        }

        /// <summary>
        /// Raising IsRaiseEventNeeded first makes the Datums collection handler and the selection
        /// handler skip per-item work, so feature names are refreshed once for the whole set
        /// afterwards. The caller's list is reversed in place before its items are added. The
        /// completion callback runs while suppression is still on.
        /// </summary>
        public void PopulateDatums(List<DatumViewItem>
                                            i_Datums,
                                            Action inDatumPopulationFinished)
        {
            IsRaiseEventNeeded = true;
            ClearDatums();
            i_Datums.Reverse();
            i_Datums.ForEach(AddDatum);
            RefreshFeatureNameHelper.RefershDatumFeatureName(Datums, ListItems);
            UpdateFeatureVisibilityAsPerIsCommonDatum();
            UpdateFeaturedDatumVisibilityAsPerIsCommonDatum();
            inDatumPopulationFinished?.Invoke();
            IsRaiseEventNeeded = false;
        }
        
        /// <summary>
        /// Returns the item if it is selected, otherwise its first selected child, or null if
        /// neither applies.
        /// </summary>
        private FeatureViewItem getIsSelected(FeatureViewItem item) => item.IsSelected
            ? item
            : item.Children?.Cast<FeatureViewItem>().
                    FirstOrDefault(child => child.IsSelected);


        /// <summary>
        /// Features in the order the service reported them selected. Pattern datums take their
        /// feature IDs in this order. This list is separate from the public SelectedItems.
        /// </summary>
        private List<ListItem> _SelectedItems = new List<ListItem>();

        private string _CalculatedName;

        private DatumType _DatumType;

        /// <summary>
        /// Snapshot of DisplayedName taken by OnCreated. The Create*Datum methods name the new
        /// datum from this field, not from the property.
        /// </summary>
        private string _DisplayedName;

        /// <summary>
        /// _SelectedItems is kept up to date even during suppression, so it stays consistent after
        /// PopulateDatums. The count is of top-level rows with the row or any child selected, so
        /// two children of one parent count as 1.
        /// </summary>
        private void OnDatumFeaturesSelectionChanged(ListItem inFeatureItem)
        {
            if (inFeatureItem.IsSelected)
            {
                _SelectedItems.Add(inFeatureItem);
            }
            else
            {
                _SelectedItems.Remove(inFeatureItem);
            }
            if (IsRaiseEventNeeded)
            {
                return;
            }
            UpdateDatumType();
            var count = ListItems.Count(inItem => inItem.IsSelected || (inItem.Children?.Cast<FeatureViewItem>().Any(by => by.IsSelected) ?? false));
            // With nothing selected, all features become visible again and multiple selection is
            // allowed.
            if (count == 0)
            {
                UpdateFeatureVisibilityAsPerIsCommonDatum();
                UpdateFeaturedDatumVisibilityAsPerIsCommonDatum();
                RefreshFeatureNameHelper.RefershDatumFeatureName(Datums, ListItems);
                IsMultipleSelectionAllowed = true;
            }

            // With one row selected in general mode, multiple selection depends on the host's
            // pattern check. The helper then narrows the list to features compatible by
            // IsSameSize, excluding names that contain "(".
            if (count == 1)
            {
                var selectedFeature = ListItems.OfType<FeatureViewItem>().FirstOrDefault(inItem => (inItem.IsSelected || (inItem.Children?.Cast<FeatureViewItem>().Any(id => id.IsSelected) ?? false)));
                if (IsCommonDatum)
                {
                    IsMultipleSelectionAllowed = true;
                }
                else
                {
                    IsMultipleSelectionAllowed = selectedFeature != null && IsFeatureAllowedForPatternDatum(selectedFeature.UniqueID);
                    FeatureSelectionHelper.UpdateFeatureVisibilityAsPerSelectedFeature(ListItems.OfType<FeatureViewItem>(),
                                                                                       getIsSelected(selectedFeature),
                                                                                       IsSameSize,
                                                                                       inItemItem => !inItemItem.Name.Contains("("));
                }
            }
            else if (1 < count)
            {
                // When the newest pick may not join a pattern, the first other selected item that
                // has a Parent, meaning a child row, is deselected. The break ends the loop right
                // after removing from the list it is iterating.
                var item = (FeatureViewItem)inFeatureItem;
                if (item == null || !IsFeatureAllowedForPatternDatum(item.UniqueID))
                {
                    foreach (ListItem selectedItem in _SelectedItems)
                    {
                        if (selectedItem != inFeatureItem && ((FeatureViewItem)selectedItem).Parent != null)
                        {
                            _SelectedItems.Remove(selectedItem);
                            selectedItem.IsSelected = false;
                            break;
                        }
                    }
                }
            }
            CreateCommand?.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// A new common datum (outside edit mode) needs a unique name, checked non-silently.
        /// Replacement rules: a General datum removes any datum with the same name and any datum
        /// already on that feature or child. A Pattern datum removes the same-name datum and every
        /// datum on any selected feature. A Common datum removes nothing. DatumDefinitionCreated is
        /// invoked without a null check, so the host must set it first.
        /// </summary>
        private void OnCreated()
        {
            if (IsCommonDatum && !InEditMode && !IsUniqueDatumId(DisplayedName, false))
            {
                return;
            }

            _DisplayedName = DisplayedName;
            if (DatumType == DatumType.General)
            {
                var selectedFeature = ListItems.FirstOrDefault(i_Item => isItemOrChildSelected(i_Item)) as FeatureViewItem;
                if (selectedFeature == null)
                {
                    return;
                }

                // Example: existing datum "A" sits on feature 10. Creating "A" on feature 20
                // removes the old "A", and creating "B" on feature 10 removes the old datum on
                // feature 10.
                var overlapDatumViewItem = Datums.FirstOrDefault(i_Datum => i_Datum.Name == DisplayedName);
                var existingFeatureSpecificDatumViewItem = Datums.FirstOrDefault(i_Datum => i_Datum.FeatureUniqueIDs.Contains(selectedItemOrChildUniqueID(selectedFeature)));
                RemoveDatum(overlapDatumViewItem);
                RemoveDatum(existingFeatureSpecificDatumViewItem);


                var generalDatum = CreateGeneralDatum(selectedFeature);
                DatumDefinitionCreated(generalDatum);
            }
            else if (DatumType == DatumType.Pattern)
            {
                var overlapDatumViewItem = Datums.FirstOrDefault(i_Datum => i_Datum.Name == DisplayedName);
                RemoveDatum(overlapDatumViewItem);
                var existingFeatureSpecificDatumViewItem = new List<DatumViewItem>();
                foreach (FeatureViewItem i_SelectedItem in _SelectedItems.OfType<FeatureViewItem>())
                {
                    existingFeatureSpecificDatumViewItem.AddRange(Datums.Where(i_Datum => i_Datum.FeatureUniqueIDs.Contains(i_SelectedItem.UniqueID)));
                }

                foreach (var datum in existingFeatureSpecificDatumViewItem)
                {
                    RemoveDatum(datum);
                }

                var patternDatum = CreatePatternDatum();
                DatumDefinitionCreated(patternDatum);
            }
            else if (DatumType == DatumType.Common)
            {
                var commonDatum = CreateCommonDatum();
                DatumDefinitionCreated(commonDatum);
            }

            // After creation every selection is cleared and visibility, type and feature names are
            // reset for the next definition.
            ClearFeatureSelection();
            UpdateFeatureVisibilityAsPerIsCommonDatum();
            UpdateFeaturedDatumVisibilityAsPerIsCommonDatum();
            UpdateDatumType();
            RefreshFeatureNameHelper.RefershDatumFeatureName(Datums, ListItems);
        }

        /// <summary>
        /// Common mode always yields Common. Otherwise selected rows and selected children are
        /// counted separately. Zero or one gives General, and more gives Pattern, so two children
        /// of one parent already make a Pattern. OnDatumTypeChanged fires only when the type
        /// actually changes.
        /// </summary>
        public void UpdateDatumType()
        {
            if (IsCommonDatum)
            {
                DatumType = DatumType.Common; // user has selected multiple datum symbols
                return;
            }

            var selectedItemCount = 0;
            foreach (var item in ListItems)
            {
                if (item.IsSelected)
                {
                    ++selectedItemCount;
                }
                if (item.Children != null)
                {
                    selectedItemCount += item.Children.Count(child => child.IsSelected);
                }
            }
            DatumType = (selectedItemCount <= 1)
                ? DatumType.General
                : DatumType.Pattern;
        }

        /// <summary>
        /// If the parent itself is not selected, returns the first selected child's ID. Otherwise,
        /// or when no child is selected, returns the parent's ID.
        /// </summary>
        private ulong selectedItemOrChildUniqueID(FeatureViewItem item)
        {
            if (!item.IsSelected && item.Children != null)
            {
                foreach (FeatureViewItem child in item.Children.Cast<FeatureViewItem>().
                                                          Where(child => child.IsSelected))
                {
                    return child.UniqueID;
                }
            }
            return item.UniqueID;
        }

        /// <summary>
        /// New datums get UniqueID 0. When a child rather than its parent is selected, FeatureName
        /// combines both. For example, parent "P" with child "2" gives "P.ITEM[2]". The datum is
        /// added to the collections before being returned.
        /// </summary>
        private DatumViewItem CreateGeneralDatum(FeatureViewItem i_SelectedFeatureViewItem)
        {
            var datumViewItem = new DatumViewItem
            {
                Name = _DisplayedName,
                UniqueID = 0,
                FeatureUniqueIDs = new List<ulong> {selectedItemOrChildUniqueID(i_SelectedFeatureViewItem) },
                IsMatched = true,
                DatumType = _DatumType
            };
            if (!i_SelectedFeatureViewItem.IsSelected && i_SelectedFeatureViewItem.Children != null)
            {
                foreach (var child in i_SelectedFeatureViewItem.Children)
                {
                    if (child.IsSelected)
                    {
                        datumViewItem.FeatureName = i_SelectedFeatureViewItem.Name + ".ITEM[" + child.Name + "]";
                        break;
                    }
                }
            }
            AddDatum(datumViewItem);
            return datumViewItem;
        }

        /// <summary>
        /// Feature IDs follow the selection order held in _SelectedItems.
        /// </summary>
        private DatumViewItem CreatePatternDatum()
        {
            var datumViewItem = new DatumViewItem
            {
                Name = _DisplayedName,
                UniqueID = 0,
                FeatureUniqueIDs = _SelectedItems.OfType<FeatureViewItem>().Select(f => f.UniqueID).ToList(),
                IsMatched = true,
                DatumType = _DatumType
            };
            AddDatum(datumViewItem);
            return datumViewItem;
        }

        /// <summary>
        /// Feature IDs are the flattened IDs of every featured datum in SelectedFeaturedDatums,
        /// with no duplicate removal.
        /// </summary>
        private DatumViewItem CreateCommonDatum()
        {
            var datumViewItem = new DatumViewItem
            {
                Name = _DisplayedName,
                UniqueID = 0,
                FeatureUniqueIDs = SelectedFeaturedDatums.OfType<FeaturedDatumViewItem>().
                                                          SelectMany(f1 => f1.DatumViewItem.FeatureUniqueIDs).
                                                          ToList(),
                IsMatched = true,
                DatumType = _DatumType
            };
            AddDatum(datumViewItem);
            return datumViewItem;
        }

        /// <summary>
        /// Null is ignored, so callers can pass FirstOrDefault results directly. The matching
        /// FeaturedDatumViewItem is found by reference to the same DatumViewItem and removed too.
        /// </summary>
        private void RemoveDatum(DatumViewItem i_DatumViewItem)
        {
            if (i_DatumViewItem == null)
            {
                return;
            }
            Datums.Remove(i_DatumViewItem);
            var overlapFeaturedDatumViewItem = FeaturedDatums.OfType<FeaturedDatumViewItem>().
                                                              FirstOrDefault(fd => fd.DatumViewItem == i_DatumViewItem);
            if (overlapFeaturedDatumViewItem != null)
            {
                FeaturedDatums.Remove(overlapFeaturedDatumViewItem);
            }
        }

        private void ClearDatums()
        {
            Datums.Clear();
            FeaturedDatums.Clear();
        }

        /// <summary>
        /// Only non-common datums become featured datums, so a common datum cannot be combined into
        /// another one. The icon type comes from the feature holding the first feature ID. With an
        /// empty ID list, FirstOrDefault yields 0, and TopOrgin is used when no feature matches.
        /// </summary>
        private void AddDatum(DatumViewItem i_DatumViewItem)
        {
            Datums.Add(i_DatumViewItem);
            if (i_DatumViewItem.DatumType != DatumType.Common)
            {
                var featureUniqueId = i_DatumViewItem.FeatureUniqueIDs.FirstOrDefault();
                var selectedFeature = ListItems.OfType<FeatureViewItem>().
                                                FirstOrDefault(i => i.UniqueID == featureUniqueId ||
                                                    (i.Children != null && i.Children.Any(s => ((FeatureViewItem)s).UniqueID == featureUniqueId)));                
                FeaturedDatumViewItem featuredDatumViewItem =
                    new FeaturedDatumViewItem(i_DatumViewItem.Name,
                                              i_DatumViewItem.FeatureUniqueIDs.Select(IdToFeature),
                                              i_DatumViewItem)
                    { Visibility = Visibility.Visible,
                        Tags = new List<int>(),
                        Type = 
                        selectedFeature == null ? FeatureControl.IconEnum.TopOrgin : selectedFeature.Type };
                FeatureSelectionHelper.UpdateFilter(featuredDatumViewItem, true);
                FeaturedDatums.Add(featuredDatumViewItem);
            }
        }

        /// <summary>
        /// Joins the selected datums' names with "-". For example, A, B and C give "A-B-C". With
        /// none selected the result is an empty string.
        /// </summary>
        private string BuildCommonDatumName()
        {
                var selectedDatums = SelectedFeaturedDatums.OfType<FeaturedDatumViewItem>().Where(i => i.IsSelected);
                if (selectedDatums.Any())
                {
                    var firstDatum = selectedDatums.First();
                    return selectedDatums.Skip(1)
                                         .Aggregate(firstDatum.DatumName, (current, iter) => current + "-" + iter.DatumName);
                }
                return "";
        }

        /// <summary>
        /// Skipped during bulk population. Only the first old or new item of a change has its
        /// feature name refreshed.
        /// </summary>
        private void DatumDefDatums_CollectionChanged(object inSender, NotifyCollectionChangedEventArgs i_E)
        {
            if (IsRaiseEventNeeded)
            {
                return;
            }

            if ((i_E.Action == NotifyCollectionChangedAction.Remove) && (i_E.OldItems[0] is DatumViewItem datumViewItem))
            {
                RefreshFeatureNameHelper.RefershDatumFeatureName(datumViewItem, Datums, ListItems);
            }
            else if ((i_E.Action == NotifyCollectionChangedAction.Add) && (i_E.NewItems[0] is DatumViewItem datumViewItemAdd))
            {
                RefreshFeatureNameHelper.RefershDatumFeatureName(datumViewItemAdd, Datums, ListItems);
            }
        }

        /// <summary>
        /// Each ID is resolved to its top-level feature, then to the first featured datum
        /// containing that feature or one of its children. Matches are selected and added once.
        /// Adding raises the collection event that rebuilds the common name.
        /// </summary>
        public void UpdateFeaturedDatumSelection(List<ulong> datumFeatureIds)
        {
            var featuredDatums = FeaturedDatums.OfType<FeaturedDatumViewItem>().ToList();
            var features = datumFeatureIds.Select(id => IdToFeature(id));
            foreach (var item in features)
            {
                var featuredDatum = featuredDatums.FirstOrDefault(d => d.Features.Any(f => (f.UniqueID == item.UniqueID ||
                                                                                            f.Children.Any(by => ((FeatureViewItem)by).UniqueID == item.UniqueID)
                                                                                            )));
                if (featuredDatum != null)
                {
                    featuredDatum.IsSelected = true;
                    if (!SelectedFeaturedDatums.Contains(featuredDatum))
                    {
                        SelectedFeaturedDatums.Add(featuredDatum);
                    }                    
                }
            }
        }

        /// <summary>
        /// Acts only outside common mode. Rows and children whose name contains "(" are collapsed.
        /// A parent with selectable children is shown even if its own name hides it, but it is then
        /// not selectable, so only its children can be picked. A parent whose children are all
        /// unselectable is Hidden rather than Collapsed, and its child area is collapsed.
        /// </summary>
        public void UpdateFeatureVisibilityAsPerIsCommonDatum()
        {
            if (!IsCommonDatum)
            {
                foreach (var item in ListItems)
                {
                    item.Visibility = item.Name.Contains("(") ? Visibility.Collapsed : Visibility.Visible;
                    FeatureSelectionHelper.UpdateFilter(item, true);
                    item.IsSelectable = true;
                    if (item.Children != null)
                    {
                        foreach (FeatureViewItem child in item.Children)
                        {
                            child.Visibility = child.Name.Contains("(") ? Visibility.Collapsed : Visibility.Visible;
                            FeatureSelectionHelper.UpdateFilter(child, true);
                            if (child.Visibility == Visibility.Visible)
                            {
                                child.IsSelectable = true;
                            }
                        }
                        if (0 < item.Children.Count)
                        {
                            if (item.Children.Any(c => c.IsSelectable))
                            {
                                item.ChildrenVisibility = Visibility.Visible;
                                if (item.Visibility == Visibility.Collapsed)
                                {
                                    item.Visibility = Visibility.Visible;
                                    item.IsSelectable = false;
                                }
                            }
                            else
                            {
                                if (item.Visibility == Visibility.Visible)
                                {
                                    item.Visibility = Visibility.Hidden;
                                }
                                item.ChildrenVisibility = Visibility.Collapsed;
                            }
                        }
                    }
                }
            }            
        }

        /// <summary>
        /// Non-pattern featured datums are always visible. Pattern ones are visible only if the
        /// host accepts their first feature ID as a common-datum candidate. All are made
        /// selectable, which also lifts the five-datum cap.
        /// </summary>
        public void UpdateFeaturedDatumVisibilityAsPerIsCommonDatum()
        {
            Func<FeaturedDatumViewItem, bool> isVisible = (item) => (item.DatumViewItem.DatumType != DatumType.Pattern ||
                                                                      IsValidCandidatesForCommonDatum(item.DatumViewItem.FeatureUniqueIDs.FirstOrDefault()));
            foreach (FeaturedDatumViewItem item in FeaturedDatums.OfType<FeaturedDatumViewItem>())
            {
                item.Visibility = (isVisible(item) == true) ? Visibility.Visible : Visibility.Collapsed;
                FeatureSelectionHelper.UpdateFilter(item, true);
                item.IsSelectable = true;
            }            
        }

        /// <summary>
        /// Tolerates null collections. Each ListItems entry is cast to FeatureViewItem. A parent's
        /// child area is hidden when none of its children is selectable. Clearing
        /// SelectedFeaturedDatums raises its change event, which in common mode empties the built
        /// name.
        /// </summary>
        private void ClearFeatureSelection()
        {
            if (ListItems != null)
            {
                foreach (FeatureViewItem item in ListItems)
                {
                    item.IsSelected = false;
                    if (item.Children != null)
                    {
                        foreach (var child in item.Children)
                        {
                            child.IsSelected = false;
                        }
                        item.ChildrenVisibility = item.Children.Any(c => c.IsSelectable) ? Visibility.Visible : Visibility.Hidden;
                    }
                }
            }

            SelectedItems?.Clear();

            if (FeaturedDatums != null)
            {
                foreach (var item in FeaturedDatums)
                {
                    item.IsSelected = false;
                }
            }

            SelectedFeaturedDatums?.Clear();
        }
        /// <summary>
        /// The single filter group turns on the FeatureSelectionHelper.Filter tag. Datums is
        /// subscribed directly, while SelectedFeaturedDatums is subscribed weakly by event name.
        /// </summary>
        public DatumDefinitionViewModel()
        {
            this.Filters = new ObservableCollection<FilterGroup>
            {
                new FilterGroup
                {
                    Filters = new ObservableCollection<ListItem>
                    {
                        new ListItem
                        {
                            Tags = new List<int>
                            {
                                FeatureSelectionHelper.Filter
                            },
                            FilterIsOn = true
                        }
                    }
                }
            };

            ListItems = new SortableListItemCollection<ListItem>();
            Datums = new ObservableCollection<DatumViewItem>();
            SelectedItems = new SortableListItemCollection<ListItem>();
            FeaturedDatums = new SortableListItemCollection<ListItem>();
            SelectedFeaturedDatums = new SortableListItemCollection<ListItem>();
            Datums.CollectionChanged += new NotifyCollectionChangedEventHandler(DatumDefDatums_CollectionChanged);
            WeakEventManager<SortableListItemCollection<ListItem>, NotifyCollectionChangedEventArgs>.AddHandler(SelectedFeaturedDatums, "CollectionChanged", SelectedFeaturedDatums_CollectionChanged);

            // Outside common mode, creation needs at least one visible selected row or child, and
            // a name of at most three characters containing a letter. For example, "A1" passes,
            // while "12" and "ABCD" fail. In common mode it needs at least two selected featured
            // datums and a name that passes the silent uniqueness check.
            CreateCommand = new RelayCommand(OnCreated,
                () =>
                {
                    if (!IsCommonDatum)
                    {
                        var count = 0;
                        foreach (var item in ListItems)
                        {
                            if (item.Visibility == Visibility.Visible && item.IsSelected)
                            {
                                count++;
                            }

                            if (item.Children != null)
                            {
                                count += item.Children.Where(child => child.Visibility == Visibility.Visible && child.IsSelected)
                                                      .Count();
                            }
                        }

                        return (0 < count && !string.IsNullOrEmpty(DisplayedName) && new Regex("[a-zA-Z]+").IsMatch(DisplayedName)
                               && DisplayedName.Length <= 3);
                    }
                    else
                    {
                        return ((1 < SelectedFeaturedDatums.Count()) && IsUniqueDatumId(DisplayedName, true));
                    }
                });

            IsMultipleSelectionAllowed = true;
            // Set through the field so OnDatumTypeChanged is not raised during construction.
            _DatumType = DatumType.General;
        }

        private DatumType DatumType
        {
            get => _DatumType;
            set
            {
                if (_DatumType != value)
                {
                    _DatumType = value;
                    OnDatumTypeChanged.RaiseEvent((int)value);
                }
            }
        }
        #endregion

        #region IsRaiseEventNeeded

        /// <summary>
        /// While true, the selection and Datums collection handlers return early. PopulateDatums
        /// sets it for the duration of a bulk load.
        /// </summary>
        public bool IsRaiseEventNeeded
        {
            get;
            set;
        }

        #endregion IsRaiseEventNeeded
    }
}
