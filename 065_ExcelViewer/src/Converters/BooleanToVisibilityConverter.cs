using System;
using System.Windows;
using System.Windows.Data;

namespace ExcelViewer.Converters
{
    public class BooleanToVisibilityConverter : IValueConverter
    {
        /// <summary>
        /// converts a bool value to Visibility (Visible/Collapsed)
        /// </summary>
        /// <param name="value">true or false</param>
        /// <param name="targetType"></param>
        /// <param name="parameter">string. can contain collapsed/inverse</param>
        /// <param name="culture"></param>
        /// <returns>Visibility</returns>
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // Despite its name, isHidden is true when the value is true, and that leads to
            // Visible.
            var isHidden = (value as bool?) == true;
            // A false value hides the element but keeps its space, unless "collapsed" is passed.
            var visibility = Visibility.Hidden; // used instead of collapsed

            // The parameter is matched by substring, so "collapsed inverse" applies both options.
            if (parameter != null && parameter is string)
            {
                if ((parameter as string).Contains("collapsed"))
                    visibility = Visibility.Collapsed;

                if ((parameter as string).Contains("inverse"))
                    isHidden = !isHidden;
            }

            return isHidden ? Visibility.Visible : visibility;
        }

        /// <summary>
        /// converts Visibility to bool
        /// </summary>
        /// <param name="value">Visibility</param>
        /// <param name="targetType"></param>
        /// <param name="parameter"></param>
        /// <param name="culture"></param>
        /// <returns>true or false</returns>
        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            var result = value is Visibility && (Visibility)value == Visibility.Visible;
            // Here only the exact string "inverse" inverts the result, unlike the substring match
            // in Convert.
            if (parameter != null && parameter is string && parameter as string == "inverse") result = !result;
            return result;
        }
    }
}
