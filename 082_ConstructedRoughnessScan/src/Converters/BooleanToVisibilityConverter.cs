/*
 * Maps a nullable bool to WPF visibility and back, with the converter parameter "inverse" flipping
 * the meaning in both directions. False shows as Hidden, so the element keeps its layout space.
 */
using System;
using System.Windows;
using System.Windows.Data;

namespace ConstructedRoughnessScan.Converters
{
    public class BooleanToVisibilityConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // A null or non-bool value counts as false, so it yields Hidden unless inverted.
            bool input = (value as bool?) == true;
            if (parameter is string && (parameter as string) == "inverse")
            {
                input = !input;
            }

            return input ? Visibility.Visible : Visibility.Hidden;
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            bool input = false;
            // Only Visible converts back to true; Hidden, Collapsed and non-Visibility values give
            // false before the inverse check.
            if (value is Visibility)
            {
                input = (Visibility)value == Visibility.Visible;
            }
            else
            {
                input = false;
            }

            if (parameter is string && (parameter as string) == "inverse")
            {
                input = !input;
            }

            return input;
        }
    }
}
