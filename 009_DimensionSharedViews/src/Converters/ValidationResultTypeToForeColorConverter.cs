/*
 * Converts a ValidationResultType into a SolidColorBrush for text color, with one fixed RGB value
 * each for Error, Info and Warning. Other members keep the starting color, which equals Info's
 * since 151 is 0x97. The conversion is one-way.
 */
using DimensionSharedViews.Models;
using System;
using System.Globalization;
using System.Windows.Data;
using System.Windows.Media;

namespace DimensionSharedViews.Converters
{
    public class ValidationResultTypeToForeColorConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            Color color = Color.FromRgb(0, 151, 0xBA);

            // Unboxing throws on a null value or on a value of another type, so the binding must
            // supply a ValidationResultType.
            ValidationResultType gdtMessageType = (ValidationResultType)value;
            switch (gdtMessageType)
            {
                case ValidationResultType.Error:
                    color = Color.FromRgb(0xD8, 0x29, 0x2F);
                    break;
                case ValidationResultType.Info:
                    color = Color.FromRgb(0, 0x97, 0xBA);
                    break;
                case ValidationResultType.Warning:
                    color = Color.FromRgb(244, 196, 0);
                    break;
            }

            return new SolidColorBrush(color);
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Returning null means edits are never pushed back to the source.
            return null;
        }
    }
}
