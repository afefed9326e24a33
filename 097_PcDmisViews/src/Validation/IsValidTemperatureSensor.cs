/*
 * Accepts text made only of the decimal digits '0' to '9' and rejects everything else, including
 * signs and decimal points, with the integer message.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Windows.Controls;
using PcDmisShared.Properties;

namespace PcDmisViews.Validation
{
    /// <summary>
    /// Validation class to ensure a valid temperature sensor.  A positive sensor
    /// </summary>
    public class IsValidTemperatureSensor : ValidationRule
    {
        /// <summary>
        /// Validate(object,CultureInfo) override
        /// </summary>
        /// <param name="i_Value"></param>
        /// <param name="i_CultureInfo"></param>
        /// <returns>Validation result</returns>
        public override ValidationResult Validate(object i_Value, CultureInfo i_CultureInfo)
        {
            var stringValue = i_Value as string;
            bool validDouble = true;

            try
            {
                // Null, empty, whitespace-only or non-string input passes unchecked.
                if (!string.IsNullOrWhiteSpace(stringValue))
                {
                    // Any character outside the digit codes fails the whole value, so "12" passes
                    // while "-1", "1.0" and "+3" fail. There is no length limit, so long digit
                    // strings also pass.
                    if (stringValue.Select(character => Convert.ToInt32(character)).Any(code => code < 48 || code > 57))
                    {
                        validDouble = false;
                    }
                }
            }
            catch (Exception)
            {
                return new ValidationResult(false, Resources.ValidationValueInteger);
            }

            if (!validDouble)
            {
                return new ValidationResult(false, Resources.ValidationValueInteger);
            }

            return new ValidationResult(true, null);
        }
    }
}
