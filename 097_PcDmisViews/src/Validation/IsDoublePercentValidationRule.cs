/*
 * Passes a value that parses to a double between 0 and 100 inclusive and rejects everything else
 * with the between-0-and-100 message.
 */
using System.Globalization;
using System.Windows.Controls;
using PcDmisShared.Properties;

namespace PcDmisViews.Validation
{
    /// <summary>
    /// Validation class for a double that must be between 0-100 (a percentage)
    /// </summary>
    public class IsDoublePercentValidationRule : ValidationRule
    {
        /// <summary>
        /// Validate(object,CultureInfo) override
        /// </summary>
        /// <param name="i_Value"></param>
        /// <param name="i_CultureInfo"></param>
        /// <returns>Validation result</returns>
        public override ValidationResult Validate(object i_Value, CultureInfo i_CultureInfo)
        {
            double valueAsDouble = 0.0;

            try
            {
                // Null and the empty string leave the value at 0.0, which passes; a non-string
                // value makes the cast throw, and the catch below turns that into a failure.
                if (i_Value != null && ((string)i_Value).Length > 0)
                {
                    // Whitespace-only or malformed text makes double.Parse throw, which ends in
                    // the catch.
                    valueAsDouble = double.Parse((string)i_Value);
                }
            }
            catch
            {
                return new ValidationResult(false, Resources.ValidationValueMustBeBetween0and100);
            }

            // Both ends are inclusive: "0" and "100" pass, while "100.5" and "-1" fail.
            if (valueAsDouble < 0.0 || valueAsDouble > 100.0)
            {
                return new ValidationResult(false, Resources.ValidationValueMustBeBetween0and100);
            }

            return new ValidationResult(true, null);
        }
    }
}
