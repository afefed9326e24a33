/*
 * Turns a double and a display precision into text, and parses text back into the double. Convert
 * needs values[0] as a double and values[1] as an int, otherwise it returns an empty string.
 * ConvertBack parses with invariant culture and returns Binding.DoNothing for the precision slot,
 * so only the value source is written.
 */
namespace MoveSet.Controls
{
    using System;
    using System.Globalization;
    using System.Windows.Data;
    using Models;

    public class PrecisionTextConverter : IMultiValueConverter
    {
        public object Convert(object[] values, Type targetType, object parameter, CultureInfo culture)
        {
            if (values == null || values.Length < 2 || !(values[0] is double value) || !(values[1] is int precision))
            {
                return string.Empty;
            }

            return value.ToFormattedString(precision);
        }

        public object[] ConvertBack(object value, Type[] targetTypes, object parameter, CultureInfo culture)
        {
            if (double.TryParse(value?.ToString(), NumberStyles.Float, CultureInfo.InvariantCulture, out double result))
            {
                return new object[] { result, Binding.DoNothing };
            }

            return new object[] { Binding.DoNothing, Binding.DoNothing };
        }
    }
}
