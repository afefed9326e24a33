/*
 * ANDs the bool inputs of a WPF multi-binding; because it provides itself as a markup extension,
 * it can be written inline in XAML.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Windows.Data;
using System.Windows.Markup;

namespace ConstructedRoughnessScan.Converters
{
    public class MultiBooleanAndConverter : MarkupExtension, IMultiValueConverter
    {
        public override object ProvideValue(IServiceProvider i_ServiceProvider)
        {
            return this;
        }

        public object Convert(object[] i_Values, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
        {
            if (i_Values == null)
            {
                return false;
            }

            // Non-bool values are skipped, so an empty array or one holding no bool at all gives
            // true, while a null array gives false.
            return i_Values.OfType<bool>().Aggregate(true, (i_Current, i_Value) => i_Current && i_Value);

        }

        public object[] ConvertBack(object i_Value, Type[] i_TargetTypes, object i_Parameter, CultureInfo i_Culture)
        {
            throw new NotSupportedException();
        }
    }
}
