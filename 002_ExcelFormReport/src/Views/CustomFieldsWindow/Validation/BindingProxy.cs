/*
 * Freezable holding one bindable Data value that defaults to null; as a Freezable, it can be
 * declared in a resource dictionary and exposes that value to bindings.
 */
using System.Windows;

namespace ExcelFormReport.Views.CustomFieldsWindow.Validation
{
    public class BindingProxy : Freezable
    {
        /// <summary>
        /// Freezable requires this factory to create new instances, for example when cloning.
        /// </summary>
        protected override Freezable CreateInstanceCore()
        {
            return new BindingProxy();
        }

        public object Data
        {
            get { return (object)GetValue(DataProperty); }
            set { SetValue(DataProperty, value); }
        }

        public static readonly DependencyProperty DataProperty =
                DependencyProperty.Register("Data",
                        typeof(object),
                        typeof(BindingProxy),
                        new PropertyMetadata(null));
    }
}
