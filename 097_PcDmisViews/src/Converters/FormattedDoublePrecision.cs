/*
 * Converts between doubles and text in both directions. Doubles are formatted with
 * PcDmisApplication.Instance.DecimalsToShow fixed decimals in the current culture, so 3 decimals
 * turns 2.5 into "2.500". Strings that cannot be parsed become 0.0.
 */
using PcDmisShared;
using System;
using System.Globalization;

namespace PcDmisViews.Converters
{
    public class FormattedDoublePrecision : ConverterBase<double, string>
    {
        public override double Convert(string i_X)
        {
            double doubleValue;
            if (!Double.TryParse(i_X, out doubleValue))
            {
                return 0.0;
            }

            return doubleValue;
        }
        public override string Convert(double i_X)
        {
            return string.Format(CultureInfo.CurrentCulture, "{0:F" + PcDmisApplication.Instance.DecimalsToShow + '}', i_X);
        }
    }
}
