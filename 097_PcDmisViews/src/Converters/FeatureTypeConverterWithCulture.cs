/*
 * Turns a FeatureTypeEnum value into display text for bindings, taking the text from the string
 * properties of PcDmisShared.Properties.Resources. Convert handles null and the cast, and the
 * private switch maps each listed feature type to its resource string. Unlisted members fall back
 * to their identifier. The converter can be used inline as a markup extension, because
 * ProvideValue returns the instance itself, and it supports only one-way conversion.
 */
using PcDmisShared;
using System;
using System.Globalization;
using System.Windows.Data;
using System.Windows.Markup;

namespace PcDmisViews.Converters 
{
    public class FeatureTypeConverterWithCulture : MarkupExtension, IValueConverter
    {
        public override object ProvideValue(IServiceProvider i_ServiceProvider)
        {
            return this;
        }

        /// <summary>
        /// Call the method needed to resolve language localization
        /// </summary>
        /// <param name="value">int</param>
        /// <param name="targetType"></param>
        /// <param name="parameter"></param>
        /// <param name="culture"></param>
        /// <returns></returns>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (value != null)
            {

                // A non-null value of an unrelated type, such as a string, throws
                // InvalidCastException here.
                EnumTypes.FeatureTypeEnum featureTypeEnum = (EnumTypes.FeatureTypeEnum) value;
                return getFeatureTypeStringWithCulture(featureTypeEnum);
            }
            // A null value shows as an empty string, not as a resource.
            return "";
        }
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotImplementedException();
        }
        /// <summary>
        /// The binding's culture argument is not passed here, so the language of the result depends
        /// only on how the Resources properties resolve their own culture. The generated resource
        /// pattern normally uses the current UI culture.
        /// </summary>
        private String getFeatureTypeStringWithCulture(EnumTypes.FeatureTypeEnum input)
        {
            // This initial value is never returned, because every switch branch, including
            // default, assigns the variable.
            String featureTypeString = "";

            switch (input)
            {

                case EnumTypes.FeatureTypeEnum.VectorPoint:
                    featureTypeString = PcDmisShared.Properties.Resources.VectorPoint;
                    break;
                case EnumTypes.FeatureTypeEnum.SurfacePoint:
                    featureTypeString = PcDmisShared.Properties.Resources.SurfacePoint;
                    break;
                case EnumTypes.FeatureTypeEnum.EdgePoint:
                    featureTypeString = PcDmisShared.Properties.Resources.EdgePoint;
                    break;
                case EnumTypes.FeatureTypeEnum.Line:
                    featureTypeString = PcDmisShared.Properties.Resources.Line;
                    break;
                case EnumTypes.FeatureTypeEnum.Plane:
                    featureTypeString = PcDmisShared.Properties.Resources.Plane;
                    break;
                case EnumTypes.FeatureTypeEnum.Circle:
                    featureTypeString = PcDmisShared.Properties.Resources.Circle;
                    break;
                case EnumTypes.FeatureTypeEnum.Ellipse:
                    featureTypeString = PcDmisShared.Properties.Resources.Ellipse;
                    break;
                case EnumTypes.FeatureTypeEnum.SquareSlot:
                    featureTypeString = PcDmisShared.Properties.Resources.SquareSlot;
                    break;
                case EnumTypes.FeatureTypeEnum.RoundSlot:
                    featureTypeString = PcDmisShared.Properties.Resources.RoundSlot;
                    break;
                case EnumTypes.FeatureTypeEnum.NotchSlot:
                    featureTypeString = PcDmisShared.Properties.Resources.NotchSlot;
                    break;
                case EnumTypes.FeatureTypeEnum.Polygon:
                    featureTypeString = PcDmisShared.Properties.Resources.Polygon;
                    break;
                case EnumTypes.FeatureTypeEnum.Cylinder:
                    featureTypeString = PcDmisShared.Properties.Resources.Cylinder;
                    break;
                case EnumTypes.FeatureTypeEnum.Cone:
                    featureTypeString = PcDmisShared.Properties.Resources.Cone;
                    break;
                case EnumTypes.FeatureTypeEnum.Sphere:
                    featureTypeString = PcDmisShared.Properties.Resources.Sphere;
                    break;
                case EnumTypes.FeatureTypeEnum.AnglePoint:
                    featureTypeString = PcDmisShared.Properties.Resources.AnglePoint;
                    break;
                case EnumTypes.FeatureTypeEnum.CornerPoint:
                    featureTypeString = PcDmisShared.Properties.Resources.CornerPoint;
                    break;
                case EnumTypes.FeatureTypeEnum.HighPoint:
                    featureTypeString = PcDmisShared.Properties.Resources.HighPoint;
                    break;
                // This is the only case where the resource name differs from the enum member name.
                // ScanFeat reads Resources.Scan.
                case EnumTypes.FeatureTypeEnum.ScanFeat:
                    featureTypeString = PcDmisShared.Properties.Resources.Scan ;
                    break;
                // Members without a case are shown untranslated. For example, an unlisted member
                // appears as its identifier, and an undefined numeric value appears as the number
                // itself.
                default:
                    featureTypeString = input.ToString();
                    break;
            }
            return featureTypeString;
        }
    }
}
