/*
 * A Freezable whose only state is the Data property; as a Freezable it can be declared in
 * resources and take part in bindings from elements outside the visual tree.
 */
using System.Windows;

namespace ExcelFormReport.Views.MainView.Validation
{
    public class BindingProxy : Freezable
    {
        protected override Freezable CreateInstanceCore()
        {
            return new BindingProxy();
        }

        public object Data
        {
            get { return GetValue(DataProperty); }
            set { SetValue(DataProperty, value); }
        }

        public static readonly DependencyProperty DataProperty =
            DependencyProperty.Register("Data", typeof(object), typeof(BindingProxy), new PropertyMetadata(null));
    }
}
