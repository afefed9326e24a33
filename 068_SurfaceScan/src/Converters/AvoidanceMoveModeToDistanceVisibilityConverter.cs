/*
 * Maps an integer mode to a visibility for a WPF binding: null or 0 collapses the target, any
 * other integer shows it, and converting back is not supported.
 */
using System;
using System.Windows;
using System.Windows.Data;

namespace SurfaceScan.Converters
{
    public class AvoidanceMoveModeToDistanceVisibilityConverter : System.Windows.Data.IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            if (value == null)
            {
                return System.Windows.Visibility.Collapsed;
            }
            else
            {
                // The value is unboxed as int; for example 1 gives Visible and 0 gives Collapsed.
                return ((int)value == 0) ? System.Windows.Visibility.Collapsed : Visibility.Visible;
            }
        }

        public object ConvertBack(object value, Type targetType, System.Object parameter, System.Globalization.CultureInfo culture)
        {
            throw new System.NotSupportedException();
        }
    }
}
