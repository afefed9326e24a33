using Cannoli.v5_0.Base.ViewModels.Dynamic;
using SizeCommandViewControl.JsonModels;
using SizeCommandViewControl.MvvmBase;
using SizeCommandViewControl.Services;
using System;
using System.Collections.ObjectModel;
using System.Linq;
using Newtonsoft.Json;

namespace SizeCommandViewControl.ViewModels
{
  /// <summary>
  /// Class to keep track of auto detected features in part programs.
  /// </summary>
  public class FeatureTreeItem : NotifyPropertyObject
  {
    /// <summary>
    /// Field variable for FeatureID property.
    /// </summary>
    private string _FeatureID;

    /// <summary>
    /// Field variable for SelectedIndex property.
    /// </summary>
    private int? _SelectedIndex;

    /// <summary>
    /// Field variable for IsSelected property.
    /// </summary>
    private bool _IsSelected;

    /// <summary>
    /// Field variable for IsMatch property.
    /// </summary>
    private bool _IsMatch;

    /// <summary>
    /// Field variable for <see cref="IsExpanded"/> property
    /// </summary>
    private bool _IsExpanded;

    /// <summary>
    /// Property to hold the type of the feature like DATUM_AXIS, FCF etc (based on PCDMISCORELib.Enums.FeatureTypeConstants)
    /// </summary>
    public FeatureType FeatureType { get; set; }

    /// <summary>
    /// Property to hold the ID of the feature displayed in UI. This can be same as the FeatureName but can vary also.
    /// </summary>
    public string FeatureID
    {
      get { return _FeatureID; }
      set
      {
        if (_FeatureID == value)
          return;
        _FeatureID = value;
        RaisePropertyChanged(() => FeatureID);
      }
    }

    /// <summary>
    /// Hold feature tree parent item.
    /// </summary>
    public FeatureTreeItem Parent { get; set; }


    /// <summary>
    /// Hold featuretree item children items.
    /// </summary>
    public ObservableCollection<FeatureTreeItem> Children { get; set; }

    /// <summary>
    /// Property to hold the index of the feature (in user selected order) among the all the selected features
    /// </summary>
    public int? SelectedIndex
    {
      get { return _SelectedIndex; }
      set
      {
        if (_SelectedIndex == value)
          return;
        _SelectedIndex = value;
        RaisePropertyChanged(() => SelectedIndex);
      }
    }

    /// <summary>
    /// Property to hold whether the feature is selected or not.
    /// </summary>
    public bool IsSelected
    {
      get { return _IsSelected; }
      set
      {
        if (_IsSelected == value)
          return;
        _IsSelected = value;
        RaisePropertyChanged(() => IsSelected);
        if (_IsSelected)
        {
          // The host receives JSON holding this item's ID and, for a child item, its parent's ID.
          var selectedFeature = new SelectedFeature() { FeatureID = this.FeatureID };
          if (Parent != null)
          {
            selectedFeature.ParentFeature = new SelectedFeature() { FeatureID = this.Parent.FeatureID };
          }
          if (DialogService.Instance.FeatureSelectedEvent != null && DialogService.Instance.IsRaiseEventNeeded)
            DialogService.Instance.FeatureSelectedEvent.Invoke(JsonConvert.SerializeObject(selectedFeature));
          // Raised after the host event, so the index is assigned only once the host call has
          // returned.
          DynamicViewModelBase.Mediator.NotifyColleagues(Messages.FeatureSelected, this);
        }
        else
          DynamicViewModelBase.Mediator.NotifyColleagues(Messages.FeatureUnSelected, this);
      }
    }

    /// <summary>
    /// Property to hold whether the feature or one of its children matches the current filter.
    /// </summary>
    public bool IsMatch
    {
      get { return _IsMatch; }
      set
      {
        if (_IsMatch == value)
          return;
        _IsMatch = value;
        RaisePropertyChanged(() => IsMatch);
      }
    }

    /// <summary>
    /// Property to hold whether the feature is expanded or not.
    /// </summary>
    public bool IsExpanded
    {
      get { return _IsExpanded; }
      set
      {
        if (_IsExpanded == value)
          return;
        _IsExpanded = value;
        RaisePropertyChanged(() => IsExpanded);
      }
    }

    /// <summary>
    /// Default Constructor
    /// </summary>
    public FeatureTreeItem()
    {
      Children = new ObservableCollection<FeatureTreeItem>();
      // Items start visible so that a tree built before any filter message shows every node.
      IsMatch = true;
    }
  }

  /// <summary>
  /// Class for the ViewModel to Handle List of Features to choose
  /// </summary>
  public class FeatureTreeViewModel : NotifyPropertyObject
  {
    /// <summary>
    /// String to hold the searched featured name
    /// </summary>
    private string _SearchID = "";

