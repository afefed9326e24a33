/*
 * Turns an integer count into visibility for one-way bindings: a count of one or more shows the
 * element, and zero or less collapses it. The parameter "inverse" swaps this, so a count of 0
 * becomes Visible.
 */
using System;

using System.Windows;
using System.Windows.Data;

namespace QdasDataEditorWindow.Views.Converters
{
    public class CountToVisibilityConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // Non-integer values, including null, collapse even when the inverse parameter is
            // given.
            if(value is int)
            {
                int x = (int)value;
                string strparam = "";
                bool inverted = false;

                // validate & parse string parameter (and see if the parameter has inverting flag)
                if(parameter is string)
                {
                    strparam = parameter as string;
                }
                // The comparison is case-sensitive; any other parameter, or none, leaves the
                // mapping uninverted.
                if(string.Compare(strparam, "inverse") == 0)
                {
                    inverted = true;
                }

                if(!inverted)
                    return x >= 1 ? Visibility.Visible : Visibility.Collapsed;
                else
                    return x < 1 ? Visibility.Visible : Visibility.Collapsed;
            }
            else
            {
                // If value is not int type, set visibility to collapsed.
                return Visibility.Collapsed;
            }
            
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            throw new NotImplementedException();
        }

    }
}
