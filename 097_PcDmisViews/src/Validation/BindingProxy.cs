using System.Windows;

namespace PcDmisViews.Validation
{
    /// <summary>
    /// BindingProxy
    /// </summary>
    public class BindingProxy : Freezable
    {
        /// <summary>
        /// CreateInstanceCore override
        /// </summary>
        /// <returns>BindingProxy</returns>
        protected override Freezable CreateInstanceCore()
        {
            // Freezable needs this factory to create clones of the proxy.
            return new BindingProxy();
        }

        /// <summary>
        /// Data Dependency Property
        /// </summary>
        public static readonly DependencyProperty DataProperty =
            DependencyProperty.Register("Data", typeof(object), typeof(BindingProxy), new PropertyMetadata(null));

        /// <summary>
        /// Get or set the property Data
        /// </summary>
        public object Data
        {
            get { return GetValue(DataProperty); }
            set { SetValue(DataProperty, value); }
        }
    }
}
