/*
 * WPF converter that shows or collapses an element by comparing a bound SignType value with a
 * SignType given as the converter parameter.
 */
namespace SizeCommandViewControl.Converters
{
    using System;
    using System.Globalization;
    using System.Windows;
    using System.Windows.Data;
    using SizeCommandViewControl.ViewModels;

    public class SignToVisibilityConverter : IValueConverter
    {

        #region IValueConverter Members

        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            Visibility l_Visible = Visibility.Collapsed;
            // Both value and parameter are unboxed by direct casts, so a null or non-SignType
            // value or parameter makes these casts throw instead of collapsing.
            SignType l_Signtype = (SignType)value;
            switch ((SignType)parameter)
            {
                // Parameter Empty means "any sign": the element is visible when the value is Plus
                // or Minus and collapsed when the value is itself Empty.
                case SignType.Empty:
                    switch (l_Signtype)
                    {
                        case SignType.Minus:
                        case SignType.Plus:
                            l_Visible = Visibility.Visible;
                            break;
                        default:
                            l_Visible = Visibility.Collapsed;
                            break;
                    }

                    break;
                // Parameter Minus or Plus is visible only on an exact match; for example, value
                // Plus with parameter Minus gives Collapsed.
                case SignType.Minus:
                    switch (l_Signtype)
                    {
                        case SignType.Minus:
                            l_Visible = Visibility.Visible;
                            break;
                        default:
                            l_Visible = Visibility.Collapsed;
                            break;
                    }

                    break;

                case SignType.Plus:

                    switch (l_Signtype)
                    {
                        case SignType.Plus:
                            l_Visible = Visibility.Visible;
                            break;
                        default:
                            l_Visible = Visibility.Collapsed;
                            break;
                    }

                    break;
                default:
                    l_Visible = Visibility.Collapsed;
                    break;
            }
            return l_Visible;
        }


        /// <summary>
        /// Returns null for any input, so no SignType is recovered from a Visibility.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return null;
        }
        #endregion
    }
}
