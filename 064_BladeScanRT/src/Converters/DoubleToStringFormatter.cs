/*
 * Formats a double from a multi-binding as text with a bound number of decimal places, optionally
 * negated for display, and parses edited text back to a number. Convert stores the precision and
 * the sign flag in fields, so ConvertBack uses whatever the latest Convert call received.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using BladeScanRT.Models;

namespace BladeScanRT.Converters {
    public class DoubleToStringFormatter : IMultiValueConverter {

        /// <summary>
        /// Persists across calls and is left unchanged when the second binding slot is unset.
        /// </summary>
        int displayPrecision = 6; // default
        bool minusTolShowNegative = true;

        public object Convert(object[] values, Type targetType, object parameter, CultureInfo culture) {
            // Null shows as empty text, and an unset value or positive infinity shows as a dash.
            if (values[0] == null) return "";
            else if (values[0] == DependencyProperty.UnsetValue || double.IsPositiveInfinity((double)values[0])) return "-";

            double val = 0.0;
            if (values.Length != 0 && values[0] != DependencyProperty.UnsetValue)
                val = (double)values[0];

            if (values.Length > 1 && values[1] != DependencyProperty.UnsetValue)
                this.displayPrecision = (int)values[1];

            if (values.Length > 2 && values[2] != DependencyProperty.UnsetValue) {
                this.minusTolShowNegative = (bool)values[2];
                if (!this.minusTolShowNegative)
                    val = val * -1; // let user know this value is MinusTol...
            }

            // Trailing zeros are kept, so 1.5 at precision 3 gives "1.500".
            return val.ToFormattedString(this.displayPrecision, true);
        }

        public object[] ConvertBack(object value, Type[] targetTypes, object parameter, CultureInfo culture) {
            if (value == null) {
                return new object[2];
            }
            else {
                object[] retVal = new object[2];
                double val;
                // On a parse failure both slots stay null; the negation applied in Convert is
                // undone here.
                if (double.TryParse(value.ToString(), out val)) {
                    if (!this.minusTolShowNegative)
                        val = val * -1;
                    retVal[0] = val;
                    retVal[1] = this.displayPrecision;
                }

                return retVal;
            }
        }
    }
}
