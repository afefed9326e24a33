using System.Globalization;
using System.Windows.Controls;
using PcDmisShared.Properties;

namespace TraceFieldView.Validation
{
    /// <summary>
    /// Validation rule applicable for empty input.
    /// </summary>
    public class IsValueInput : ValidationRule
    {
        /// <summary>
        /// Null, non-string and whitespace-only inputs all fail.
        /// </summary>
        public override ValidationResult Validate(object iValue, CultureInfo iCultureInfo)
        {
            // The value might have been removed already and therefore the binding won't work!
            if (string.IsNullOrEmpty((iValue as string)?.Trim()))
            {
                return new ValidationResult(false, Resources.ValidationNameEmpty);
            }
            return new ValidationResult(true, null);
        }
    }
}
