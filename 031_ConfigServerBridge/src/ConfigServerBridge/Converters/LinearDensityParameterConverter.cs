using CommonResources;
using CommonResources.Properties;
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;

namespace ConfigServerBridge.Converters
{
    /// <summary>
    /// Same as DoubleParameterConverter except that the conversion factors are inverted, because
    /// linear density is a count per length: a per-mm value times 25.4 gives the per-inch value.
    /// </summary>
    public sealed class LinearDensityParameterConverter : IMultiValueConverter
    {
        /// <summary>
        /// This is the number of millimeters in an inch.  Used for converting back-and-forth between 
        /// measurement systems.
        /// </summary>
        const double MMPerInch = 25.4;

        /// <summary>
        /// This is the precision to save the double to in the ConfigData file and display on the dialog.
        /// </summary>
        const int numDigits = 5;

        /// <summary>
        /// Save the units that are being used to display the double on the dialog.  True indicates inches,
        /// false indicates millimeters.  Used for converting back-and-forth between 
        /// measurement systems.
        /// </summary>
        private bool convertButtonPressed = false;

        #region IMultiValueConverter Members

        /// <summary>
        /// Converts a double into a string based on values[0]
        /// to conform to the specified units of measure based on 
        /// values[1].
        /// </summary>
        /// <param name="values">values[0] is the double value to convert.  
        /// values[1] indicates whether it should be in mm or inches.</param>
        /// <param name="targetType">the type to convert to</param>
        /// <param name="parameter">not used</param>
        /// <param name="culture">culture info</param>
        /// <returns>a string containing the original number in the requested units</returns>
        public object Convert(object[] values, Type targetType, object parameter,
            System.Globalization.CultureInfo culture)
        {
            // The value is read before the unit flag, so a missing value throws before the
            // remembered units can change.
            double doubleValue = GetDoubleValue(values);
            bool convertToInches = GetConvertUnits(values);
            double unitValue = DisplayUnits(convertToInches, doubleValue);
            unitValue = RoundDouble(unitValue);

            // Formatted with the current culture, not the culture argument.
            return unitValue.ToString();
        }

        private double GetDoubleValue(object[] values)
        {
            double? doubleValue = values[0] as double?;
            if (doubleValue == null)
            {
                string str = values[0] as string;
                if (str != null)
                {
                    // Parses with the current thread culture; text that is not a number throws
                    // FormatException here.
                    doubleValue = System.Convert.ToDouble(str);
                }
            }

            if (doubleValue != null)
            {
                return (double)doubleValue;
            }
            else
            {
                throw new ValueUnavailableException();
            }
        }

        private bool GetConvertUnits(object[] values)
        {
            // One value only means mm. With two or more, values[1] must be a bool unless values[2]
            // equals the inches label, which forces inches.
            bool? convertToInches = false;
            if (values.Length > 1)
            {
                convertToInches = values[1] as bool?;
                if (values.Length > 2)
                {
                    string unit = values[2] as string;
                    if (!string.IsNullOrEmpty(unit))
                    {
                        if (string.Compare(unit, Resources.INCHES_Label, StringComparison.Ordinal) == 0)
                        {
                            convertToInches = true; // Parameter passed in Inches
                        }
                    }
                }
                if (convertToInches != null)
                {
                    // Save the value so that we do the same unit conversion when the value is converted back with ConvertBack
                    convertButtonPressed = (bool)convertToInches;
                }
            }
            else
            {
                return false;
            }
            if (convertToInches == null)
            {
                // A non-bool values[1] with no inches label is an error, not mm.
                throw new ValueUnavailableException();
            }
            return (bool)convertToInches;
        }

        /// <summary>
        /// Converts the text typed into the textbox back into millimeters, using the units of the last conversion.
        /// </summary>
        /// <param name="value">value comes from the textbox Text and indicates the new display value</param>
        /// <param name="targetTypes">not used</param>
        /// <param name="parameter">not used</param>
        /// <param name="culture">not used</param>
        /// <returns>Returns an object array containing the new double value followed by a bool of whether or not to convert to inches</returns>
        /// <exception cref="ValueUnavailableException">the value is not a string</exception>
        public object[] ConvertBack(object value, Type[] targetTypes, object parameter, System.Globalization.CultureInfo culture)
        {
            string strVal = value as string;
            if (strVal == null)
            {
                throw new ValueUnavailableException();
            }

            object[] retVal = new object[2];

            try
            {
                // Only FormatException is caught; an overflowing number still throws.
                double newDouble = System.Convert.ToDouble(strVal);

                // Convert the value back to millimeters
                double converted = ConvertToMM(this.convertButtonPressed, newDouble);
                // Example in inches: 25.4 per inch becomes 1 per mm.
                converted = RoundDouble(converted);

                retVal[0] = converted;
                retVal[1] = convertButtonPressed;
            }
            catch (FormatException ex)
            {
                //The text isn't a valid double
                System.Windows.Forms.MessageBox.Show(ex.Message);
                // Returning null shows the message box and leaves the bound sources unchanged.
                return null;
            }

            return retVal;
        }

        /// <summary>
        /// Round the double to numDigits decimal places
        /// </summary>
        /// <param name="doubleValue">the original double value</param>
        /// <returns>the double value rounded</returns>
        private static double RoundDouble(double doubleValue)
        {
            // Rounds to 5 decimals with banker's rounding; small per-mm densities lose digits,
            // since 0.000001 per mm rounds to 0.
            return Math.Round(doubleValue, LinearDensityParameterConverter.numDigits);
        }

        private double DisplayUnits(bool needToConvert, double doubleValue)
        {
            return needToConvert ? ConvertMMToInches(doubleValue) : doubleValue;
        }

        private double ConvertToMM(bool needToConvert, double doubleValue)
        {
            return needToConvert ? ConvertInchesToMM(doubleValue) : doubleValue;
        }

        #endregion

        /// <summary>
        /// Linear Density Parameter opposite of the others
        /// </summary>
        /// <param name="value">the original double value now in mm</param>
        /// <returns>the original double value now in inches</returns>
        private double ConvertMMToInches(double value)
        {
            // Example: 2 points per mm displays as 50.8 points per inch.
            return value * MMPerInch;
        }

        /// <summary>
        /// Convert the double from inches into mm, opposite of the ConverMMToInches
        /// </summary>
        /// <param name="value">the original double value now in inches</param>
        /// <returns>the original double value now mm</returns>
        private double ConvertInchesToMM(double value)
        {
            // Example: 50.8 points per inch stores as 2 points per mm.
            return value / MMPerInch;
        }
    }
}
