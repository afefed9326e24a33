/*
 * Looks up tooltip text for a tolerance symbol by naming a Resources property after the symbol
 * plus "Tip", then reads it through a compiled expression tree. A name with no matching property
 * gives an empty string, and ConvertBack returns null.
 */
using System;
using System.Xml.Serialization;
using System.Windows.Data;
using System.Windows.Markup;
using System.Linq.Expressions;
using System.Reflection;
using DimensionSharedViews.Models;
using System.Resources;
using PcDmisShared.Properties;

namespace DimensionSharedViews.Converters
{
    class GeometricToTipConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            if (value == null)
                return "";

            // A non-null value of any other type keeps Position and so looks up PositionTip.
            ToleranceSymbolType symbolType = ToleranceSymbolType.Position;
            if (value is ToleranceSymbolType)
            {
                ToleranceSymbolType dimensionViewType = (ToleranceSymbolType)value;
                symbolType = dimensionViewType;
            }
            // A ToleranceSymbolViewItem supplies its own symbol. This test runs after the enum
            // test, and only one of the two can match.
            if (value is ToleranceSymbolViewItem)
                symbolType = ((ToleranceSymbolViewItem)value).ToleranceSymbolType;

            ParameterExpression odepPropInfoExpression = Expression.Parameter(typeof(ToleranceSymbolType), "inSymbolType");
            // The name comes from the enum's ToString, so Flatness gives FlatnessTip. A number
            // that names no member formats as digits, matches no public property, and the next
            // check returns an empty string.
            PropertyInfo geoProperty = typeof(PcDmisShared.Properties.Resources).GetProperty(String.Format("{0}Tip", symbolType));
            if (geoProperty == null)
                return "";
            // The property must be static and of type string, or building the expression or lambda
            // throws. The lambda ignores its parameter and is compiled again on every call.
            Expression odepPropExpression = Expression.Property(null, geoProperty);
            Expression<Func<ToleranceSymbolType, string>> odepLambdaExp = Expression.Lambda<Func<ToleranceSymbolType, string>>(odepPropExpression, odepPropInfoExpression);
            Func<ToleranceSymbolType, string> odepLambda = odepLambdaExp.Compile();
            return odepLambda.Invoke(symbolType);
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            return null;
        }
    }
}
