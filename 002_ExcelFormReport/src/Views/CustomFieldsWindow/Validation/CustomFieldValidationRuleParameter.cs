/*
 * Carries the existing custom fields set as a registered dependency property, null by default, so
 * markup can bind it and hand it on as a parameter object.
 */
using ExcelFormReport.Models;
using System.Windows;
namespace ExcelFormReport.Views.CustomFieldsWindow.Validation
{
    public class CustomFieldValidationRuleParameter : DependencyObject
    {
        public static readonly DependencyProperty ExistingCustomFieldsSetProperty = DependencyProperty.Register(
            "ExistingCustomFieldsSet", typeof(CustomFieldsSet), typeof(CustomFieldValidationRuleParameter),
                new FrameworkPropertyMetadata(null));

        /// <summary>
        /// Wrapper over GetValue and SetValue; it adds no logic, so bindings and code see the same
        /// value.
        /// </summary>
        public CustomFieldsSet ExistingCustomFieldsSet
        {
            get
            {
                return (CustomFieldsSet)GetValue(ExistingCustomFieldsSetProperty);
            }
            set
            {
                SetValue(ExistingCustomFieldsSetProperty, value);
            }
        }
    }
}
