/*
 * Requires non-empty text that parses to a double of zero or more. Empty input gets its own
 * message, while unparseable or negative input gets the zero-or-greater message.
 */
using System.Globalization;
using System.Windows.Controls;
using PcDmisShared.Properties;

namespace PcDmisViews.Validation
{
    /// <summary>
    /// Validation class to ensure the value is zero or greater
    /// </summary>
    public class IsDoubleZeroOrGreaterValidationRule : ValidationRule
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
                // Null, empty, whitespace-only or non-string input is rejected here with the
                // empty-field message, instead of defaulting to zero as in the sibling rules.
                if (!string.IsNullOrWhiteSpace(stringValue))
                {
                    // Parsed with the current culture; a FormatException or OverflowException
                    // lands in the catch.
                    valueAsDouble = double.Parse(stringValue);
                }
                else
                {
                    return new ValidationResult(false, Resources.ValidationEmptyField);
                }
            }
            catch
            {
                return new ValidationResult(false, Resources.ValidationValueMustBeZeroOrGreater);
            }

            // The comparison is inclusive: "0" passes and "-0.1" fails.
            if (valueAsDouble >= 0.0D)
            {
                return new ValidationResult(true, null);
            }

            return new ValidationResult(false, Resources.ValidationValueMustBeZeroOrGreater);
        }
    }
}
