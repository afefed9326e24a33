/*
 * Picks a row background brush from a point's type and whether its row is highlighted. Support
 * points get blue shades, direction points get green shades, and any other type gets white.
 */
namespace BladeScanRT.Converters
{
    using System;
    using System.Globalization;
    using System.Windows.Data;
    using System.Windows.Media;
    using static CytaVik.CustomCommands.Blade.BladeSectionPoint;

    public class PointTypeEnumToHighlightBrushConverter : IMultiValueConverter
    {
        /// <summary>
        /// One shared BrushConverter turns the color names into brushes.
        /// </summary>
        private static readonly BrushConverter InnerConverter = new BrushConverter();

        public object Convert(object[] values, Type targetType, object parameter, CultureInfo culture)
        {
            // Slot 0 must hold the point type and slot 1 the highlight flag, because these direct
            // casts throw on any other type, such as an unset value.
            var pointType = (PointTypeEnum)values[0];
            var highlightRow = (bool)values[1];

            var color = "White";
            switch (pointType)
            { 
                case PointTypeEnum.SupportPoint:
                    color = highlightRow ? "LightSkyBlue" : "Blue";
                    break;
                case PointTypeEnum.DirectionPoint:
                    color = highlightRow ? "LightSeaGreen" : "Green";
                    break;
            }

            return InnerConverter.ConvertFrom(color);
        }

        public object[]  ConvertBack(object value, Type[] targetTypes, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException();
        }


    }
}
