/*
 * Validates the roughness parameter inputs of the main view, choosing the check by the ControlName
 * set on each rule instance. Besides returning a result, several branches write derived values
 * into the view model's parameters and push dependent text boxes back to their sources, which runs
 * those boxes' own rules. LambdaC and the number of sections recompute Ln, Ln validation then
 * revalidates PreTravel, PreTravel sets PostTravel, and the two checkboxes toggle the filters and
 * revalidate LambdaF or LambdaS. The view model arrives through the bindable Parameter.
 */
using RoughnessEvaluation.Models;
using RoughnessEvaluation.Readers;
using RoughnessEvaluation.Views.MainView;
using RougnnessEvaluation.Properties;
using System;
using System.Globalization;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;

namespace RoughnessEvaluation.Views.Validation
{
    public class MainViewValidationRule : ValidationRule
    {
        /// <summary>
        /// Tolerance for the travel-length comparison, so rounding in Lt minus Ln neither rejects
        /// an exact fit nor leaves a near-zero PostTravel.
        /// </summary>
        const double epsilon = 1e-8;
        public string ControlName { get; set; }

        public ValidationRuleParameter Parameter { get; set; }

        /// <summary>
        /// Any control name without a branch, and any branch that passes its checks, ends in a
        /// valid result. Without a view model in Parameter, the cross-field checks and updates are
        /// skipped.
        /// </summary>
        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            var mainViewModel = Parameter?.Data as MainViewModel;
            var parameters = mainViewModel?.Parameters;

            // Null input stays null, and whitespace-only input trims to an empty string.
            string strVal = value?.ToString().Trim();

            #region validate command id
            if (ControlName == "TextBoxCommandId") {
                if (!string.IsNullOrEmpty(strVal)) {
                    // Rejects an ID whose first character is a digit: for example, 1ABC fails
                    // while ABC1 passes.
                    Regex regexPattern = new Regex(@"(^\d)");
                    if (regexPattern.IsMatch(strVal))
                        return new ValidationResult(false, Resources.ErrorIDStartsWithNumber);

                    // The upper-cased input is compared, so the check only matches IDs stored in
                    // ExistingCommmandsId in upper case.
                    if (mainViewModel != null && mainViewModel.ExistingCommmandsId.Contains(strVal.ToUpper()))
                        return new ValidationResult(false, Resources.IDMustBeUnique);
                }
                else {
                    if (strVal == string.Empty)
                        return new ValidationResult(false, Resources.ErrorEmptyName);
                }
            }
            #endregion validate command id
            
            #region validate LambdaF
            else if (ControlName == "TextBoxLambdaF") {
     
                // With the lambda-f filter off, its value is not checked at all.
                if (parameters != null && !parameters.LambdaFIsOn) {
                    return new ValidationResult(true, null);
                }
                else {
                    if (string.IsNullOrEmpty(strVal))
                        return new ValidationResult(false, Resources.ErrorEmptyValue);

                    double val;
                    // A failed parse leaves val at 0, so non-numeric text is reported by the zero
                    // check below, which also rejects negative values.
                    double.TryParse(strVal, out val);

                    if (val < double.Epsilon)
                        return new ValidationResult(false, Resources.ErrorZeroValue);

                    // Lambda-f must be strictly below Lt.
                    if (parameters != null && val >= parameters.Lt) 
                        return new ValidationResult(false, Resources.LambdaFShouldBeLessThanLt);

                }
            }
            #endregion validate LambdaF
     
            #region validate LambdaS
            else if (ControlName == "TextBoxLambdaS") {
                
                if (parameters != null && !parameters.LambdaSIsOn) {
                    return new ValidationResult(true, null);
                }
                else {
                    if (string.IsNullOrEmpty(strVal))
                        return new ValidationResult(false, Resources.ErrorEmptyValue);

                    double val;
                    double.TryParse(strVal, out val);

                    if (val < double.Epsilon)
                        return new ValidationResult(false, Resources.ErrorZeroValue);

                    // Lambda-s must lie in [5 × PointDistance, LambdaC): with PointDistance 0.0005
                    // and LambdaC 0.8, the value 0.0025 passes, while 0.002 and 0.8 fail.
                    if (parameters != null ) {
                        if (val >= parameters.LambdaC)
                            return new ValidationResult(false, Resources.LambdaSShouldBeLessThanLambdaC);
                        if (val < 5 * parameters.PointDistance)
                            return new ValidationResult(false, Resources.LambdaSShouldGreaterThan5PointDistance);
                    }
                }
            }
            #endregion validate LambdaS

