/*
 * Converts a level string to Visibility for one of three bars chosen by the converter parameter.
 * Bar 1 shows for any string containing "Level". Bar 2 shows for "Level 2" or "Level 3". Bar 3
 * shows only for "Level 3". Other parameters and non-string values give Collapsed.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace CyteTix.Views.HomeElementContentBrowserView.Converters
{
    class LevelBarVisibilityConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (!(value is string level))
                return Visibility.Collapsed;

            // The parameter is parsed as an integer. For example, "2" with "Level 3" gives
            // Visible, while "2" with "Level 1" gives Collapsed.
            switch (int.Parse(parameter as string))
            {
                case 1:
                    return level.Contains("Level") ? Visibility.Visible : Visibility.Collapsed;
                case 2:
                    return level.Equals("Level 2") || level.Equals("Level 3") ? Visibility.Visible : Visibility.Collapsed;
                case 3:
                    return level.Equals("Level 3") ? Visibility.Visible : Visibility.Collapsed;
            }

            return Visibility.Collapsed;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }
}
