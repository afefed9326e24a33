/*
 * Converts between an axis index and its letter for WPF bindings: 0, 1 and 2 display as X, Y and
 * Z, and ConvertBack maps those letters back to the index, with -1 for anything else. ProvideValue
 * returns the instance, so XAML can create the converter inline without a resource entry.
 */
using System;
using System.Windows;
using System.Windows.Data;
using System.Windows.Markup;
using PcDmisShared;
using System.Globalization;

namespace PcDmisViews.Converters
{
    [MarkupExtensionReturnType(typeof(IValueConverter))]
    public class AxisConverter : MarkupExtension, IValueConverter
    {

        public override object ProvideValue(IServiceProvider i_ServiceProvider)
        {
            return this;
        }
 
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {   
                // The input may be a boxed int or a numeric string. A string such as "abc" throws
                // FormatException, and null or any other type throws ValueUnavailableException.
                return DisplayAxis(GetIntValue(value));
        }
 
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Starts at -1, so null, lowercase "x" or any other text maps to -1. A value that is
            // not a string throws InvalidCastException at the cast.
            int intValue = -1;
            if (value != null)
            {
                if ((string)value == "X")
                    intValue = 0;
                if ((string)value == "Y")
                    intValue = 1;
                if ((string)value == "Z")
                    intValue = 2;
                if ((string)value == "")
                    intValue = -1;
            }
            return intValue;
        }
 
        private static int GetIntValue(object value)
        {
            int? result = value as int?;

            if (result == null)
            {
                string strValue = value as string;

                if (strValue != null)
                    result = System.Convert.ToInt32(strValue);
            }

            if (result.HasValue)
                return result.Value;

            throw new ValueUnavailableException();
        }

        private static string DisplayAxis(int intValue)
        {
            if (intValue == 0)
                return "X";

            if (intValue == 1)
                return "Y";

            if (intValue == 2)
                return "Z";

            return "";
        }
    }
}
