/*
 * A ValidationRule whose checks are chosen by ControlName: "TemplateName", "CommandID" or
 * "ValueOptionsComboBox", while any other name always passes. The input is trimmed first.
 * RuleParameter supplies an option list and a data object as bindable dependency properties, since
 * the rule itself cannot hold bindings.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

namespace ExcelFormReport.Views.MainView.Validation
{
    public class MainViewValidationRule
        : ValidationRule
    {
        public string ControlName { get; set; }
        public MainViewValidationRuleParameter RuleParameter { get; set; }

        public override ValidationResult Validate(object iValue, System.Globalization.CultureInfo iCultureInfo)
        {
            // Values that are not strings become null here.
            var stringValue = (iValue as string)?.Trim();
            if (this.ControlName == "TemplateName")
            {
                // Empty text, or no option list, passes; otherwise the trimmed text must match an
                // entry exactly, case included.
                if (!String.IsNullOrEmpty(stringValue) &&
                     this.RuleParameter.ComboboxItemsSource != null && 
                     this.RuleParameter.ComboboxItemsSource.IndexOf(stringValue) < 0)
                {
                    return new ValidationResult(false, ExcelFormReport.Properties.Resources.ErrorNotExistTemplate);
                }
            }
            else if (this.ControlName == "CommandID")
            {
                if (!String.IsNullOrEmpty(stringValue))
                {
                    // Rejects IDs whose first character is a digit: "1ABC" fails and "A1" passes.
                    System.Text.RegularExpressions.Regex re = new System.Text.RegularExpressions.Regex(@"(^\d)");
                    if (re.IsMatch(stringValue))
                    {
                        return new ValidationResult(false, ExcelFormReport.Properties.Resources.ErrorIDStartsWithNumber);
                    }
                    var dataContext = this.RuleParameter?.Data as MainViewModel;
                    // The check uses the upper-cased ID, so "abc" is looked up as "ABC" in
                    // ExistingCommmandsId.
                    if (dataContext != null && dataContext.ExistingCommmandsId.Contains(stringValue.ToUpper()))
                    {
                        return new ValidationResult(false, ExcelFormReport.Properties.Resources.IDMustBeUnique);
                    }
                }
                else if (stringValue == string.Empty)
                {
                    return new ValidationResult(false, ExcelFormReport.Properties.Resources.ErrorEmptyName);
                }
            }
            else if (this.ControlName == "ValueOptionsComboBox")
            {
                if (stringValue == null)
                {
                    return new ValidationResult(false, ExcelFormReport.Properties.Resources.ErrorValueItem);
                }

                // When the option list has entries, the value must be one of them; an empty or
                // missing list accepts any string.
                if (this.RuleParameter.ComboboxItemsSource != null && this.RuleParameter.ComboboxItemsSource.Count >= 1 &&
                     this.RuleParameter.ComboboxItemsSource.IndexOf(stringValue) < 0)
                {
                    return new ValidationResult(false, ExcelFormReport.Properties.Resources.ErrorValueItem);
                }
            }

            return new ValidationResult(true, null);
        }
    }

    /// <summary>
    /// A DependencyObject so that both properties can be set through bindings in markup.
    /// </summary>
    public class MainViewValidationRuleParameter : DependencyObject
    {
        public static readonly DependencyProperty ComboboxItemsSourceProperty =
            DependencyProperty.Register("ComboboxItemsSource", 
            typeof(System.Collections.ObjectModel.ObservableCollection<string>),
            typeof(MainViewValidationRuleParameter), 
            new FrameworkPropertyMetadata(null));

        public static readonly DependencyProperty DataProperty =
            DependencyProperty.Register("Data", typeof(object),
            typeof(MainViewValidationRuleParameter),
            new FrameworkPropertyMetadata(null));


        public System.Collections.ObjectModel.ObservableCollection<string> ComboboxItemsSource
        {
            get { return (System.Collections.ObjectModel.ObservableCollection<string>)GetValue(ComboboxItemsSourceProperty); }
            set { SetValue(ComboboxItemsSourceProperty, value); }
        }

        public object Data
        {
            get { return GetValue(DataProperty); }
            set { SetValue(DataProperty, value); }
        }
    }
}
