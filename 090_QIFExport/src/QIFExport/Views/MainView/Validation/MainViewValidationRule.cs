/*
 * Validates dialog text fields, choosing the check by ControlName. The command ID, the output
 * folder and the MBD file name each have their own rules, and any other name always passes. Input
 * is trimmed before checking, and failures carry a message from the resources.
 */
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Globalization;
using QIFExport.Properties;

namespace QIFExport.Views.MainView.Validation
{
    public class MainViewValidationRule : ValidationRule
    {
        #region Public Properties

        public string ControlName { get; set; }

        public MainViewValidationRuleParameter Parameter { get; set; }
        #endregion

        #region Overrides of ValidationRule
        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            var inputvalue = value == null ? null : value.ToString().Trim();
            if (ControlName == "TextBoxCommandId")
            {
                if (!string.IsNullOrEmpty(inputvalue))
                {
                    // Matches a digit as the first character: 1ABC fails, while A1 passes.
                    Regex regexObj = new Regex(@"(^\d)");
                    if (regexObj.IsMatch(inputvalue))
                    {
                        return new ValidationResult(false, Resources.ErrorIDStartsWithNumber);
                    }
                }
                else if (inputvalue == string.Empty)
                {
                    // A null value passes here, because only the empty string is rejected;
                    // whitespace-only input trims to empty and fails.
                    return new ValidationResult(false, Resources.ErrorEmptyName);
                }
            }
            else if (ControlName == "TextBoxOutputFolder")
            {
                if (string.IsNullOrEmpty(inputvalue))
                {
                    return new ValidationResult(false, Resources.EmptyOutputFolder);
                }
            }
            else if (ControlName == "TextBoxMbdFileName")
            {
                if (string.IsNullOrEmpty(inputvalue))
                {
                    return new ValidationResult(false, Resources.EmptyMBDFile);
                }
                else if (!System.IO.File.Exists(inputvalue))
                {
                    // The trimmed text is checked as a path on disk, so a name that is not an
                    // existing file fails.
                    return new ValidationResult(false, Resources.MbdFileNoExist);
                }
            }
            return new ValidationResult(true, null);

        }
        #endregion
    }
}
