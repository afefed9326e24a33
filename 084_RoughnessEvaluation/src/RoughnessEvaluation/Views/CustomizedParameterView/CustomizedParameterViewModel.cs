/*
 * Holds two parameter values and their units for the custom parameter dialog. The values are
 * copied from a DimsHaveAdditionalParams manager, matched by the selected dimension name. XdcView
 * reads two material ratios, both in "%". OtherView reads a cutting depth with a selectable unit
 * and a reference ratio in "%". If the name is not found in the list for the given view type,
 * nothing is filled and the properties keep their defaults.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using RougnnessEvaluation.Properties;
using RougnnessEvaluation.Models;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace RoughnessEvaluation.Views.CustomizedParameterView
{
  public class CustomizedParameterViewModel : NotifyPropertyViewModel
  {
    #region Member Variables
    /// <summary>
    /// Set by the dialog's constructor; the validation rule uses it to look up controls by name.
    /// </summary>
    public CustomizedParameterView CustParamsWindow;
    public string SelectedDimName;
    #endregion

    #region Public Properties
    public ViewType ParameterViewType
    {
      get => Get<ViewType>();
      set => Set(value);
    }

    public string Parameter1Unit
    {
      get => Get<string>();
      set => Set(value);
    }

    /// <summary>
    /// Filled only for OtherView, with three entries; Param1UnitIndex selects among them.
    /// </summary>
    public ObservableCollection<string> Paramter1UnitOptions
    {
      get => Get<ObservableCollection<string>>();
      set => Set(value);
    }

    /// <summary>
    /// Compared by the validation rule against ParamUnit values to decide whether Parameter1Value
    /// is a percentage.
    /// </summary>
    public int Param1UnitIndex
    {
      get => Get<int>();
      set => Set(value);
    }

    public double Parameter1Value
    {
      get => Get<double>();
      set => Set(value);
    }

    public double Parameter2Value
    {
      get => Get<double>();
      set => Set(value);
    }

    public string Parameter2Unit
    {
      get => Get<string>();
      set => Set(value);
    }
    #endregion

    #region Constructor
    public CustomizedParameterViewModel(ViewType viewType, DimsHaveAdditionalParams dimsHaveCustParamsManager, string selectedDimName, bool isInch)
    {
      ParameterViewType = viewType;
      SelectedDimName = selectedDimName;

      fillValuesPerViewType(dimsHaveCustParamsManager, isInch, selectedDimName);
    }

    /// <summary>
    /// Parameterless constructor leaves every property at its default; the design-time subclass
    /// relies on it.
    /// </summary>
    public CustomizedParameterViewModel() { }
    #endregion

    #region Private Methods
    private void fillValuesPerViewType(DimsHaveAdditionalParams dimsHaveCustParamsManager, bool isInch, string selectedDimName)
    {
      List<string> xdcNames = dimsHaveCustParamsManager.getXdcNames();
      List<string> xmrNames = dimsHaveCustParamsManager.getXmrNames();

      if (ParameterViewType == ViewType.OtherView && xmrNames.Contains(selectedDimName))
      {
        // The index found in the name list is used directly on Xmrs, so names must be listed in
        // the same order as Xmrs. With duplicate names, IndexOf returns the first match.
        int index = xmrNames.IndexOf(selectedDimName);

        Parameter1Value = dimsHaveCustParamsManager.Xmrs[index].CuttingDepth;
        // The first option depends on isInch and picks one of two unit strings from the resources.
        Paramter1UnitOptions = new ObservableCollection<string>() { isInch ? Resources.UnitMicroInch : Resources.UnitMicron, "% RT", "% RZ" };
        Param1UnitIndex = (int)dimsHaveCustParamsManager.Xmrs[index].CuttingDepthUnit;

        Parameter2Value = dimsHaveCustParamsManager.Xmrs[index].ReferenceMR;
        Parameter2Unit = "%";
      }

      else if (ParameterViewType == ViewType.XdcView && xdcNames.Contains(selectedDimName))
      {
        // As with Xmrs, the name list order must match Xdcs.
        int index = xdcNames.IndexOf(selectedDimName);

        Parameter1Value = dimsHaveCustParamsManager.Xdcs[index].MaterialRatio1;
        Parameter2Value = dimsHaveCustParamsManager.Xdcs[index].MaterialRatio2;

        Parameter1Unit = Parameter2Unit = "%";
      }

      return;
    }
    #endregion
  }
}
