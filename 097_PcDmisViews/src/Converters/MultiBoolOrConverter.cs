/*
 * Combines multi-binding values with logical OR and skips any entry that is not a bool. The result
 * is false when no entry is true, including for an empty array or one with no bools.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Windows.Data;
using System.Windows.Markup;

namespace PcDmisViews.Converters
{
    public class MultiBoolOrConverter : MarkupExtension, IMultiValueConverter
    {
        public override object ProvideValue(IServiceProvider i_ServiceProvider)
        {
            return this;
        }
        
        public object Convert(object[] i_Values, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
        {
            try
            {
                // A null array makes OfType throw ArgumentNullException. The catch turns that into
                // false.
                return i_Values.OfType<bool>().Aggregate(false, (i_Current, i_Value) => i_Current | i_Value);
            }
            catch (Exception)
            {                
                return false;
            }
        }

        public object[] ConvertBack(object i_Value, Type[] i_TargetTypes, object i_Parameter, CultureInfo i_Culture)
        {
            throw new NotSupportedException();
        }
    }
}