            #region validate LambdaC
            else if (ControlName == "TextBoxLambdaC") 
            {
                if (string.IsNullOrEmpty(strVal))
                    return new ValidationResult(false, Resources.ErrorEmptyValue);

                double lambda_c;

                double.TryParse(strVal, out lambda_c);

                if (lambda_c < double.Epsilon)
                    return new ValidationResult(false, Resources.ErrorZeroValue);

                // Ln is derived as LambdaC times the section count, for example 0.8 × 5 = 4.0, and
                // the Ln box is revalidated with it. LambdaC is written to parameters only while
                // lambda-s is on, and lambda-s is then rechecked against the new value.
                if (mainViewModel != null) {
                    parameters.Ln = lambda_c * parameters.NumberOfRSections;
                    
                            
                    validateTextBox(mainViewModel.MainWindow, "TextBoxLn", true);

                    if (parameters.LambdaSIsOn) {
                        parameters.LambdaC = lambda_c;
                        validateTextBox(mainViewModel.MainWindow, "TextBoxLambdaS", true);
                    }
                }
            }
            #endregion validate LambdaC

            #region validate NumberOfSections
            else if (ControlName == "RadNumericNumberOfSections")
            {
                if (mainViewModel != null)
                {
                    int num_sections;

                    // A failed parse gives zero sections, and therefore an Ln of 0.
                    int.TryParse(strVal, out num_sections);

                    parameters.Ln = parameters.LambdaC * num_sections;

                    validateTextBox(mainViewModel.MainWindow, "TextBoxLn", true);
                }
            }
            #endregion validate NumberOfSections

            #region validate Ln
            else if (ControlName == "TextBoxLn") {
                if (mainViewModel != null) {
                    double Ln;
                    double.TryParse(strVal, out Ln);
                    // Ln may equal Lt but not exceed it; when it is valid, PreTravel is rechecked
                    // against the new Ln through its single binding.
                    if (Ln > parameters.Lt) 
                        return new ValidationResult(false, 
                            Resources.LnShouldNotBeGreaterThanLt);
                    

                    validateTextBox(mainViewModel.MainWindow, "TextBoxPreTravel", false);
                }
            }
            #endregion validate Ln

            #region validate PreTravel
            else if (ControlName == "TextBoxPreTravel") 
            {
                if (string.IsNullOrEmpty(strVal))
                    return new ValidationResult(false, Resources.ErrorEmptyValue);

                if (parameters != null) {
                    double preTravel;
                    double.TryParse(strVal, out preTravel);
                   
                    // PreTravel may use at most Lt minus Ln, within epsilon, and the rest becomes
                    // PostTravel. Example: Lt 5.6 and Ln 4.0 leave 1.6, so PreTravel 0.8 gives
                    // PostTravel 0.8, while 1.7 is rejected.
                    if (preTravel - (parameters.Lt - parameters.Ln) > epsilon)
                        return new ValidationResult(false, Resources.PreTraveLShouldNotBeGreaterThanLtMinusLn);

                    parameters.PostTravel = parameters.Lt - parameters.Ln - preTravel;

                    //parameters.PostTravel can be falsely traced as a tiny value in earlier process, if so
                    //we zero it
                    if (Math.Abs(parameters.PostTravel) < epsilon)
                        parameters.PostTravel = 0;
                }
            }
            #endregion validate PreTravel

            else if (ControlName == "ChecktBoxLambdaF") {
                if (mainViewModel != null) {
                    // The checkbox value arrives as text and is parsed by Convert.ToBoolean, which
                    // accepts True or False in any letter case, turns null into false, and throws
                    // on other text.
                    parameters.LambdaFIsOn = Convert.ToBoolean(strVal);
                    validateTextBox(mainViewModel.MainWindow, "TextBoxLambdaF");
                }
            }
            else if (ControlName == "ChecktBoxLambdaS") {
                if (mainViewModel != null) {
                    parameters.LambdaSIsOn = Convert.ToBoolean(strVal);
                    validateTextBox(mainViewModel.MainWindow, "TextBoxLambdaS", true);
                }
            }

            return new ValidationResult(true, null);
            
        }

        /// <summary>
        /// Pushes the named text box's current text back through its binding, so that binding's
        /// validation rules run again. Multi-bound boxes need the multi-binding expression: asking
        /// for the wrong kind yields null and nothing happens, which is also the result when no
        /// TextBox has that name. A disabled box is enabled only for the update and then disabled
        /// again.
        /// </summary>
        private void validateTextBox(MainView.MainView view, string controlName, bool multiBinding = false)
        {
            if (view.FindName(controlName) is TextBox tb)
            {
                bool disabled = !tb.IsEnabled;

                if (disabled) tb.IsEnabled = true;

                if (multiBinding)
                {
                    var bndExp = BindingOperations.GetMultiBindingExpression(tb, TextBox.TextProperty);
                    bndExp?.UpdateSource();
                }
                else
                {
                    var bndExp = tb.GetBindingExpression(TextBox.TextProperty);
                    bndExp?.UpdateSource();
                }

                if (disabled) tb.IsEnabled = false;
            }
        }
    }
}
