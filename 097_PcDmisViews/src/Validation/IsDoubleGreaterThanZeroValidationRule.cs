/*
 * Parses a string as a double and passes it only when it is strictly greater than zero; anything
 * else returns the must-be-greater-than-zero message.
 */
using System.Globalization;
using System.Windows.Controls;
using PcDmisShared.Properties;

namespace PcDmisViews.Validation
{
    /// <summary>
    /// Validation class to ensure the value is greater than zero
    /// </summary>
    public class IsDoubleGreaterThanZeroValidationRule : ValidationRule
    {
        /// <summary>
        /// Validate(object,CultureInfo) override
        /// </summary>
        /// <param name="i_Value"></param>
        /// <param name="i_CultureInfo"></param>
        /// <returns>Validation result</returns>
        public override ValidationResult Validate(object i_Value, CultureInfo i_CultureInfo)
        {
            double valueAsDouble = 0.0D;

            try
            {
                var stringValue = i_Value as string;
                // Empty, whitespace-only or non-string input leaves the value at 0.0 and so fails
                // the check below.
                if (!string.IsNullOrWhiteSpace(stringValue))
                {
                    // Parses with the current culture's number format rather than i_CultureInfo;
                    // unparseable or overflowing text throws and is caught below.
                    valueAsDouble = double.Parse(stringValue);
                }
            }
            catch
            {
                return new ValidationResult(false, Resources.ValidatationValueMustBeGreaterThanZero);
            }

            // The comparison is strict: "0" fails and "0.001" passes.
            if (valueAsDouble > 0.0D)
            {
                return new ValidationResult(true, null);
            }

            return new ValidationResult(false, Resources.ValidatationValueMustBeGreaterThanZero);
        }
    }
}
