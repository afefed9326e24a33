/*
 * Dependency object carrying one value, Data, of any type, defaulting to null. Because Data is a
 * registered dependency property it can be bound in XAML, and the CLR property only reads and
 * writes that dependency property.
 */
namespace MoveSet.Views.MainView.Validation
{
    using System.Windows;

    public class MainViewValidationRuleParameter : DependencyObject
    {
        public static readonly DependencyProperty DataProperty =
            DependencyProperty.Register(
                "Data",
                typeof(object),
                typeof(MainViewValidationRuleParameter),
                new FrameworkPropertyMetadata(null));

        public object Data
        {
            get { return this.GetValue(DataProperty); }
            set { this.SetValue(DataProperty, value); }
        }
    }
}
