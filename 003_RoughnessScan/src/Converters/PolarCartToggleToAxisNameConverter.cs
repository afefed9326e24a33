namespace RoughnessScan.Converters
{
    using RoughnessScan.Properties;
    using System;
    using System.Globalization;
    using System.Windows.Data;

    /// <summary>
    /// When binding to the 'IsChecked' property of a Telerik ToggleSwitch, the return is of type Nullable<bool> not bool,
    /// so casting directly to bool causes an exception.  Use an 'as' cast instead.
    /// </summary>
    public class PolarCartToggleToAxisNameConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // A null or non-bool value is read as polar.
            var isCartesian = (value as bool?) == true;
            // Parameter picks the axis: 0, 1, 2 map to X, Y, Z or R, A, H; anything else gives an
            // empty name. A null parameter throws.
            return parameter.ToString() switch
            {
                "0" => isCartesian ? "X" : "R",
                "1" => isCartesian ? "Y" : "A",
                "2" => isCartesian ? "Z" : "H",
                _ => ""
            };
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }
}
