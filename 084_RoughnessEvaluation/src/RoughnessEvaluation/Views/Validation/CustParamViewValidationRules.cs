/*
 * WPF validation rule for the custom parameter dialog. It reads the view model from
 * Parameter.Data, rejects empty or non-numeric text, and then limits percentage fields to at most
 * 100. Which fields count as percentages depends on the view type and ControlName. For the unit
 * combo box, it stores the new unit index and re-runs validation on the first value box.
 */
using RougnnessEvaluation.Properties;
using RoughnessEvaluation.Views.CustomizedParameterView;
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;

namespace RoughnessEvaluation.Views.Validation
{
  public class CustParamViewValidationRules : ValidationRule
  {
    #region Properties
    /// <summary>
    /// Compared against fixed control names, so it must match the names used in the dialog.
    /// </summary>
    public string ControlName { get; set; }
    public ValidationRuleParameter Parameter { get; set; }
    #endregion

    #region Override Methods
    public override ValidationResult Validate(object value, CultureInfo cultureInfo)
    {
      // Retrieve parameters
      var paramData = Parameter?.Data as CustomizedParameterViewModel;
      // Trimming makes whitespace-only input count as empty.
      string text = value?.ToString().Trim();

      // empty check
      if (string.IsNullOrEmpty(text))
        return new ValidationResult(false, Resources.ErrorEmptyValue);
      double input;
      // Unparseable text reuses the empty-value message.
      if (!double.TryParse(text, out input))
        return new ValidationResult(false, Resources.ErrorEmptyValue);   // could not convert to double

      // Percentage check
      if (paramData.ParameterViewType == ViewType.XdcView)
        return validatePercentage(input);

      // Other Check
      else if (paramData.ParameterViewType == ViewType.OtherView)
      {
        if (ControlName == "Param1ValueTextBox")
        {
          // In OtherView, Param1 is limited only when its unit is RT or RZ; with the remaining
          // unit, any number passes.
          if (paramData.Param1UnitIndex == (int)ParamUnit.RT || paramData.Param1UnitIndex == (int)ParamUnit.RZ)
            return validatePercentage(input);
        }

        else if (ControlName == "Param2ValueTextBox")
        {
          return validatePercentage(input);
        }

        else if (ControlName == "Param1UnitComboBox")
        {
          // Storing the index before revalidating lets the first value box's rule see the newly
          // chosen unit.
          paramData.Param1UnitIndex = Convert.ToInt32(text);
          validateTextBox(paramData.CustParamsWindow, "Param1ValueTextBox");
        }
      }

      return ValidationResult.ValidResult;
    }
    #endregion

    #region Private Methods
    private void validateTextBox(CustomizedParameterView.CustomizedParameterView view, string controlName)
    {
      // Find TextBox Control
      var ctrlFromWindow = view.FindName(controlName);
      TextBox targetTB = ctrlFromWindow as TextBox;
      // If no TextBox has that name, nothing is revalidated.
      if (targetTB == null)
        return;

      // Update target TextBox's data
      BindingExpression exp = targetTB.GetBindingExpression(TextBox.TextProperty);
      // UpdateSource pushes the current text through the binding again, which re-runs its
      // validation rules.
      exp.UpdateSource();
    }

    private ValidationResult validatePercentage(double value)
    {
      // Only the upper limit is checked: 100 passes, 100.01 fails, and negative values pass.
      if (value > 100)
      {
        return new ValidationResult(false, Resources.ErrorPercentageNoGreaterThan100);
      }
      return ValidationResult.ValidResult;
    }
    #endregion
  }
}
