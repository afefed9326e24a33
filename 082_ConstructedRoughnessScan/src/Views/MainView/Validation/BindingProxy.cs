using System.Windows;

namespace ConstructedRoughnessScan.Views.MainView.Validation
{
    /// <summary>
    /// This Freezable proxy lets bindings outside the visual tree, such as validation rule
    /// parameters, reach the DataContext. CreateInstanceCore must return this type for cloning to
    /// work.
    /// </summary>
    public class BindingProxy : Freezable
    {
        protected override Freezable CreateInstanceCore()
        {
            return new BindingProxy();
        }

        public object Data
        {
            get { return (object)GetValue(DataProperty); }
            set { SetValue(DataProperty, value); }
        }

        // Using a DependencyProperty as the backing store for Data.  This enables animation, styling, binding, etc...
        public static readonly DependencyProperty DataProperty =
            DependencyProperty.Register("Data", typeof(object), typeof(BindingProxy), new UIPropertyMetadata(null));
    }
}
