/*
 * ANDs every boolean input of a WPF multi-binding and works one way only. Because it is its own
 * markup extension, XAML can use it inline without a resource entry.
 */
namespace RoughnessScan.Converters
{
    using System;
    using System.Globalization;
    using System.Linq;
    using System.Windows.Data;
    using System.Windows.Markup;

    public class MultiBooleanAndConverter : MarkupExtension, IMultiValueConverter
    {
        public override object ProvideValue(IServiceProvider i_ServiceProvider)
        {
            return this;
        }

        public object Convert(object[] i_Values, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
        {
            // Non-bool entries such as unset values are skipped, so an empty array or one with no
            // booleans yields true. A null array yields false.
            return i_Values != null && i_Values.OfType<bool>().Aggregate(true, (i_Current, i_Value) => i_Current & i_Value);
        }

        public object[] ConvertBack(object i_Value, Type[] i_TargetTypes, object i_Parameter, CultureInfo i_Culture)
        {
            throw new NotSupportedException();
        }
    }
}
