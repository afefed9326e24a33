/*
 * Scales a numeric value by a factor given as the converter parameter and returns the product as
 * text. Only one-way conversion is supported.
 */
using System;
using System.Globalization;
using System.Windows.Data;
using System.Windows.Markup;

namespace PcDmisViews.Converters
{
    [ValueConversion(typeof(string), typeof(string))]
    class SizeToGivenRatio : MarkupExtension, IValueConverter
    {
        private static SizeToGivenRatio _instance;

        public SizeToGivenRatio()
        {
        }

        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // The value is parsed with the current culture and the parameter with the invariant
            // culture. "G0" does not round, so a value of 201 with parameter "0.5" gives "100.5".
            return
                (System.Convert.ToDouble(value)*
                 System.Convert.ToDouble(parameter, CultureInfo.InvariantCulture)).ToString("G0",
                     CultureInfo.InvariantCulture);
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotImplementedException();
        }

        public override object ProvideValue(IServiceProvider serviceProvider)
        {
            // Every markup use returns one shared static instance, which is created on first use.
            return _instance ?? (_instance = new SizeToGivenRatio());
        }
    }
}
