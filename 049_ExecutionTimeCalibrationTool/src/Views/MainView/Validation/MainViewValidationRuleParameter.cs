/*
 * Wraps a single bindable value in a WPF dependency object: Data is backed by a registered
 * dependency property that defaults to null, so bindings can set it.
 */
using System.Windows;

namespace ExecutionTimeCalibrationTool.Views.MainView.Validation
{
    public class MainViewValidationRuleParameter : DependencyObject
    {
        public static readonly DependencyProperty DataProperty = DependencyProperty.Register("Data", typeof(object), typeof(MainViewValidationRuleParameter), new FrameworkPropertyMetadata(null));
        public object Data
        {
            get { return GetValue(DataProperty); }
            set { SetValue(DataProperty, value); }
        }
    }
}
