/*
 * A DependencyObject with a single Data property, so the view model given to
 * MainViewValidationRule can be supplied by a binding.
 */
using System.Windows;

namespace RoughnessEvaluation.Views.Validation
{
    public class ValidationRuleParameter:DependencyObject
    {
        public static readonly DependencyProperty DataProperty = DependencyProperty.Register("Data", typeof(object), typeof(ValidationRuleParameter), new FrameworkPropertyMetadata(null));

        public object Data
        {
            get => GetValue(DataProperty);
            set => SetValue(DataProperty, value);
        }
    }
}
