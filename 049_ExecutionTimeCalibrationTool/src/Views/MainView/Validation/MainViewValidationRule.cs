/*
 * WPF validation rule whose check is chosen by ControlName: the result file name must be
 * non-blank, at most 255 characters and free of path-forbidden characters, and the two probe
 * selections must be non-empty and differ when the tool changer is used. The view model for the
 * probe checks comes from Parameter.Data; without it the duplicate checks are skipped. Any other
 * control name always validates.
 */
using ExecutionTimeCalibrationTool.Properties;
using System.Globalization;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;

namespace ExecutionTimeCalibrationTool.Views.MainView.Validation
{
    /// <summary>
    /// Keep validation if used.
    /// </summary>
    public class MainViewValidationRule : ValidationRule
    {
        public string ControlName { get; set; }

        public MainViewValidationRuleParameter Parameter { get; set; }

        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            // Input is trimmed, so '   ' counts as empty; a null value stays null and passes the
            // file name check.
            var val = value != null ? value.ToString().Trim() : null;
            if (this.ControlName == "CalResultFileTextBox")
            {
                if (!string.IsNullOrEmpty(val))
                {
                    if (val.Length > 255)
                        return new ValidationResult(false, Resources.ErrorFileNameExceeds);
                    // The pattern is anchored only at the end, so a forbidden character splits the
                    // text: for 'a:b' the first match is 'b', which differs from the input and
                    // fails, while 'abc' matches whole and passes.
                    System.Text.RegularExpressions.Regex regex = new Regex(@"([^\\/:*?""<>|\r\n])+$");
                    System.Text.RegularExpressions.MatchCollection matches = regex.Matches(val);
                    if (matches.Count == 0)
                    {
                        return new ValidationResult(false, Resources.ErrorInvalidCharacter);
                    }
                    else if (matches.Count >= 1)
                    {
                        if (matches[0].Value != val)
                        {
                            return new ValidationResult(false, Resources.ErrorInvalidCharacter);
                        }
                    }
                }
                else if (val == string.Empty)
                    return new ValidationResult(false, Resources.ErrorEmptyName);
            }
            else if (this.ControlName == "MainProbeComboBox")
            {
                if (string.IsNullOrEmpty(val))
                    return new ValidationResult(false, Resources.ErrorEmptyName);

                var viewModel = Parameter?.Data as MainViewModel;
                if (viewModel != null && viewModel.UseToolChanger)
                {
                    // The comparison ignores case, so 'Probe1' and 'PROBE1' count as duplicates.
                    if (string.Compare(viewModel.SelectedProbeNameForToolChanger, val, true) == 0)
                        return new ValidationResult(false, Resources.ErrorDuplicatedWithProbeOnToolChanger);
                }
            }
            else if (this.ControlName == "ToolChangerProbeComboBox")
            {
                var viewModel = Parameter?.Data as MainViewModel;
                if (viewModel != null)
                {
                    // With no tool changer this combo box is valid whatever it holds.
                    if (viewModel.UseToolChanger == false)
                        return new ValidationResult(true, null);

                    if (string.IsNullOrEmpty(val))
                        return new ValidationResult(false, Resources.ErrorEmptyName);

                    if (viewModel != null && string.Compare(viewModel.SelectedProbeName, val, true) == 0)
                        return new ValidationResult(false, Resources.ErrorDuplicatedWithProbeOnMachine);
                }
            }
            return new ValidationResult(true, null);
        }

        /// <summary>
        /// Finds the named TextBox in the view and pushes its text to the source, which reruns the
        /// binding's validation rules; with multiBinding set, the MultiBinding expression is
        /// updated instead.
        /// </summary>
        private void validateTextBox(MainView view, string controlName, bool multiBinding = false)
        {
            var binding = view.FindName(controlName) as TextBox;
            if (binding == null)
                return;

            if (multiBinding)
                BindingOperations.GetMultiBindingExpression(binding, TextBox.TextProperty)?.UpdateSource();
            else
                binding.GetBindingExpression(TextBox.TextProperty)?.UpdateSource();
        }
    }
}
