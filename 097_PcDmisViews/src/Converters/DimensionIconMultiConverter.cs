/*
 * Looks up a resource keyed by the name of a DimensionTypeEnum value, searching from the element
 * in the first binding slot. The second slot must hold that enum. Any failure, such as too few
 * values or a wrong type, is written to the console and yields null.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace PcDmisViews.Converters
{
    public class DimensionIconMultiConverter :IMultiValueConverter 
    {
        public object Convert(object[] i_Values, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
        {
            try
            {
                FrameworkElement element = i_Values[0] as FrameworkElement;
                var imageTypeEnum = (EnumTypes.DimensionTypeEnum)i_Values[1];
                string imageTypeStr = imageTypeEnum.ToString();

                // A null element or a missing key also yields null.
                return element?.TryFindResource(imageTypeStr);
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex);
            }
            return null;
        }

        public object[] ConvertBack(object i_Value, Type[] i_TargetTypes, object i_Parameter, CultureInfo i_Culture)
        {
            throw new NotImplementedException();
        }
    }
}
