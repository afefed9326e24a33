/*
 * Freezable proxy whose single Data dependency property can hold any bound object, so that XAML
 * can reach that object through the proxy.
 */
using System.Windows;

namespace BladeScanRT.Models
{
    public class BindingProxy : Freezable
    {
        #region Overrides of Freezable

        /// <summary>
        /// Freezable requires this factory so that WPF can create new instances when it clones or
        /// freezes the proxy.
        /// </summary>
        protected override Freezable CreateInstanceCore()
        {
            return new BindingProxy();
        }

        #endregion

        #region Public properties

        public object Data
        {
            get { return GetValue(DataProperty); }
            set { SetValue(DataProperty, value); }
        }

        #endregion


        #region Dependency properties

        /// <summary>
        /// Defaults to null until a binding or setter supplies a value.
        /// </summary>
        public static readonly DependencyProperty DataProperty =
            DependencyProperty.Register("Data", typeof(object), typeof(BindingProxy),
                                        new UIPropertyMetadata(null));

        #endregion
    }
}
