/*
 * Binding converter that maps false to Visible and true to Collapsed; it works in one direction
 * only.
 */
using System;
using System.Windows;
using System.Windows.Data;

namespace Honeycomb.Shared.Converters
{
    public class InvertedBoolToVisibility : IValueConverter
    {
        public object Convert(object i_Value, Type i_TargetType, object i_Parameter, System.Globalization.CultureInfo i_Culture)
        {
            if (i_Value is bool)
            {
                return !((bool)i_Value) ? Visibility.Visible : Visibility.Collapsed;
            }
            else
            {
                // Any non-bool input, including null, yields null rather than a Visibility value.
                return null;
            }
        }

        public object ConvertBack(object i_Value, Type i_TargetType, object i_Parameter, System.Globalization.CultureInfo i_Culture)
        {
            throw new NotImplementedException();
        }
    }
}
