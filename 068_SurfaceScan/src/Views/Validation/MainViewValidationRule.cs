/*
 * Validates the CommandID and ReferenceCOPID text fields. Both reject trimmed text that is empty
 * or starts with a digit. CommandID is also rejected when its uppercase form is already in the
 * bound main view model's ExistingCommmandsId. Any other ControlName is always valid. The view
 * model reaches the rule through ValidationRuleParameter, a DependencyObject whose Data property
 * can be a binding target.
 */
using System.Globalization;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;

namespace SurfaceScan.Views.Validation
{
    public class MainViewValidationRule : ValidationRule
    {
        #region Properties
        public string ControlName { get; set; }
        public ValidationRuleParameter Parameter { get; set; }
        #endregion Properties

        #region Overrides
        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            var mainViewModel = Parameter?.Data as MainView.MainViewModel;

            // A null value leaves text null, which skips both the digit check and the empty check,
            // so null passes as valid.
            var text = value?.ToString().Trim();
            if (ControlName == "CommandID")
            {
                if (!string.IsNullOrEmpty(text))
                {
                    // Matches only when the first character is a digit: "1ABC" fails and "ABC1"
                    // passes.
                    var regex = new Regex(@"(^\d)");
                    if (regex.IsMatch(text))
                    {
                        return new ValidationResult(false, Properties.Resources.ErrorIDStartsWithNumber);
                    }
                    else
                    if (null != mainViewModel && mainViewModel.ExistingCommmandsId.Contains(text.ToUpper()))
                    {
                        // The duplicate check uses the uppercased text, so "scan1" matches a
                        // stored "SCAN1"; the check is skipped when no MainViewModel is supplied.
                        return new ValidationResult(false, Properties.Resources.ErrorIDDuplicated);
                    }
                }
                else
                if (text == string.Empty)
                {
                    return new ValidationResult(false, Properties.Resources.ErrorEmptyName);
                }
            }
            else 
            if (ControlName == "ReferenceCOPID")
            {
                if (!string.IsNullOrEmpty(text))
                {
                    var regex = new Regex(@"(^\d)");
                    if (regex.IsMatch(text))
                    {
                        return new ValidationResult(false, Properties.Resources.ErrorIDStartsWithNumber);
                    }
                }
                else
                if (text == string.Empty)
                {
                    return new ValidationResult(false, Properties.Resources.ErrorEmptyName);
                }
            }

            return new ValidationResult(true, null);
        }
        #endregion Overrides

    }

    public class ValidationRuleParameter : DependencyObject
    {
        public static readonly DependencyProperty DataProperty 
            = DependencyProperty.Register(
                name: "Data", 
                propertyType: typeof(object), 
                ownerType: typeof(ValidationRuleParameter), 
                typeMetadata: new FrameworkPropertyMetadata((PropertyChangedCallback)null));

        /// <summary>Gets or sets the associated data.</summary>
        public object Data
        {
            get { return GetValue(DataProperty); }
            set { SetValue(DataProperty, value); }
        }
    }
}
