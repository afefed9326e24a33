/*
 * Freezable holding one Data dependency property; as a Freezable it can sit in resources and take
 * a binding, so an object such as the view model can reach code outside the element tree.
 */
using System.Windows;

namespace ExecutionTimeCalibrationTool.Views.MainView.Validation
{
    public class BindingProxy : Freezable 
    { 
        #region Overrides of Freezable 

        protected override Freezable CreateInstanceCore() 
        { 
            return new BindingProxy(); 
        } 

        #endregion 

        public object Data 
        { 
            get { return (object)GetValue(DataProperty); } 
            set { SetValue(DataProperty, value); } 
        } 

        public static readonly DependencyProperty DataProperty = 
            DependencyProperty.Register("Data", typeof(object), typeof(BindingProxy), new UIPropertyMetadata(null)); 
    } 

}
