/*
 * Turns a double and a precision from a WPF multi-binding into display text. It also parses edited
 * text back into the number plus the precision most recently used.
 */
namespace RoughnessScan.Converters
{
    using RoughnessScan.Models;
    using System;
    using System.Globalization;
    using System.Windows;
    using System.Windows.Data;

    public class DoubleToStringFormatter : IMultiValueConverter
    {
        /// <summary>
        /// This value persists between calls. Each Convert with a set second value overwrites it,
        /// and ConvertBack returns whatever is stored at that moment, which is 6 if no precision
        /// was ever bound.
        /// </summary>
        private int displayPrecision = 6;
        public object Convert(object[] values, Type targetType, object parameter, CultureInfo culture)
        {
            // An unset value or positive infinity shows as a dash. Negative infinity and NaN go on
            // to formatting.
            if (values[0] == DependencyProperty.UnsetValue || double.IsPositiveInfinity((double)values[0]))
            {
                return "-";
            }

            double num = 0.0;
            if (values[0] != DependencyProperty.UnsetValue)
            {
                num = (double)values[0];
            }
            if (values[1] != DependencyProperty.UnsetValue)
            {
                displayPrecision = (int)values[1];
            }
            return num.ToFormattedString(displayPrecision, true);
        }

        public object[] ConvertBack(object value, Type[] targetTypes, object parameter, CultureInfo culture)
        {
            if (value == null) { return new object[2]; }

            var retVals = new object[2];
            // Text that does not parse leaves both slots null, the same as a null input.
            if (double.TryParse(value.ToString(), out double result))
            {
                retVals[0] = result;
                retVals[1] = displayPrecision;
            }

            return retVals;
        }
    }
}
