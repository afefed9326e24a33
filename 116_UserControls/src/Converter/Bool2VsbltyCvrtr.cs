using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace UserControls.Converter
{
    /// <summary>
    /// Converter for Visibility
    /// </summary>
    public class Bool2VsbltyCvrtr : IValueConverter
    {
        /// <summary>
        /// Convert from bool to control's visibiliy
        /// </summary>
        /// <param name="value"></param>
        /// <param name="targetType"></param>
        /// <param name="parameter"></param>
        /// <param name="culture"></param>
        /// <returns></returns>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // The unboxing cast throws for null or non-bool input, such as an unset binding
            // source.
            bool toggle = (bool)value;
            // Any non-null ConverterParameter inverts the result, whatever its value; "False"
            // still inverts.
            toggle = parameter == null ? toggle : !toggle;
            // False maps to Collapsed, not Hidden, so the element gives up its layout space.
            return toggle ? Visibility.Visible : Visibility.Collapsed;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }
}
