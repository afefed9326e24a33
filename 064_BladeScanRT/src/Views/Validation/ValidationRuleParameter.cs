/*
 * Dependency object that carries one bindable Data value into a validation rule, which cannot take
 * bindings itself; the rules above read their view model from Data and fall back to weaker checks
 * when it is null or of another type.
 */
using System.Windows;

namespace BladeScanRT.Views.Validation
{
    public class ValidationRuleParameter : DependencyObject
    {
        public static readonly DependencyProperty DataProperty =
            DependencyProperty.Register("Data", typeof(object), typeof(ValidationRuleParameter), new FrameworkPropertyMetadata(null));

        public object Data
        {
            get => GetValue(DataProperty);
            set => SetValue(DataProperty, value);
        }
    }
}
