/*
 * Drives a datum-definition window from outside code through a single shared instance.
 * GetMainWindow builds the window model, wraps its list items in a
 * DatumFeatureListPopulationService, and forwards each tree selection change to
 * OnSelectionChanged. After that, callers use AddFeature, PopulateDatums, SetDiaplayedName and the
 * select and unselect methods to push data in. These methods read MainWindowModel and the
 * population service, so GetMainWindow must run before any of them. Each of them does its work
 * inside InvokeWithoutRaisingEvent, and several set the view model's IsRaiseEventNeeded to true
 * only around their own change.
 */
using DimensionSharedViews.Helpers;
using DimensionSharedViews.Models;
using DimensionSharedViews.Services;
using Garrolor.Metrology.Controls;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;

namespace DatumDefView
{
    public class DatumDefViewService : BaseDimensionService
    {
        #region -------------------------CONSTRUCTOR-----------------------
        /// <summary>
        /// The constructor is private, so Instance is the only object of this class. It starts with
        /// IsRaiseEventNeeded set to true.
        /// </summary>
        private DatumDefViewService() : base() { IsRaiseEventNeeded = true; }

        #endregion


        #region --------------------INSTANCE-------------------------------

        /// <summary>
        /// The instance is created once, when the class is first initialized, and it is shared by
        /// the window, MainWindowModel and the callers.
        /// </summary>
        public static DatumDefViewService Instance { get; } = new DatumDefViewService();

        #endregion


        #region ------------------------DELEGATE METHODS-------------------
        /// <summary>
        ///     Gets or sets the delegate,Use for getting validation for unique Datum ID

        /// </summary>
        public Func<string, bool, bool> IsUniqueDatumId { get; set; } = (inDatumName, isSilent) => true;

        /// <summary>
        ///     Gets or sets the delegate, Use for getting validation if two feature are same size

        /// </summary>
        public Func<ulong, ulong, bool> IsSameSize { get; set; } = (inFeature1, inFeature2) => false;

        /// <summary>
        ///     Gets or sets the delegate, to create a datum definition.
        /// </summary>
        public Action<string, List<ulong>> OnDatumDefinitionCreated { get; set; } = (inDatumName, inDatumFeatureIds) => { };

        /// <summary>
        ///     Gets or sets the delegate, to select a feature in DCM tree.
        /// </summary>
        public Action<ulong, bool> OnSelectionChanged { get; set; } = (inLong, inBool) => { };

        /// <summary>
        /// Defaults to a callback that does nothing.
        /// </summary>
        public Action<ulong> OnDatumTypeChanged { get; set; } = (inLong) => { };

        /// <summary>
        ///     Gets or sets the delegate, to check if the feature is allowed for pattern datums
        /// </summary>
        public Func<ulong, bool> IsFeatureAllowedForPatternDatum = (inFeaturePtr) => true;

        /// <summary>
        ///     Gets or sets the delegate, to check if the feature is a valid candidate for common datums

        /// </summary>
        public Func<ulong, bool> IsValidCandidatesForCommonDatum = (inFeaturePtr) => true;

        #endregion


        #region -------------------PRIVATE---------------------------

        /// <summary>
        /// This is created in GetMainWindow around the current view model's ListItems, and
        /// AddFeature goes through it. It is null until GetMainWindow has run.
        /// </summary>
        private DatumFeatureListPopulationService datumFeatureListPopulationService;

        #endregion

        #region ---------------------PROTECTED--------------------


        #endregion

        #region -------------------PUBLIC-------------------------

        public MainWindowModel MainWindowModel { get; private set; }
        #endregion

        #region -------------------overrideS-------------------
        protected override bool IsModalDialog()
        {
            return false;
        }
        /// <summary>
        /// Each call builds a new model, population service and window. Extensions.ViewService is
        /// set first, and the model must exist before the population service, because the service
        /// is given the model's ListItems.
        /// </summary>
        protected override Window GetMainWindow(bool i_IsEditMode)
        {
            Extensions.ViewService = this;
            this.MainWindowModel = new MainWindowModel(i_IsEditMode);
            datumFeatureListPopulationService = new DatumFeatureListPopulationService(this.MainWindowModel.DatumDefinitionViewModel.ListItems);
            this.MainWindowModel.DatumDefinitionViewModel.RegisterDatumFeatureSelectionChanged(datumFeatureListPopulationService);
            // Only FeatureViewItem nodes are forwarded. They go out with their UniqueID and
            // current IsSelected state, and any other item type is ignored.
            datumFeatureListPopulationService.OnSelectionChanged += (inFeatureItem) => // On selection Changed of teh tree node
            {
                if (inFeatureItem is FeatureViewItem listItem)
                {
                    OnSelectionChanged.RaiseEvent(listItem.UniqueID, listItem.IsSelected);
                }
            };
            return new DatumDefinitionWindow(this.MainWindowModel);
        }
        #endregion
        #region ------------------METHODS------------------------

