/*
 * Shows a number followed by a space and a percent sign, accepting either a double or a numeric
 * string. Any other input raises ValueUnavailableException. ConvertBack returns the edited text
 * unchanged, percent sign included.
 */
using System;
using System.Globalization;
using System.Windows.Data;
using System.Windows.Markup;

namespace PcDmisViews.Converters
{
    public class DoubleWithPercentageConverter : MarkupExtension, IValueConverter
    {
        private const string PercentageSymbol = "%";

        public override object ProvideValue(IServiceProvider i_ServiceProvider)
        {
            return this;
        }

        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return DisplayWithPercentageSymbol(GetDoubleValue(value));
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
           return value;
        }

        private static double GetDoubleValue(object value)
        {
            double? properValue = value as Double?;
            if (!properValue.HasValue && value is string)
            {
                // The string is parsed with the current culture, and text that is not a number
                // throws FormatException.
                properValue = System.Convert.ToDouble((string) value);
            }

            if (properValue.HasValue)
            {
                return properValue.Value;
            }
            throw new System.Windows.Data.ValueUnavailableException();
        }

        private static string DisplayWithPercentageSymbol(double doubleValue)
        {
            // With an invariant-style culture, 12.5 becomes "12.5 %". The number uses the current
            // culture's formatting.
            return doubleValue.ToString() + ' ' + PercentageSymbol;
        }
    }
}
