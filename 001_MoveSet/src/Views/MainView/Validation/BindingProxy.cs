/*
 * A Freezable holding one bindable Data value. CreateInstanceCore returns a new BindingProxy,
 * which Freezable uses when it makes copies.
 */
using System.Windows;

namespace MoveSet.Views.MainView.Validation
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
            DependencyProperty.Register("Data", typeof(object), typeof(BindingProxy), new UIPropertyMetadata(null));
    }
}
