using System.Windows.Controls;
using PcDmisShared.Properties;

namespace PcDmisViews.Validation
{
    /// <summary>
    /// Validation class to ensure the minimum number of characters
    /// </summary>
    public class IsMinNumChars : ValidationRule
    {
        /// <summary>
        /// Set length initially to 0
        /// </summary>
        public IsMinNumChars()
        {
            // With Length 0, at least one character is required.
            this.Length = 0;
        }

        /// <summary>
        /// Length of text
        /// </summary>
        public int Length { get; set; }

        /// <summary>
        /// Validate(object,CultureInfo) override
        /// </summary>
        /// <param name="i_Value"></param>
        /// <param name="i_CultureInfo"></param>
        /// <returns>Validation result</returns>
        public override ValidationResult Validate(object i_Value, System.Globalization.CultureInfo i_CultureInfo)
        {
            string str = i_Value as string;
            // Length is exclusive, so the text must be longer than Length; the message therefore
            // reports Length + 1, e.g. Length 3 requires 4 characters.
            if ((str == null) || (str.Length <= this.Length))
            {
                return new ValidationResult(false, string.Format(Resources.ValidationValueMinLength, this.Length + 1));
            }

            return new ValidationResult(true, null);
        }
    }
}
