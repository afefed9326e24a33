/*
 * WPF converter that turns a ValidationResultType into a new SolidColorBrush: red for Error, amber
 * for Warning and teal-blue for Info.
 */
using System;
using System.Windows;
using System.Windows.Data;
using System.Windows.Media;
using SizeCommandViewControl.ViewModels;

namespace SizeCommandViewControl.Converters
{
    public class ValidationResultTypeToForeColorConverter : IValueConverter
    {

        #region IValueConverter Members

        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // The Info colour is also the starting value, so an undefined enum value falls through
            // the empty default branch and is drawn like Info.
            Color l_ForeColor = Color.FromRgb(0, 151, 186);
            // The value is unboxed directly, so a null value throws here.
            switch ((ValidationResultType)value)
            {
                case ValidationResultType.Error:
                    l_ForeColor = Color.FromRgb(216, 41, 47);
                    break;
                case ValidationResultType.Info:
                    l_ForeColor = Color.FromRgb(0, 151, 186);
                    break;
                case ValidationResultType.Warning:
                    l_ForeColor = Color.FromRgb(244, 196, 0);
                    break;
                default:
                    break;
            }
            return new SolidColorBrush(l_ForeColor);
        }


        /// <summary>
        /// Returns null for any input; no result type is recovered from a brush.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            return null;
        }
        #endregion
    }
}
