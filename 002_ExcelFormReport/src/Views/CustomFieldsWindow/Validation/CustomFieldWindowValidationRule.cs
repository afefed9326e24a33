/*
 * Validation rule for the custom-fields window that checks only the control named NameTextBox;
 * every other control's value is valid.
 */
using System.Globalization;
using ExcelFormReport.Properties;
using System.Windows.Controls;

namespace ExcelFormReport.Views.CustomFieldsWindow.Validation
{
    public class CustomFieldWindowValidationRule : ValidationRule
    {
        public string ControlName { get; set; }

        public CustomFieldValidationRuleParameter RuleParameter { get; set; }

        public override ValidationResult Validate(object iValue, CultureInfo iCultureInfo)
        {
            // The value is trimmed first, so a blank name fails and names are compared without
            // surrounding spaces; a value that is not a string counts as empty.
            var value = (iValue as string)?.Trim();

            if (ControlName == "NameTextBox")
            {
                if (string.IsNullOrEmpty(value))
                {
                    return new ValidationResult(false, Resources.ErrorEmptyName);
                }

                // RuleParameter must be set for NameTextBox. Names are compared case-sensitively
                // after trimming: with "Lot" already saved, " Lot " is rejected but "lot" passes.
                if (RuleParameter.ExistingCustomFieldsSet != null &&
                    RuleParameter.ExistingCustomFieldsSet.CustomFieldsList.Count > 0)
                {
                    var existingCustomField =
                            RuleParameter.ExistingCustomFieldsSet.CustomFieldsList.Find(field => field.Name == value);

                    if (existingCustomField != null)
                    {
                        return new ValidationResult(false, Resources.ErrorExistingFieldName);
                    }
                }
            }

            return ValidationResult.ValidResult;
        }
    }
}
