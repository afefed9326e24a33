/*
 * Converts a boolean to Visible or Collapsed and back, with an optional string parameter that
 * inverts the mapping when it parses as true. Both directions apply the same inversion, so with
 * parameter "True" a true value becomes Collapsed and Collapsed converts back to true.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Data;

namespace CyteTix.Converters
{
    [ValueConversion(typeof(bool), typeof(bool))]
    public sealed class ReversableBooleanToVisibilityConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter,
                               System.Globalization.CultureInfo culture)
        {
            bool isVisible = false;
            // Anything other than bool or bool? leaves isVisible false, which gives Collapsed.
            if (value is bool)
            {
                isVisible = (bool)value;
            }
            else if (value is bool?)
            {
                bool? nullable = (bool?)value;
                isVisible = nullable.GetValueOrDefault();
            }
            // The parameter must be a string reading true or false in any casing; "False" keeps
            // the plain mapping, and other text makes bool.Parse throw.
            if (parameter != null)
            {
                if (bool.Parse((string)parameter))
                {
                    isVisible = !isVisible;
                }
            }
            if (isVisible)
            {
                return Visibility.Visible;
            }
            else
            {
                return Visibility.Collapsed;
            }
        }

        public object ConvertBack(object value, Type targetType, object parameter,
                                   System.Globalization.CultureInfo culture)
        {
            // Hidden and Collapsed both read back as false, as does any value that is not a
            // Visibility.
            bool back = ((value is Visibility) && (((Visibility)value) == Visibility.Visible));
            if (parameter != null)
            {
                // Uses ToString here, so a boxed bool parameter also works in this direction.
                if (bool.Parse(parameter.ToString()))
                {
                    back = !back;
                }
            }
            return back;
        }
    }
}
