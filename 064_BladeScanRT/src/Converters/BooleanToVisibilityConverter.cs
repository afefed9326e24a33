/*
 * Maps a bool to a Visibility for WPF bindings and back. The string parameter "inverse" flips the
 * mapping in both directions, and false gives Hidden rather than Collapsed, so a hidden element
 * keeps its layout space.
 */
namespace BladeScanRT.Converters
{
    using System;
    using System.Globalization;
    using System.Windows;
    using System.Windows.Data;

    public class BooleanToVisibilityConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // A null or non-bool value counts as false.
            bool visible = value as bool? == true;
            if (parameter is string && (string)parameter == "inverse")
                visible = !visible;
            return visible ? Visibility.Visible : Visibility.Hidden;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            bool visible = false;
            if (value is Visibility)
                visible = (Visibility)value == Visibility.Visible;
            else
                visible = false;
            if (parameter is string && (string)parameter == "inverse")
                visible = !visible;
            return visible;        
        }
    }
}
