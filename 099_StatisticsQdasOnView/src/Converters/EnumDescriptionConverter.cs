/*
 * Turns an enum value into display text for WPF bindings. It uses the DescriptionAttribute text on
 * the enum member, or the member name when the member has no attributes. Converting back always
 * yields an empty string.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Data;

namespace StatisticsQdasOnView.Converters
{
    public class EnumDescriptionConverter:IValueConverter
    {
        private string GetEnumDescription(Enum enumObj)
        {
            var fieldInfo = enumObj.GetType().GetField(enumObj.ToString());
            var attributes = fieldInfo.GetCustomAttributes(false);
            if (attributes.Length == 0)
            {
                return enumObj.ToString();
            }

            // Only the first attribute is checked, so a member whose first attribute is some other
            // type yields an empty string, not its name.
            if (attributes[0] is DescriptionAttribute attribute)
            {
                return attribute.Description;
            }

            return string.Empty;
        }

        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            Enum myEnum = (Enum)value;
            return GetEnumDescription(myEnum);
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return string.Empty;
        }
    }
}