    /// <summary>
    /// The last standard received, or null if none has been received yet
    /// </summary>
    private StandardType? _Standard;

    /// <summary>
    /// Property to hold filtered features to display.
    /// </summary>
    public ObservableCollection<FeatureTreeItem> FeatureList { get; set; }

    /// <summary>
    /// Default constructor
    /// </summary>
    public FeatureTreeViewModel()
    {
      FeatureList = new ObservableCollection<FeatureTreeItem>();
    }

    /// <summary>
    /// Creates mediator registration.
    /// </summary>
    public void Register()
    {
      // Registration is kept apart from the constructor so that Dispose can undo it with
      // UnRegisterObject.
      DynamicViewModelBase.Mediator.Register(Messages.FeatureIDFiltered, OnFeatureIdFiltered);
      DynamicViewModelBase.Mediator.Register(Messages.StandardChanged, OnStandardChanged);
      DynamicViewModelBase.Mediator.Register(Messages.FeatureSelected, OnFeatureSelected);
      DynamicViewModelBase.Mediator.Register(Messages.FeatureUnSelected, OnFeatureUnSelected);
    }

    /// <summary>
    /// Delete all the linkage for garbage collection.
    /// </summary>
    public void Dispose()
    {
      // Parent and Children links are cut before clearing, so no item keeps the rest of the tree
      // reachable.
      foreach (FeatureTreeItem featureTreeItem in FeatureList)
      {
        DisposeItem(featureTreeItem);
      }
      FeatureList.Clear();
      // Unregisters all the mediator callbacks of this object
      DynamicViewModelBase.Mediator.UnRegisterInstance(this);
    }

    /// <summary>
    /// Clear the field linkage of the item.
    /// </summary>
    /// <param name="item">An instance of <see cref="FeatureTreeItem"/></param>
    private void DisposeItem(FeatureTreeItem item)
    {
      if (item.Children !=null)
      {
        foreach (FeatureTreeItem featureTreeItem in item.Children)
        {
          DisposeItem(featureTreeItem);
        }
      }
      item.Parent = null;
      // After this the item's Children is null, so UpdateIsMatch, GetSelectedCount and the index
      // update must not run on a disposed item.
      item.Children = null;
    }

    /// <summary>
    /// Method to update Ismatch property of the feature tree.
    /// </summary>
    /// <param name="i_SearchId">Search id.</param>
    /// <param name="i_MatchFunc">Function to check feature is match or not</param>
    private void UpdateIsMatch(string i_SearchId, Func<string, FeatureTreeItem, bool> i_MatchFunc)
    {
      foreach (FeatureTreeItem featureTreeItem in FeatureList)
      {
        UpdateIsMatch(i_SearchId, featureTreeItem, i_MatchFunc);
      }
    }

    /// <summary>
    /// Method to update Ismatch property of the feature item and the childrens.
    /// </summary>
    /// <param name="i_SearchId">Search id</param>
    /// <param name="i_Item">Instance of <see cref="FeatureTreeItem"/></param>
    /// <param name="i_MatchFunc">Function to check feature is match or not.</param>
    private void UpdateIsMatch(string i_SearchId, FeatureTreeItem i_Item, Func<string, FeatureTreeItem, bool> i_MatchFunc)
    {
      // Children are updated first, working bottom-up.
      foreach (FeatureTreeItem featureTreeItem in i_Item.Children)
      {
        UpdateIsMatch(i_SearchId, featureTreeItem, i_MatchFunc);
      }

      // An item stays visible if it matches itself or one of its children is visible, so a deeper
      // match also keeps it visible.
      i_Item.IsMatch = i_Item.Children.Any(i_Itme2 => i_Itme2.IsMatch) || i_MatchFunc.Invoke(i_SearchId, i_Item);
    }

    /// <summary>
    /// Method to find out the currently selected items count
    /// </summary>
    /// <returns>currently selected feature tree items in tree view</returns>
    private int GetSelectedCount()
    {
      int selectedCount = 0;
      foreach (FeatureTreeItem featureTreeItem in FeatureList)
      {
        selectedCount += GetSelectedCount(featureTreeItem);
      }

      return selectedCount;
    }

    /// <summary>
    /// Method to find out the currently selected items count
    /// </summary>
    /// <param name="i_FeatureTreeItem">an instance of <see cref="FeatureTreeItem"/></param>
    /// <returns>currently selected feature tree items in tree view</returns>
    private int GetSelectedCount(FeatureTreeItem i_FeatureTreeItem)
    {
      // Selected items are counted across the whole tree, including those hidden by the filter.
      int selectedCount = 0;
      if (i_FeatureTreeItem.IsSelected)
        selectedCount++;
      foreach (FeatureTreeItem childFeatureTreeItem in i_FeatureTreeItem.Children)
      {
        selectedCount += GetSelectedCount(childFeatureTreeItem);
      }
      return selectedCount;
    }

