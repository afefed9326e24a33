/*
 * Validates that bound input parses as a whole number from 1 to 255. When it does not, the rule
 * returns a localized message with both bounds filled in.
 */
using System.Globalization;
using System.Windows.Controls;
using PcDmisShared.Properties;

namespace TraceFieldView.Validation
{
    public class IsCharacterLengthRangeSettingBetween : ValidationRule
    {
        public override ValidationResult Validate(object iValue, CultureInfo iCultureInfo)
        {
            int minLength = 1;
            int maxLength = 255;
            ValidationResult validationResult = new ValidationResult(true, null);
            if (IsValid(iValue.ToString(), minLength, maxLength))
            {
                return validationResult;
            }
            return new ValidationResult(false, string.Format(Resources.TraceValueCharacterLengthRangeDes, minLength, maxLength));
        }
        /// <summary>
        /// For example, "255" passes, while "0", "256" and "12a" fail.
        /// </summary>
        public static bool IsValid(string iValue, int minLength, int maxLength)
        {
            int trans;
            if (int.TryParse(iValue, out trans) && trans >= minLength && trans <= maxLength)
            {
                return true;
            }
            return false;
        }
    }
}
