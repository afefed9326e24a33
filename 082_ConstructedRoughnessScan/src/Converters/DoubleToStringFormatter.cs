/*
 * Formats a measured double for a WPF multi-binding, where values[0] is the number and values[1]
 * the number of decimal places. The precision starts at 6 and keeps the last bound value in a
 * field, and ConvertBack returns that precision alongside the parsed number.
 */
using System;
using System.Windows;
using System.Windows.Data;
using ConstructedRoughnessScan.Models;

namespace ConstructedRoughnessScan.Converters
{
    public class DoubleToStringFormatter : IMultiValueConverter
    {
        int displayPrecision = 6;
        public object Convert(object[] values, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // An unset binding or positive infinity displays as a dash instead of a number.
            if (values[0] == DependencyProperty.UnsetValue || double.IsPositiveInfinity((double)values[0]))
                return "-";

            double measuredValue = 0;
            if (values[0] != DependencyProperty.UnsetValue)
                measuredValue = (double)values[0];

            if (values[1] != DependencyProperty.UnsetValue)
                displayPrecision = (int)values[1];

            // Trailing zeros are kept, so 2.5 with precision 3 shows as "2.500".
            return measuredValue.ToFormattedString(displayPrecision, true);
        }

        public object[] ConvertBack(object value, Type[] targetTypes, object parameter, System.Globalization.CultureInfo culture)
        {
            if (value == null)
                return new object[2];

            object[] convertedValues = new object[2];
            double convertedDouble;
            // Text that does not parse leaves both returned slots null.
            if (double.TryParse(value.ToString(), out convertedDouble))
            {
                convertedValues[0] = convertedDouble;
                convertedValues[1] = displayPrecision;
            }

            return convertedValues;
        }
    }
}