    /// <summary>
    /// Method to update Selected Index of the feature on unselection of a feature.
    /// </summary>
    /// <param name="i_SelectedIndexOfUnselectedFeature"></param>
    private void UpdateSelectedIndexOnUnSelected(int i_SelectedIndexOfUnselectedFeature)
    {
      foreach (FeatureTreeItem featureTreeItem in FeatureList)
      {
        UpdateSelectedIndexOnUnSelected(featureTreeItem,i_SelectedIndexOfUnselectedFeature);
      }
    }

    /// <summary>
    /// Method to update Selected Index of the feature on unselection of a feature.
    /// </summary>
    /// <param name="i_FeatureTreeItem">An instance of <see cref="FeatureTreeItem"/></param>
    /// <param name="i_SelectedIndexOfUnselectedFeature"></param>
    private void UpdateSelectedIndexOnUnSelected(FeatureTreeItem i_FeatureTreeItem,int i_SelectedIndexOfUnselectedFeature)
    {
      // A null SelectedIndex compares false, so unselected items are never shifted.
      if (i_FeatureTreeItem.IsSelected && i_FeatureTreeItem.SelectedIndex > i_SelectedIndexOfUnselectedFeature)
      {
        i_FeatureTreeItem.SelectedIndex = i_FeatureTreeItem.SelectedIndex - 1;
      }
      foreach (FeatureTreeItem childFeatureTreeItem in i_FeatureTreeItem.Children)
      {
        UpdateSelectedIndexOnUnSelected(childFeatureTreeItem, i_SelectedIndexOfUnselectedFeature);
      }
    }

    #region Event Handler

    /// <summary>
    /// Event handler that will be called when the feature ID filter text changes.
    /// </summary>
    /// <param name="i_O"></param>
    private void OnFeatureIdFiltered(object i_O)
    {
      string searchID = i_O as string;
      if (searchID == null)
        return;
      _SearchID = searchID;
      // Case-insensitive substring match; an empty search string marks every item as a match,
      // except spheres under the PCDMIS standard.
      UpdateIsMatch(searchID, (i_SearchId, i_Item) => i_Item.FeatureID.ToLower().Contains(i_SearchId.ToLower()) &&
                                               !(_Standard == StandardType.PCDMIS && i_Item.FeatureType == FeatureType.F_SPHERE));
    }

    /// <summary>
    /// Event handler that will be called when standard changed through UI.
    /// </summary>
    /// <param name="i_O"></param>
    private void OnStandardChanged(object i_O)
    {
      // A direct cast, so the payload must be a StandardType; other standard values leave IsMatch
      // unchanged.
      StandardType selectedStandard = (StandardType)i_O;
      _Standard = selectedStandard;
      switch (selectedStandard)
      {
        case StandardType.PCDMIS:
          // The PCDMIS standard hides spheres while keeping the name filter remembered in
          // _SearchID.
          UpdateIsMatch(_SearchID, (i_SearchId, i_Item) => i_Item.FeatureID.ToLower().Contains(i_SearchId.ToLower()) &&
                                                   !(i_Item.FeatureType == FeatureType.F_SPHERE));
          break;
        case StandardType.ASME:
          UpdateIsMatch(_SearchID, (i_SearchId, i_Item) => i_Item.FeatureID.ToLower().Contains(i_SearchId.ToLower()));
          break;
      }
    }

    /// <summary>
    /// Event handler that will be called when any item is selected in tree view.
    /// </summary>
    /// <param name="i_O">An instance of <see cref="FeatureTreeItem"/></param>
    private void OnFeatureSelected(object i_O)
    {
      FeatureTreeItem item = i_O as FeatureTreeItem;
      if (item == null)
        return;
      // The count already includes this item, so the first pick in the tree gets 1.
      item.SelectedIndex = GetSelectedCount();
    }

    /// <summary>
    /// Event handler that will be called when any item is unselected in tree view.
    /// </summary>
    /// <param name="i_O">An instance of <see cref="FeatureTreeItem"/></param>
    private void OnFeatureUnSelected(object i_O)
    {
      FeatureTreeItem selectedFeatureItem = i_O as FeatureTreeItem;
      if (selectedFeatureItem == null)
        return;
      // With a null index, 0 is used, which lowers every selected index by 1.
      UpdateSelectedIndexOnUnSelected(selectedFeatureItem.SelectedIndex ?? 0);
      // Cleared after the shift, since the shift uses the old index passed above.
      selectedFeatureItem.SelectedIndex = null;
    }

    #endregion Event Handler
  }
}
