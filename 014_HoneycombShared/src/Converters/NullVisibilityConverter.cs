/*
 * One-way converter that shows an element only when the bound value is non-null.
 */
using System;
using System.Windows;
using System.Windows.Data;

namespace Honeycomb.Shared.Converters
{
    public class NullVisibilityConverter : IValueConverter
    {
        public object Convert(object i_Value, Type i_TargetType, object i_Parameter,
            System.Globalization.CultureInfo i_Culture)
        {
            // Hidden rather than Collapsed, so the element keeps its layout space while the value
            // is null.
            return i_Value == null ? Visibility.Hidden : Visibility.Visible;
        }

        public object ConvertBack(object i_Value, Type i_TargetType, object i_Parameter,
            System.Globalization.CultureInfo i_Culture)
        {
            throw new NotImplementedException();
        }
    }
}
