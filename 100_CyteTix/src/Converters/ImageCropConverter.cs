/*
 * Turns a bool into an image Stretch mode: true fills the area and crops with UniformToFill, false
 * fits the whole image with Uniform. One-way only.
 */
using System;
using System.Globalization;
using System.Windows.Data;
using System.Windows.Media;

namespace CyteTix.Converters
{
    public class  ImageCropConverter : IValueConverter
    {
        public object Convert(object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
        {
            // A null or non-bool value makes this unboxing cast throw.
            bool value = (bool) i_Value;

            if (value)
            {
                return Stretch.UniformToFill;
            }

            return Stretch.Uniform;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotImplementedException();
        }
    }
}
