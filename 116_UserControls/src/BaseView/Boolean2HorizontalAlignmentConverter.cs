/*
 * Converts a bound boolean to a horizontal alignment for WPF bindings: true gives Left and false
 * gives Right, and converting back throws NotSupportedException.
 */
using System;
using System.Windows;
using System.Windows.Data;

namespace UserControls.BaseView
{
    internal class Boolean2HorizontalAlignmentConverter : IValueConverter
    {
        public object Convert(object i_Value, Type i_TargetType, object i_Parameter, System.Globalization.CultureInfo i_Culture)
        {
            // The unboxing cast throws when the bound value is null or not a bool, so the binding
            // source must always supply a bool.
            var b = (bool)i_Value;
            var alignment = HorizontalAlignment.Left;

            if (b == true)
            {
                alignment = HorizontalAlignment.Left;
            }
            else
            {
                alignment = HorizontalAlignment.Right;
            }

            return alignment;
        }
        public object ConvertBack(object i_Value, Type i_TargetType, object i_Parameter, System.Globalization.CultureInfo i_Culture)
        {
            throw new NotSupportedException();
        }
    }
}
