/*
 * Converts a BoundarySymbolType into a vector path-markup string. LMB, RFS and MMB each get their
 * own string, and any other value, NONE included, gets a shared default string. The conversion is
 * one-way.
 */
using System;
using System.Globalization;
using System.Windows.Data;

using DimensionSharedViews.Models;

namespace DimensionSharedViews.Converters
{
    public class BoundaryIconConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // A null value yields an empty string rather than throwing, so the bound target
            // receives empty path data.
            if (value == null) return "";

            // Every switch branch overwrites this, so the empty initial value is only returned
            // through the null check above.
            var resources = "";

            // value is unboxed as BoundarySymbolType. A boxed value of an unrelated type throws
            // InvalidCastException.
            switch ((BoundarySymbolType)value)
            {
                case BoundarySymbolType.LMB:
                    // The string uses the path mini-language, with M/L/C commands and Z closing
                    // each figure, on coordinates spanning roughly 2 to 22.
                    resources = "M 16.2,2.00001L 15.3764,4.74534C 18.1073,6.01851 20,8.78823 20,12C 20,16.4183 16.4183,20 12,20C 11.601,20 11.209,19.9708 10.8257,19.9144L 10.2,22L 8.00002,22L 8.79976,19.3342C 5.97443,18.0997 3.99997,15.2804 3.99997,12C 3.99997,7.58173 7.58173,4 12,4C 12.4654,4 12.9216,4.03975 13.3652,4.11604L 14,2.00003L 16.2,2.00001 Z M 11.9999,6.00002C 8.68622,6.00002 5.99994,8.68632 5.99994,12C 5.99994,14.3744 7.37917,16.4267 9.38019,17.3994L 12.7847,6.05088C 12.5279,6.01733 12.2659,6.00002 11.9999,6.00002 Z M 11.9999,18C 15.3136,18 17.9999,15.3137 17.9999,12C 17.9999,9.69497 16.7001,7.69351 14.7934,6.68863L 11.4086,17.9712C 11.6032,17.9903 11.8004,18 11.9999,18 Z ";
                    break;
                case BoundarySymbolType.RFS:
                    resources = "M 12,2.00001C 17.5228,2.00001 22,6.47718 22,12C 22,17.5229 17.5229,22 12,22C 6.47717,22 2.00002,17.5229 2.00002,12C 2.00002,6.47718 6.47717,2.00001 12,2.00001 Z M 12,4.00002C 7.58174,4.00002 4,7.58176 4,12C 4,16.4183 7.58173,20 12,20C 16.4183,20 20,16.4183 20,12C 20,7.58176 16.4183,4.00002 12,4.00002 Z ";
                    break;
                case BoundarySymbolType.MMB:
                    resources = "M 2,22L 8,2.00001L 10.2,2.00004L 8.9973,6.00892C 9.9005,5.55535 10.9204,5.30002 12,5.30002C 14.4806,5.30002 16.6463,6.64806 17.8045,8.65154L 19.8,2.00004L 22,2.00002L 16,22L 13.8,22L 15.0026,17.9912C 14.0995,18.4447 13.0795,18.7 12,18.7C 9.51941,18.7 7.35368,17.3519 6.19543,15.3484L 4.19995,22L 2,22 Z M 11.9999,7.40004C 9.9839,7.40004 8.27075,8.69697 7.64934,10.502L 7.54419,10.8525C 7.45,11.2193 7.3999,11.6038 7.3999,12C 7.3999,14.5405 9.45943,16.6 11.9999,16.6C 14.0164,16.6 15.7299,15.3025 16.351,13.4967L 16.4553,13.149C 16.5497,12.7817 16.5999,12.3967 16.5999,12C 16.5999,9.45954 14.5404,7.40004 11.9999,7.40004 Z ";
                    break;
                // The default covers NONE and any enum value added later, so a new member shows
                // this shape until it gets its own case.
                default:
                    resources = "M15.07,11.25L14.17,12.17C13.45,12.89 13,13.5 13,15H11V14.5C11,13.39 11.45,12.39 12.17,11.67L13.41,10.41C13.78,10.05 14,9.55 14,9C14,7.89 13.1,7 12,7A2,2 0 0,0 10,9H8A4,4 0 0,1 12,5A4,4 0 0,1 16,9C16,9.88 15.64,10.67 15.07,11.25M13,19H11V17H13M12,2A10,10 0 0,0 2,12A10,10 0 0,0 12,22A10,10 0 0,0 22,12C22,6.47 17.5,2 12,2Z";
                    break;
            }

            // The result is a string, not a Geometry object, so the binding target must accept
            // path markup text.
            return resources;
        }

        /// <summary>
        /// A null return means the converter cannot write back. It is meant for one-way bindings
        /// only.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return null;
        }
    }
}
