/*
 * Maps a value, through its string form, to geometry path data from
 * DynamicInspectionCommandImageService. A null value yields a fixed path string instead. Only
 * one-way conversion is supported.
 */
using PcDmisViews.Services;
using System;
using System.Globalization;
using System.Windows.Data;

namespace PcDmisViews.Converters
{
    public class DynamicInspectionImageConverter : IValueConverter 
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (value != null)
            {
                // Any non-null value is passed as its ToString(), so an enum value is looked up by
                // its member name.
                return DynamicInspectionCommandImageService.getImageGeometryPathData(value.ToString());
                
            }
            // This fallback is returned only for null input and is written in WPF path markup
            // syntax.
            return "F1 M 13.97,19.0038L 13.97,22L 16.9663,22L 16.9663,19.0038L 13.97,19.0038 Z M 15.9925,2.00002C 12.6966,2.00002 9.99998,4.69666 9.99998,7.99253L 12.9962,7.99253C 12.9962,6.34459 14.3445,4.99628 15.9925,4.99628C 19.2883,5.221 19.8876,8.44197 17.4906,10.6892C 16.6666,11.2884 15.3183,11.8877 14.6442,12.9363C 13.97,13.9101 13.97,15.3334 13.97,16.9813L 16.9663,16.9813C 16.9663,16.0075 16.9663,14.9588 17.6404,14.1349C 18.3146,13.3109 19.6629,12.6367 20.4869,11.6629C 23.6329,7.618 21.3108,2.22474 15.9925,2.00002 Z M 5.99998,11C 3.79085,11 2,12.7909 2,15C 2,17.2092 3.79085,19 5.99998,19C 8.20912,19 10,17.2092 10,15C 10,12.7909 8.20912,11 5.99998,11 Z ";
        }
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotImplementedException();
        }
    }
}
