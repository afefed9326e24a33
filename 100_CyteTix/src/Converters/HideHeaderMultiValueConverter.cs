/*
 * Combines a hide-pinned-header flag and an item count into one boolean, true only when hiding is
 * requested and the count is non-zero; conversion is one-way.
 */
using System;
using System.Globalization;
using System.Windows.Data;

namespace CyteTix.Converters
{
    public class HideHeaderMultiValueConverter:IMultiValueConverter
    {
        public object Convert(object[] values, Type targetType, object parameter, CultureInfo culture)
        {
            // Expects a bool then an int in that order; any other value, such as an unset binding,
            // makes the unboxing casts throw.
            bool hidePinnedHeader = (bool)values[0];
            int itemCount = (int)values[1];

            bool enabled = hidePinnedHeader && itemCount != 0;
            return enabled;
        }

        public object[] ConvertBack(object value, Type[] targetTypes, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException("Cannot convert back");
        }
    }
}
