/*
 * One-way converter that shows an element only when the bound value is exactly the string "Yes".
 * Any other string, or a value that is not a string, gives Collapsed, and ConvertBack throws
 * NotSupportedException.
 */
using System;
using System.Windows.Data;
using System.Windows;
using System.Globalization;

namespace CyteTix.Views.HomeElementContentBrowserView.Converters
{
    public class ScriptingToVisibilityConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (!(value is string scripting))
                return Visibility.Collapsed;

            return scripting.Equals("Yes") ? Visibility.Visible : Visibility.Collapsed;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }
}
