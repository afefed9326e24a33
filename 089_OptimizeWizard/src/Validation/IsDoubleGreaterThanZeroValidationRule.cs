/*
 * Accepts only text that parses to a number above zero. Unparsable text and values at or below
 * zero fail with the same localized message.
 */
using PcDmisShared.Properties;
using System;
using System.Globalization;
using System.Windows.Controls;

namespace Validation
{
    public class IsDoubleGreaterThanZeroValidationRule : ValidationRule
    {
        public override ValidationResult Validate(object i_Value, CultureInfo i_CultureInfo)
        {
            double doubleValue = 0;
            try
            {
                // Null, non-string or blank input skips parsing and stays 0, so it fails the check
                // below.
                if (i_Value is string stringValue && !string.IsNullOrWhiteSpace(stringValue))
                {
                    // Double.Parse uses the current thread culture, not the culture passed to
                    // Validate.
                    doubleValue = Double.Parse(stringValue);
                }
            }
            catch
            {
                return new ValidationResult(false, Resources.ValidatationValueMustBeGreaterThanZero);
            }
            
            
            if (doubleValue <= 0)
            {
                return new ValidationResult(false, Resources.ValidatationValueMustBeGreaterThanZero);
            }

            return new ValidationResult(true, null);
        }
    }
}
