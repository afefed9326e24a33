/*
 * Requires the two tolerance fields, MTolTxt and PTolTxt, to be non-empty; any other control, and
 * any non-empty text, passes.
 */
using System;
using System.Globalization;
using System.Windows.Controls;
using BladeScanRT.Views.SetTolerancesView;

namespace BladeScanRT.Views.Validation
{
    public class SetTolerancesViewValidationRule : ValidationRule
    {
        public string ControlName { get; set; }

        public ValidationRuleParameter Parameter { get; set; }

        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            var valueStr = value?.ToString().Trim();

            if (ControlName == "MTolTxt" || ControlName == "PTolTxt")
            {
                if (string.IsNullOrEmpty(valueStr))
                {
                    return new ValidationResult(false, BladeScanRT.Properties.Resources.ErrorEmptyValue);
                }
            }

            // Numeric format is not checked here, so text such as "abc" passes this rule.
            return new ValidationResult(true, null);
        }
    }
}
