/*
 * Negates a bool in both binding directions and passes any value that is not a bool through
 * unchanged. ProvideValue returns the instance, so XAML can use it inline.
 */
using System;
using System.Globalization;
using System.Windows.Data;
using System.Windows.Markup;

namespace PcDmisViews.Converters
{
    [MarkupExtensionReturnType (typeof(IValueConverter))]
    public class BoolInverter : MarkupExtension, IValueConverter
    {
        public override object ProvideValue(IServiceProvider i_ServiceProvider)
        {
            return this;
        }

        public object Convert(object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
        {
            if (i_Value is bool)
                return !((bool)i_Value);
            else
                return i_Value;
        }
 
        public object ConvertBack(object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
        {
            // Negation is its own inverse, so the reverse direction reuses Convert.
            return Convert(i_Value, i_TargetType, i_Parameter, i_Culture);
        }
    }
}
