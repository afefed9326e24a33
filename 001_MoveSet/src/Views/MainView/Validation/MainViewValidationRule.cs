/*
 * Validates text only when ControlName is TextBoxCommandId; values from any other control always
 * pass. For the ID box, it rejects an ID starting with a digit, an ID already in the view model's
 * ExistingCommandsId, and an empty value.
 */
using System.Globalization;
using System.Text.RegularExpressions;
using System.Windows.Controls;

namespace MoveSet.Views.MainView.Validation
{
    public class MainViewValidationRule : ValidationRule
    {
        public string ControlName
        {
            get; set;
        }

        public MainViewValidationRuleParameter Parameter { get; set; }

        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            // Input is trimmed first. For example, " 7AX " becomes "7AX", which the digit check
            // rejects. A null value skips both branches and passes.
            var s = value?.ToString().Trim();

            if (ControlName == "TextBoxCommandId")
            {
                if (!string.IsNullOrEmpty(s))
                {
                    var regex = new Regex("(^\\d)");

                    if (regex.IsMatch(s))
                    {
                        return new ValidationResult(false, Properties.Resources.ErrorIDStartsWithNumber);
                    }

                    // Uniqueness is checked only when Parameter's Data holds a MainViewModel.
                    var vm = Parameter?.Data as MainViewModel;

                    if (vm != null)
                    {
                        // Upper-casing matches the upper-cased IDs stored by the view model, so
                        // "ab1" and "AB1" count as the same.
                        if (vm.ExistingCommandsId.Contains(s.ToUpper()))
                        {
                            return new ValidationResult(false, Properties.Resources.IDMustBeUnique);
                        }
                    }
                }
                else if (s == string.Empty)
                {
                    return new ValidationResult(false, Properties.Resources.ErrorEmptyName);
                }
            }

            return new ValidationResult(true, null);
        }
    }
}
