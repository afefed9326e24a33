/*
 * Accepts a string when every character is a decimal digit, '-' or '.', and rejects it with the
 * not-correct message otherwise.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Windows.Controls;
using PcDmisShared.Properties;

namespace PcDmisViews.Validation
{
    /// <summary>
    /// Validation class on value being a double
    /// </summary>
    public class IsDouble : ValidationRule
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
                // Null, empty or whitespace-only text skips the check and passes, as does any
                // non-string value, because the as cast yields null.
                if (!string.IsNullOrWhiteSpace(stringValue))
                {
                    // Only the set of characters is checked, not their order or count, so "-1.5"
                    // and "1-.5" both pass while "1e5" fails.
                    if (stringValue.Select(character => Convert.ToInt32(character)).Any(code => (code < 48 || code > 57) && code != 45 && code != 46))
                    {
                        validDouble = false;
                    }
                }
            }
            catch (Exception)
            {
                return new ValidationResult(false, Resources.ValidationValueIsNotCorrect);
            }

            if (!validDouble)
            {
                return new ValidationResult(false, Resources.ValidationValueIsNotCorrect);
            }

            return new ValidationResult(true, null);
        }
    }
}