        /// <summary>
        /// Selects the given feature ids in the list. With inIsCadSelection the list is narrowed to
        /// visible top-level items, and otherwise the datum type, the visibility and the create
        /// command are updated as well. If isQuickFeature is set, the passed list may be extended
        /// in place.
        /// </summary>
        public void SelectDatumDefinitionFeatures(List<ulong> inFeaturePtrs, bool inIsCadSelection,bool isQuickFeature)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                // Collects the ids that end up selected. These are selected top-level items,
                // already-selected children, and children of unselected parents that match
                // inFeaturePtrs. The children of a selected top-level item are not examined, and
                // an unselected item with no children is not added.
                List<ulong> alreadySelectedIds = new List<ulong>();
                foreach (FeatureViewItem item in this.MainWindowModel.DatumDefinitionViewModel.ListItems)
                {
                    if (item != null)
                    {
                        if (!item.IsSelected)
                        {
                            if (item.Children != null && 0 < item.Children.Count)
                            {
                                foreach (FeatureViewItem child in item.Children)
                                {
                                    if (child != null)
                                    {
                                        if (!child.IsSelected)
                                        {
                                            if (inFeaturePtrs.Contains(child.UniqueID))
                                            {
                                                child.IsSelected = true;
                                                alreadySelectedIds.Add(child.UniqueID);
                                            }
                                        }
                                        else
                                        {
                                            alreadySelectedIds.Add(child.UniqueID);
                                        }
                                    }
                                }
                            }
                        }
                        else
                        {
                            alreadySelectedIds.Add(item.UniqueID);
                        }
                    }
                }

                if (isQuickFeature && !this.MainWindowModel.DatumDefinitionViewModel.IsCommonDatum)
                {
                    // Compares only the first already-selected id with the first incoming id. An
                    // empty list gives 0 from FirstOrDefault. For example, if id 5 is already
                    // selected, 9 comes in and both are the same size, then inFeaturePtrs becomes
                    // {9, 5}.
                    if (this.IsSameSize(alreadySelectedIds.FirstOrDefault(),inFeaturePtrs.FirstOrDefault()))
                    { 
                    // This changes the caller's list. Because the already-selected ids are now in
                    // it, the single-selection loop below keeps them selected.
                    inFeaturePtrs.AddRange(alreadySelectedIds);
                    }
                }

