using System;
using System.Windows;
using System.Windows.Data;
using System.Globalization;

namespace GeometricToleranceView.Converters
{
    /// <summary>
    /// This is a newer version of BooleanToVisibilityConverter that incorporates a parameter.
    /// If the parameter is null, empty, or doesn't equal "HIDDEN" or "NOT", the Visibility will be
    /// a true/false of "Visible"/"Collapsed" respectively. Of the parameter is "HIDDEN", the
    /// Visibility will "Visible"/"Hidden", and if the parameter is "NOT", the Visibility will
    /// be "Collapsed"/"Visible".
    /// </summary>
    public class BooleanToVisibilityConverter : System.Windows.Markup.MarkupExtension, IValueConverter
    {
        #region IValueConverter Members
        /// <summary>
        /// A parameter containing NOT inverts the result. A parameter containing HIDDEN hides the
        /// element instead of collapsing it, and the two can be combined, as in NOT HIDDEN. A
        /// non-empty parameter with neither word behaves like no parameter. Matching is
        /// case-sensitive substring.
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            Visibility visibility;
            // Throws if the bound value is null or not a bool.
            bool InternalValue = ((bool)value);
            string parameterString = parameter as string;
            if (string.IsNullOrWhiteSpace(parameterString))
            {
                visibility = InternalValue ? Visibility.Visible : Visibility.Collapsed;
            }
            else if (parameterString.Contains("NOT"))
            {
                if (InternalValue)
                    visibility = parameterString.Contains("HIDDEN") ? Visibility.Hidden : Visibility.Collapsed;
                else
                    visibility = Visibility.Visible;
            }
            else
            {
                if (InternalValue)
                    visibility = Visibility.Visible;
                else
                    visibility = parameterString.Contains("HIDDEN") ? Visibility.Hidden : Visibility.Collapsed;
            }
            return (visibility);
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // One-way only; binding back yields null.
            return null;
        }
        #endregion

        /// <summary>
        /// Returning itself lets the converter be used inline in XAML without declaring a resource.
        /// </summary>
        public override object ProvideValue(IServiceProvider serviceProvider)
        {
            return this;
        }
    }
}
