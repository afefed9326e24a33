/*
 * A Freezable holding one object in its Data dependency property. As a Freezable it can sit in
 * XAML resources and still receive bindings, so values can be passed to places outside the element
 * tree.
 */
using System.Windows;

namespace QIFExport.Views.MainView.Validation
{
    public class BindingProxy : Freezable
    {
        #region Overrides of Freezable
        protected override Freezable CreateInstanceCore()
        {
            return new BindingProxy();
        }
        #endregion

        #region Dependency Properties

        public static readonly DependencyProperty DataProperty =
            DependencyProperty.Register("Data", typeof(object), typeof(BindingProxy), new UIPropertyMetadata(null));

        public object Data
        {
            get { return GetValue(DataProperty); }
            set { SetValue(DataProperty, value); }
        }
       #endregion
    }
}
