using System;
using System.Globalization;
using System.Windows.Data;

namespace UserControls.Converter
{
    /// <summary>
    /// Abstract class of IValueConverter and ITypeConverter derived classes, that can convert one type to another in a markup file, for example from XAML.
    /// </summary>
    public abstract class OneWayConverter : IValueConverter
    {
        #region IValueConverter
        /// <summary>
        /// Converts a value from one type to another type. See documentation of IValueConverter interface.
        /// </summary>
        /// <param name="value"></param>
        /// <param name="targetType"></param>
        /// <param name="parameter"></param>
        /// <param name="culture"></param>
        /// <returns></returns>
        public abstract object Convert(object value, Type targetType, object parameter, CultureInfo culture);

        /// <summary>
        /// One-way bindings only; a TwoWay binding using a derived converter throws
        /// NotSupportedException when the target changes.
        /// </summary>
        public object ConvertBack(object Value, Type TargetType, object Parameter, CultureInfo Culture)
        {
            throw new NotSupportedException();
        }
        #endregion
    }
}
