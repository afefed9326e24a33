using Cannoli.v5_0.Base.ViewModels.Dynamic;
using SizeCommandViewControl.MvvmBase;
using SizeCommandViewControl.Services;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;

namespace SizeCommandViewControl.ViewModels
{
  /// <summary>
  /// Class to keep track of auto detected features in part programs.
  /// </summary>
  public class FeatureListItem : NotifyPropertyObject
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
          // The host is told only on selection, not on unselection, and only when a handler is
          // attached and DialogService allows raising.
          if(DialogService.Instance.FeatureSelectedEvent != null && DialogService.Instance.IsRaiseEventNeeded)
            DialogService.Instance.FeatureSelectedEvent.Invoke(FeatureID);
          // The mediator is notified after the value is stored, so the count of selected items
          // seen by the handler already includes this one.
          DynamicViewModelBase.Mediator.NotifyColleagues(Messages.FeatureSelected, this);
        }
        else
          DynamicViewModelBase.Mediator.NotifyColleagues(Messages.FeatureUnSelected, this);
      }
    }
  }

  /// <summary>
  /// Class for the ViewModel to Handle List of Features to choose
  /// </summary>
  public class FeatureListViewModel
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
    /// Property to hold all the available features.
    /// </summary>
    public List<FeatureListItem> AvailableFeatures { get; set; }

    /// <summary>
    /// Property to hold filtered features to display.
    /// </summary>
    public ObservableCollection<FeatureListItem> FeatureList { get; set; }

    /// <summary>
    /// Default constructor
    /// </summary>
    public FeatureListViewModel()
    {
      AvailableFeatures = new List<FeatureListItem>();
      FeatureList = new ObservableCollection<FeatureListItem>();
      // Registered once per instance and never removed here, so each constructed view model keeps
      // receiving mediator messages.
      DynamicViewModelBase.Mediator.Register(Messages.FeatureSelected, i_O =>
      {
        FeatureListItem item = i_O as FeatureListItem;
        if (item != null)
          item.SelectedIndex = AvailableFeatures.Count(i_item => i_item.IsSelected);
      });
      DynamicViewModelBase.Mediator.Register(Messages.FeatureUnSelected, i_O =>
      {
        FeatureListItem selectedFeatureItem = i_O as FeatureListItem;
        if (selectedFeatureItem == null)
          return;
        // Closes the gap left by the removed pick: with picks 1, 2, 3 and 2 unselected, item 3
        // becomes 2, so numbering stays contiguous from 1.
        foreach (FeatureListItem item in AvailableFeatures.Where(i_Item => i_Item.IsSelected && i_Item.SelectedIndex > selectedFeatureItem.SelectedIndex))
        {
          item.SelectedIndex = item.SelectedIndex - 1;
        }
        // Cleared after the shift because the filter above compares against this item's old index.
        selectedFeatureItem.SelectedIndex = null;
      });
      DynamicViewModelBase.Mediator.Register(Messages.FeatureIDFiltered, i_O =>
      {
        string searchID = i_O as string;
        if (searchID == null)
          return;
        _SearchID = searchID;
        FeatureList.Clear();
        // Case-insensitive substring match; an empty search string matches every feature, so the
        // full list shows until a filter is typed.
        foreach (var featureListItem in AvailableFeatures.Where(i_Feat => !(_Standard == StandardType.PCDMIS && i_Feat.FeatureType == FeatureType.F_SPHERE)).Where(i_Feat => i_Feat.FeatureID.ToLower().Contains(_SearchID.ToLower())))
        {
          FeatureList.Add(featureListItem);
        }
      });
      DynamicViewModelBase.Mediator.Register(Messages.StandardChanged, i_O =>
      {
        // A direct cast, so the message payload must be a StandardType; any other payload throws.
        StandardType selectedStandard = (StandardType)i_O;
        _Standard = selectedStandard;
        switch (selectedStandard)
        {
          case StandardType.PCDMIS:
            FeatureList.Clear();
            // The PCDMIS standard hides sphere features while still applying the current name
            // filter.
            foreach (var featureListItem in AvailableFeatures.Where(i_Feat => !(i_Feat.FeatureType == FeatureType.F_SPHERE)).Where(i_Feat => i_Feat.FeatureID.ToLower().Contains(_SearchID.ToLower())))
            {
              FeatureList.Add(featureListItem);
            }
            break;
          case StandardType.ASME:
            FeatureList.Clear();
            foreach (var featureListItem in AvailableFeatures.Where(i_Feat => i_Feat.FeatureID.ToLower().Contains(_SearchID.ToLower())))
            {
              FeatureList.Add(featureListItem);
            }
            break;
        }
      });
    }
  }
}
