/*
 * Turns an UnequalZoneSymbolType into ISO tooltip text read from the shared Resources class, for
 * one-way WPF bindings. Convert picks a resource property name from the symbol, finds the property
 * by reflection, and reads it by compiling and invoking an expression tree. Only the two resource
 * names differ from the ASME converter. ConvertBack returns null.
 */
using System;
using System.Xml.Serialization;
using System.Windows.Data;
using System.Windows.Markup;
using System.Linq.Expressions;
using System.Reflection;
using PcDmisShared.Properties;

namespace DimensionSharedViews.Converters
{
    class ISOToleranceZoneSymbolTipConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // A null binding value gives an empty tip. Any other value that is not an
            // UnequalZoneSymbolType is treated as None.
            if (value == null)
                return "";

            DimensionSharedViews.Models.UnequalZoneSymbolType unequalZoneSymbolType = DimensionSharedViews.Models.UnequalZoneSymbolType.None;
            if (value is DimensionSharedViews.Models.UnequalZoneSymbolType)
            {
                DimensionSharedViews.Models.UnequalZoneSymbolType dimensionViewType = (DimensionSharedViews.Models.UnequalZoneSymbolType)value;
                unequalZoneSymbolType = dimensionViewType;
            }

            ParameterExpression odepPropInfoExpression = Expression.Parameter(typeof(DimensionSharedViews.Models.UnequalZoneSymbolType), "inSymbolType");
            // Name-only GetProperty finds public properties. The None resource stays selected for
            // every symbol other than UnequalZone and Dynamic.
            PropertyInfo geoProperty = typeof(PcDmisShared.Properties.Resources).GetProperty(nameof(PcDmisShared.Properties.Resources.None));
            switch (unequalZoneSymbolType)
            {
                // UnequalZone reads UnspecifiedToleranceZoneOffsetTip, and Dynamic reads
                // SpecifiedToleranceZoneOffsetTip.
                case DimensionSharedViews.Models.UnequalZoneSymbolType.UnequalZone:
                    geoProperty = typeof(PcDmisShared.Properties.Resources).GetProperty(nameof(PcDmisShared.Properties.Resources.UnspecifiedToleranceZoneOffsetTip));
                    break;
                case DimensionSharedViews.Models.UnequalZoneSymbolType.Dynamic:
                    geoProperty = typeof(PcDmisShared.Properties.Resources).GetProperty(nameof(PcDmisShared.Properties.Resources.SpecifiedToleranceZoneOffsetTip));
                    break;
                default:
                    break;
            }
            // A property that is missing or not public comes back null, so the converter returns
            // an empty string instead of throwing.
            if (geoProperty == null)
                return "";

            // A null instance needs a static property, and the lambda type needs a string
            // property; otherwise building these throws. The lambda never uses its parameter and
            // is recompiled on each call.
            Expression odepPropExpression = Expression.Property(null, geoProperty);
            Expression<Func<DimensionSharedViews.Models.UnequalZoneSymbolType, string>> odepLambdaExp = Expression.Lambda<Func<DimensionSharedViews.Models.UnequalZoneSymbolType, string>>(odepPropExpression, odepPropInfoExpression);
            Func<DimensionSharedViews.Models.UnequalZoneSymbolType, string> odepLambda = odepLambdaExp.Compile();
            return odepLambda.Invoke(unequalZoneSymbolType);
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            return null;
        }
    }
}
