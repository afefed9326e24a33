/*
 * Turns a bool into a Visibility, with the converter parameter text choosing inversion and whether
 * the hidden state keeps layout space. It doubles as a markup extension so XAML can use it inline.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;
using System.Windows.Markup;

namespace DimensionSharedViews.Converters
{
    public class BooleanToVisibilityConverter : MarkupExtension, IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            Visibility currentEeVisibility;
            // value must be a boxed bool. A null or a different type throws during unboxing.
            bool inputValue = (bool) value;
            string strParam = parameter as string;

            // The parameter is checked with case-sensitive Contains. For example, "NOT HIDDEN"
            // with true gives Hidden, and "HIDDEN" with false gives Hidden. A blank parameter
            // gives Visible for true and Collapsed for false.
            if (string.IsNullOrWhiteSpace(strParam))
                currentEeVisibility = inputValue ? Visibility.Visible : Visibility.Collapsed;
            else if (strParam.Contains("NOT"))
                currentEeVisibility = inputValue
                    ? (strParam.Contains("HIDDEN") ? Visibility.Hidden : Visibility.Collapsed)
                    : Visibility.Visible;
            else
                currentEeVisibility = inputValue
                    ? Visibility.Visible
                    : (strParam.Contains("HIDDEN") ? Visibility.Hidden : Visibility.Collapsed);
            return currentEeVisibility;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            //converter is not used for two ways binding
            return null;
        }

        /// <summary>
        /// Returning the instance lets XAML write {local:BooleanToVisibilityConverter} directly,
        /// without declaring a resource.
        /// </summary>
        public override object ProvideValue(IServiceProvider serviceProvider)
        {
            return this;
        }
    }
}