                if (inIsCadSelection)
                {
                    List<FeatureViewItem> candidateItems = this.MainWindowModel.DatumDefinitionViewModel.ListItems.Where(item => item.Visibility == System.Windows.Visibility.Visible).OfType<FeatureViewItem>().ToList();
                    // Only ids that are both visible top-level items and requested count. If there
                    // are none, nothing is changed at all, and that includes no unselecting.
                    List<ulong> itemPtrs = candidateItems.Select(item => item.UniqueID).Intersect(inFeaturePtrs).ToList();
                    if (!itemPtrs.Any())
                    {
                        return;
                    }
                    // In single-selection mode, every visible item that was not requested is
                    // cleared, and the callback is told about it. For example, with {9, 5}
                    // requested, a selected item 7 is turned off.
                    if (!this.MainWindowModel.DatumDefinitionViewModel.IsMultipleSelectionAllowed)
                    {
                        //unselect all the other items
                        foreach (FeatureViewItem item in candidateItems.Where(item => !inFeaturePtrs.Contains(item.UniqueID)))
                        {
                            item.IsSelected = false;
                            OnSelectionChanged.Invoke(item.UniqueID, false);
                        }
                    }
                    //select the new features
                    foreach (ulong uniqueourldPtr in itemPtrs)
                    {
                        // First cannot fail here, because each id in itemPtrs came from
                        // candidateItems, which are taken from this same list.
                        this.MainWindowModel.DatumDefinitionViewModel.ListItems.OfType<FeatureViewItem>().First(item => item.UniqueID.Equals(uniqueourldPtr)).IsSelected = true;
                    }
                }
                else
                {
                    // Event raising is on only for this branch, and it is set to false at the end,
                    // whatever its value was before.
                    this.MainWindowModel.DatumDefinitionViewModel.IsRaiseEventNeeded = true;
                    FeatureViewItem viewItem = null;

                    foreach (FeatureViewItem item in this.MainWindowModel.DatumDefinitionViewModel.ListItems.OfType<FeatureViewItem>())
                    {
                        if (inFeaturePtrs.Contains(item.UniqueID))
                        {
                            item.IsSelected = true;
                            // If several items match, the last one in list order is the one used
                            // as the reference for visibility.
                            viewItem = item;
                        }
                    }
                    if (!this.MainWindowModel.DatumDefinitionViewModel.IsCommonDatum && viewItem != null)
                    {
                        // The visibility is updated from the reference item and IsSameSize. The
                        // filter passes only items whose Name has no "(".
                        FeatureSelectionHelper.UpdateFeatureVisibilityAsPerSelectedFeature(this.MainWindowModel.DatumDefinitionViewModel.ListItems.OfType<FeatureViewItem>(), viewItem, this.IsSameSize, inItemItem => !inItemItem.Name.Contains("("));
                        // The count includes any already-selected ids appended above, so a single
                        // quick-feature pick that is the same size as an existing selection also
                        // updates the datum type.
                        if (inFeaturePtrs.Count > 1)
                        {
                            this.MainWindowModel.DatumDefinitionViewModel.UpdateDatumType();
                        }
                    }
                    if (this.MainWindowModel.DatumDefinitionViewModel.IsCommonDatum)
                    {
                        this.MainWindowModel.DatumDefinitionViewModel.UpdateFeaturedDatumSelection(inFeaturePtrs);
                    }
                    this.MainWindowModel.DatumDefinitionViewModel.CreateCommand.RaiseCanExecuteChanged();
                    this.MainWindowModel.DatumDefinitionViewModel.IsRaiseEventNeeded = false;
                }
            });
        }

        /// <summary>
        /// Only top-level list items are searched, so a child feature is not cleared here. An id
        /// that is not found leaves everything unchanged.
        /// </summary>
        public void UnselectDatumDefinitionFeature(ulong inFeaturePtr)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                FeatureViewItem item = this.MainWindowModel.DatumDefinitionViewModel.ListItems.OfType<FeatureViewItem>().FirstOrDefault(i_Item => i_Item.UniqueID.Equals(inFeaturePtr));
                if (item != null)
                {
                    item.IsSelected = false;
                }
            });
        }

        public void PopulateDatums(List<DatumViewItem> i_Datums)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                // The callback refreshes feature names from the model's Datums and ListItems. When
                // the callback runs is decided by the view model's PopulateDatums.
                this.MainWindowModel.DatumDefinitionViewModel.PopulateDatums(i_Datums,()=> RefreshFeatureNameHelper.RefershDatumFeatureName(this.MainWindowModel.DatumDefinitionViewModel.Datums, this.MainWindowModel.DatumDefinitionViewModel.ListItems));
            });
        }

        public void SetDiaplayedName(string displayedName)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                this.MainWindowModel.DatumDefinitionViewModel.IsRaiseEventNeeded = true;
                // Event raising is on for this assignment only, and it is left false afterwards.
                this.MainWindowModel.DatumDefinitionViewModel.CalculatedName = displayedName;
                this.MainWindowModel.DatumDefinitionViewModel.IsRaiseEventNeeded = false;
            });
        }

        public void AddFeature(ulong uniqueID, int featureType, int featureSubType, string featureID, bool isSelected, int selectedIndex, bool isVisible, int level)
        {
            this.InvokeWithoutRaisingEvent(() =>
            {
                this.MainWindowModel.DatumDefinitionViewModel.IsRaiseEventNeeded = true;
                // The population service adds the feature to the ListItems collection it was given
                // in GetMainWindow. Event raising is on for the duration of the add.
                datumFeatureListPopulationService.AddFeature(uniqueID, featureType, featureSubType, featureID, isSelected, selectedIndex, isVisible, level);
                this.MainWindowModel.DatumDefinitionViewModel.IsRaiseEventNeeded = false;
            });
        }
        #endregion
    }
}
