/*
 * Validates the main view's inputs with one rule class, where ControlName chooses the check. The
 * command ID must be non-empty, must not start with a digit and must not already be in use.
 * Numeric fields must parse and be positive, and a standard must be selected unless custom
 * settings are on. Parameter.Data is a dependency property, so the view model can be bound in;
 * this gives the rule the existing IDs, the custom flag and the main window.
 */
using System;
using System.Globalization;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using ConstructedRoughnessScan.Properties;

namespace ConstructedRoughnessScan.Views.MainView.Validation
{
    public class MainViewValidationRuleParameter : DependencyObject
    {
        public object Data
        {
            get { return (object)GetValue(DataProperty); }
            set { SetValue(DataProperty, value); }
        }

        // Using a DependencyProperty as the backing store for Data.  This enables animation, styling, binding, etc...
        public static readonly DependencyProperty DataProperty =
            DependencyProperty.Register("Data", typeof(object), typeof(MainViewValidationRuleParameter), new FrameworkPropertyMetadata(null));
    }

    public class MainViewValidationRule : ValidationRule
    {
        public string ControlName { get; set; }
        public MainViewValidationRuleParameter Parameter { get; set; }

        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            // The input is trimmed, so spaces alone count as empty. A null value leaves s null,
            // and it passes the ID check, since only an empty string is rejected there.
            string s = value?.ToString().Trim();
            if (ControlName == "TextBoxCommandId")
            {
                if (!string.IsNullOrEmpty(s))
                {
                    // Matches a digit at the very start: "1ABC" fails, "A1" passes.
                    Regex regex = new Regex(@"(^\d)");
                    if (regex.IsMatch(s))
                    {
                        return new ValidationResult(false, Resources.ErrorIDStartsWithNumber);
                    }

                    MainViewModel vm = Parameter?.Data as MainViewModel;
                    // The text is upper-cased before the lookup, the same form the ID property
                    // stores.
                    if (vm != null && vm.ExistingCommmandsId.Contains(s.ToUpper()))
                    {
                        return new ValidationResult(false, Resources.IDMustBeUnique);
                    }
                }
                else if (s == string.Empty)
                {
                    return new ValidationResult(false, Resources.ErrorEmptyName);
                }
            }

            else if (ControlName == "TextBoxTraversingLength")
            {
                if (string.IsNullOrEmpty(s))
                {
                    return new ValidationResult(false, Resources.ErrorEmptyValue);
                }
                else if (double.TryParse(s, out double f))
                {
                    // double.Epsilon is the smallest positive double, so zero and every negative
                    // value fail.
                    if (f < double.Epsilon)
                    {
                        return new ValidationResult(false, Resources.ErrorZeroValue);
                    }
                }
                else
                {
                    // Text that does not parse gets the same message as empty text.
                    return new ValidationResult(false, Resources.ErrorEmptyValue);
                }

                // validate Start Offset to trigger IsValid() to get rid of error status
                MainViewModel mvm = Parameter?.Data as MainViewModel;
                // This is reached only when the length is valid, because every failure above
                // returns first.
                validateTextBox(mvm.MainWindow, "TextBoxStartPointOffset", true);
            }

            else if (ControlName == "TextBoxLambdaC" ||
                     ControlName == "TextBoxLambdaS" ||
                     ControlName == "TextBoxEvaluationLength" ||
                     ControlName == "TextBoxPointDistance" ||
                     ControlName == "TextBoxOffsetDistance" ||
                     ControlName == "TextBoxAvoidanceMoveDistance" ||
                     ControlName == "TextBoxSmallHoleDiameter")
            {
                if (string.IsNullOrEmpty(s))
                {
                    return new ValidationResult(false, Resources.ErrorEmptyValue);
                }

                if (double.TryParse(s, out double f))
                {
                    if (f < double.Epsilon)
                    {
                        return new ValidationResult(false, Resources.ErrorZeroValue);
                    }
                }
                else
                {
                    return new ValidationResult(false, Resources.ErrorEmptyValue);
                }
            }
            else if (ControlName == "RadMultiColumnComboBoxStandard")
            {
                MainViewModel mvm = Parameter?.Data as MainViewModel;
                if (mvm != null)
                {
                    // A null selection counts as missing only while custom settings are off.
                    // Without a bound view model, this check passes.
                    if (!mvm.UseCustomRoughnessSetting && value == null)
                    {
                        return new ValidationResult(false, Resources.ErrorEmptyValue);
                    }
                }
            }

            return new ValidationResult(true, null);
        }

        private void validateTextBox(MainView view, string controlName, bool multiBinding = false)
        {
            // A control that is missing or not a TextBox is skipped.
            if (!(view.FindName(controlName) is TextBox tb))
            {
                return;
            }

            // UpdateSource pushes the current text through the binding again, which reruns its
            // validation rules. multiBinding chooses between the multi-binding and the single
            // binding expression.
            if (multiBinding)
            {
                MultiBindingExpression bindingExpression = BindingOperations.GetMultiBindingExpression(tb, TextBox.TextProperty);
                bindingExpression?.UpdateSource();
            }
            else
            {
                var bindingExpression = tb.GetBindingExpression(TextBox.TextProperty);
                bindingExpression?.UpdateSource();
            }
        }

    }
}
