/*
 * Maps a boolean to a background brush for one-way bindings: boxed true gives a transparent
 * background, and anything else, including false, null or non-boolean values, gives light gray.
 */
using System;

using System.Windows.Data;
using System.Windows.Media;

namespace QdasDataEditorWindow.Views.Converters
{
    public class BooleanToBackgroundConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            return value is true ? Brushes.Transparent : Brushes.LightGray;
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            throw new NotImplementedException();
        }
    }
}
