/*
 * Validates input only for the control named "FolderPath", and any other ControlName is always
 * valid. The value is trimmed first. An empty result is rejected, and so is a name already in the
 * view model's ExistingFileNames list, compared upper-cased and so regardless of case.
 */
using System.Windows.Controls;
using EnvironmentConfigurator.Properties;
using EnvironmentConfigurator.Services;
using System;
using System.Globalization;
using EnvironmentConfigurator.Views.InputFileNameWindow;

namespace EnvironmentConfigurator.Views.Validation
{
    public class InputFileNameValidationRule : ValidationRule
    {
        /// <summary>
        /// Gets or sets the name of the control
        /// </summary>
        public string ControlName { get; set; }

        /// <summary>Gets or sets the relevant validation parameter</summary>
        public ValidationRuleParameter Parameter { get; set; }


        /// <inheritdoc/>
        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            // The view model arrives through Parameter.Data; when it is absent, only the
            // empty-name check can fail.
            var viewModel = Parameter?.Data as Views.InputFileNameWindow.InputFileNameWindowViewModel;
            // A null value stays null instead of becoming "".
            var strValue = value == null ? null : value.ToString().Trim();

            if (this.ControlName == "FolderPath")
            {
                if (!string.IsNullOrEmpty(strValue))
                {
                    // For example, " lab.xml " trims and upper-cases to "LAB.XML", which matches a
                    // stored "Lab.xml".
                    if (viewModel != null && viewModel.ExistingFileNames.Contains(strValue.ToUpper()))
                    {
                        return new ValidationResult(false, Resources.ErrorFileNameDuplicated);
                    }
                }
                else
                {
                    // Whitespace-only input trims to "" and is rejected, while a null value skips
                    // this branch and passes.
                    if (strValue == string.Empty)
                    {
                        return new ValidationResult(false, Resources.ErrorEmptyName);
                    }
                }
            }

            return new ValidationResult(true, null);
        }
    }

}
