/*
 * Formats a bound double as fixed-point text for a multi-binding whose first value is the number
 * and whose second is an optional digit count. It shows "-" for an unset or infinite number, and
 * parses edited text back into the number plus the last precision used.
 */
using System;
using System.Windows;
using System.Windows.Data;

namespace ExcelFormReport.Converters
{
    public class DoubleToStringFormatter : IMultiValueConverter
    {
        /// <summary>
        /// Kept between calls, so a precision received once is reused whenever a later binding
        /// leaves values[1] unset, and ConvertBack returns it.
        /// </summary>
        private int displayPrecision = 6;

        public object Convert(
            object[] values,
            Type targetType,
            object parameter,
            System.Globalization.CultureInfo culture)
        {
            if ((values[0] == DependencyProperty.UnsetValue) || double.IsInfinity((double)values[0]))
                return "-";

            if((values[1] != DependencyProperty.UnsetValue))
                displayPrecision = (int)values[1];

            // For 3.14159 with precision 2 the format is "{0:F2}", giving "3.14" in the current
            // culture.
            return string.Format(displayFormat(displayPrecision), values[0]);
        }

        public object[] ConvertBack(
            object value,
            Type[] targetTypes,
            object parameter,
            System.Globalization.CultureInfo culture)
        {
            if (value == null)
                return new object[2];

            object[] convertedValues = new object[2];
            double output;

            // Text that does not parse leaves both slots null.
            if (double.TryParse(value.ToString(), out output))
            {
                convertedValues[0] = output;
                convertedValues[1] = displayPrecision;
            }

            return convertedValues;
        }

        public string displayFormat(int displayPrecision)
        {
            return "{0:F"+ displayPrecision.ToString() + "}";
        }
    }
}
