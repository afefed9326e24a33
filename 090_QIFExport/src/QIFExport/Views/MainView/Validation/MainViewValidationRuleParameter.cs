/*
 * Wraps one bindable object, Data, in a DependencyObject so XAML can supply a value to
 * MainViewValidationRule through its Parameter property.
 */
using System.Windows;

namespace QIFExport.Views.MainView.Validation
{
    public class MainViewValidationRuleParameter : DependencyObject
    {
        public static readonly DependencyProperty DataProperty =
            DependencyProperty.Register("Data", typeof(object), typeof(MainViewValidationRuleParameter), new FrameworkPropertyMetadata(null));

        public object Data
        {
            get { return GetValue(DataProperty); }
            set { SetValue(DataProperty, value); }
        }
    }
}
