/*
 * WPF value converter that maps values to strings and back through a dictionary given at
 * construction. Both directions search the entries one by one.
 */
namespace DimensionSharedViews.LocalizedEnum
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Windows.Data;

    public class EnumTypeStringConverter<T> : IValueConverter
    {
        private readonly Dictionary<T, string> _Enum2StringMap;
        public EnumTypeStringConverter(Dictionary<T, string> inEnum2StringMap)
        {
            _Enum2StringMap = inEnum2StringMap;
        }

        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // First throws InvalidOperationException when no key equals the value, while null
            // converts to an empty string.
            return value != null ? 
                _Enum2StringMap.First(i_KeyValuePair => i_KeyValuePair.Key.Equals(value)).Value :
                "";
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // Takes the first entry whose text equals value.ToString(), compared ordinally. Null
            // gives default(T), and text with no match throws.
            return value != null ?
                _Enum2StringMap.First(i_KeyValuePair => i_KeyValuePair.Value == value.ToString()).Key :
                default(T);
        }
    }
}
