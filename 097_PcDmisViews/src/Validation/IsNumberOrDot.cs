/*
 * Accepts text made only of decimal digits and '.', so signed numbers are rejected. Failures carry
 * the same number-or-dash message resource that IsNumberOrDash uses.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Windows.Controls;
using PcDmisShared.Properties;

namespace PcDmisViews.Validation
{
    /// <summary>
    /// Validation class on value being a number or dot
    /// </summary>
    public class IsNumberOrDot : ValidationRule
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
                    // Digits and '.' are the only codes allowed, in any order and count, so
                    // "1.2.3" passes and "-1" fails.
                    if (stringValue.Select(character => Convert.ToInt32(character)).Any(code => (code < 48 || code > 57) && code != 46))
                    {
                        validDouble = false;
                    }
                }
            }
            catch (Exception)
            {
                return new ValidationResult(false, Resources.ValidationValueNumberOrDash);
            }

            if (!validDouble)
            {
                return new ValidationResult(false, Resources.ValidationValueNumberOrDash);
            }

            return new ValidationResult(true, null);
        }
    }
}
