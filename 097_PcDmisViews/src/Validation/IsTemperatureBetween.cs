using System;
using System.Globalization;
using System.Windows.Controls;
using PcDmisShared.Properties;

namespace PcDmisViews.Validation
{
    /// <summary>
    /// Validation class to ensure the value is between a certain range
    /// </summary>
    public class IsTemperatureBetween : ValidationRule
    {
        /// <summary>
        /// Information to be checked and compared
        /// </summary>
        public TemperatureChecker TempChecker { get; set; }
      
        /// <summary>
        /// Validate(object,CultureInfo) override
        /// </summary>
        /// <param name="i_Value"></param>
        /// <param name="i_CultureInfo"></param>
        /// <returns>Validation result</returns>
        public override ValidationResult Validate(object i_Value, CultureInfo i_CultureInfo)
        {
            // TempChecker must be set before validation runs, since its thresholds are read here
            // with no null check.
            double minimumThreshold = TempChecker.MinThreshold;
            double maximumThreshold = TempChecker.MaxThreshold;
            bool isFahreneit = TempChecker.IsFahreneit;
            double lowThreshold = TempChecker.LowThreshold;
            double highThreshold = TempChecker.HighThreshold;

            double testedValue = 0;
            double convertedMinimum = minimumThreshold;
            double convertedMaximum = maximumThreshold;
            string unitStr = Resources.Celsius;

            // Need to convert our values to Fahreneit?
            if (isFahreneit)
            {
                // Min and max are stored in Celsius and converted for display and comparison, e.g.
                // 20 gives 1.8*20+32 = 68.
                convertedMinimum = (1.8 * convertedMinimum) + 32.0;
                convertedMaximum = (1.8 * convertedMaximum) + 32.0;
                unitStr = Resources.Fahrenheit;
            }

            var validResult = new ValidationResult(true, null);
            var inRangeResult = new ValidationResult(false, string.Format(Resources.TemperatureInRangeValidation, convertedMinimum, unitStr, convertedMaximum, unitStr));
            var lowLimitResult = new ValidationResult(false, string.Format(Resources.TemperatureLowLimitInconsistent, convertedMinimum, unitStr, convertedMaximum, unitStr));
            var highLimitResult = new ValidationResult(false, string.Format(Resources.TemperatureHighLimitInconsistent, convertedMinimum, unitStr, convertedMaximum, unitStr));
            var incorrectResult = new ValidationResult(false, Resources.ValidationValueIsNotCorrect);

            // Try to convert the value to a relevant number
            if (IsNumeric(i_Value))
            {
                var stringValue = i_Value as string;
                if (!string.IsNullOrWhiteSpace(stringValue))
                {
                    try
                    {
                        // A leading sign is accepted; other malformed entries raise
                        // FormatException and return the incorrect-value result.
                        testedValue = double.Parse(stringValue, NumberStyles.AllowDecimalPoint | NumberStyles.AllowLeadingSign);
                    }
                    catch (FormatException)
                    {
                        return incorrectResult;
                    }
                }
                else
                {
                    // A numeric value that is not a string is reported as out of range.
                    return inRangeResult;
                }
            }
            else
            {
                return incorrectResult;
            }

            // Check if between range
            if (!((testedValue >= convertedMinimum) && (testedValue <= convertedMaximum)))
            {
                return inRangeResult;
            }

            // The low and high thresholds are checked only when exactly one is positive and the
            // other negative; if both have the same sign, only the range check applies.
            bool hasToCheckLowAndHighThreshold = (lowThreshold > 0 && highThreshold < 0);

            // Check if inside low and high threshold
            if (highThreshold > 0 && lowThreshold < 0)
            {
                if (testedValue > highThreshold)
                {
                    return lowLimitResult;
                }
            }
            else if (hasToCheckLowAndHighThreshold && testedValue < lowThreshold)
            {
                return highLimitResult;
            }

            return validResult;
        }

        /// <summary>
        /// The value is an number
        /// </summary>
        /// <param name="Expression"></param>
        /// <returns>Whether or not the value is indeed a number</returns>
        private static bool IsNumeric(object Expression)
        {
            double retNum = 0;
            // This check uses the invariant culture, but the parse above uses the current culture,
            // so the two can disagree on separators.
            bool isNum = Double.TryParse(Convert.ToString(Expression), NumberStyles.Any, NumberFormatInfo.InvariantInfo, out retNum);
            return isNum;
        }
    }
}
