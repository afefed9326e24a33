/*
 * Binds two checkable controls to a skew-plane coordinate setting: parameter "0" stands for Global
 * and any other parameter for Local. Convert checks the control that matches the current value.
 * ConvertBack returns that control's value when it is checked and the opposite value when it is
 * unchecked.
 */
namespace BladeScanRT.Converters
{
    using System;
    using System.Windows.Data;
    using CytaVik.CustomCommands.Blade;

    public class SkewPlaneCoordinatesEnumToCheckedConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            var sectionSkewPlaneCoordinates = (SkewPlaneCoordinatesEnum)value;
            // The parameter is compared as text, so either the string "0" or the integer 0 selects
            // Global.
            if (parameter.ToString() == "0")
                return sectionSkewPlaneCoordinates == SkewPlaneCoordinatesEnum.Global;
            else
                return sectionSkewPlaneCoordinates == SkewPlaneCoordinatesEnum.Local;
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            if (parameter.ToString() == "0")
            {
                if ((bool)value == true) 
                    return SkewPlaneCoordinatesEnum.Global;
                else 
                    return SkewPlaneCoordinatesEnum.Local;
            }
            else
            { 
                if ((bool)value == true) 
                    return SkewPlaneCoordinatesEnum.Local;
                else 
                    return SkewPlaneCoordinatesEnum.Global;
            }
        }
    }
}
