/*
 * Checks that a bound value is text that parses as a double, and returns an error message for
 * empty or unparsable input.
 */
using System;
using System.Globalization;
using System.Windows.Controls;

namespace DimensionSharedViews.Validations
{
    public class DoubleValidationRule : ValidationRule
    {
        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            if (value == null)
            {
                return new ValidationResult(false, "Empty");
            }

            // A value that is not a string gives null here and is reported as Empty, the same as
            // an empty string.
            var text = value as string;

            if (string.IsNullOrEmpty(text))
            {
                return new ValidationResult(false, "Empty");
            }

            try
            {
                double.Parse(text);
            }
            catch (Exception)
            {
                return new ValidationResult(false, "Illegal characters.");
            }

            return new ValidationResult(true, null);
        }
    }
}
