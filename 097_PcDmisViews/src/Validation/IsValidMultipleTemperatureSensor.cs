/*
 * Accepts text built only from decimal digits, ',' and '-', and rejects any other character with
 * the number-or-dash-or-comma message.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Windows.Controls;
using PcDmisShared.Properties;

namespace PcDmisViews.Validation
{
    /// <summary>
    /// Validation class on value being a valid Multiple Temperature Sensor
    /// </summary>
    public class IsValidMultipleTemperatureSensor : ValidationRule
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
                    // Only the character set is checked, not the layout, so "1,3-5" and ",,-" pass
                    // while "1.5" and "1 2" (with a space) fail.
                    if (stringValue.Select(character => Convert.ToInt32(character)).Any(code => (code < 48 || code > 57) && code != 44 && code != 45))
                    {
                        validDouble = false;
                    }
                }
            }
            catch (Exception)
            {
                return new ValidationResult(false, Resources.ValidationValueNumberOrDashOrComma);
            }

            if (!validDouble)
            {
                return new ValidationResult(false, Resources.ValidationValueNumberOrDashOrComma);
            }

            return new ValidationResult(true, null);
        }
    }
}
