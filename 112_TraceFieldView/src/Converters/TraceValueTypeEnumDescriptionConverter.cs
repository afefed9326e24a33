/*
 * Turns an enum value into display text for WPF bindings. It looks up a resource string whose key
 * is "TraceValueType" followed by the member name, and falls back to the plain member name when no
 * text is found. Converting back always yields an empty string.
 */
using System;
using System.Globalization;
using System.Resources;
using System.Windows.Data;
using PcDmisShared.Properties;

namespace TraceFieldView.Converters
{
    /// <summary>
    /// Convert the enum to string.
    /// </summary>
    public class TraceValueTypeEnumDescriptionConverter : IValueConverter
    {
        private string GetEnumDescription(Enum enumObj)
        {
            ResourceManager resource = Resources.ResourceManager;
            // For a member named Float the key is TraceValueTypeFloat; a null enum leaves only the
            // bare prefix as the key.
            string enumText = resource.GetString("TraceValueType" + ((enumObj != null) ? enumObj.ToString() : null));

            if (string.IsNullOrEmpty(enumText))
            {
                return enumObj?.ToString();
            }
            return enumText;
        }

        object IValueConverter.Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // The cast throws for a non-null value that is not an enum, so bind this only to enum
            // properties.
            Enum myEnum = (Enum)value;
            return GetEnumDescription(myEnum);
        }

        object IValueConverter.ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return string.Empty;
        }
    }
}
