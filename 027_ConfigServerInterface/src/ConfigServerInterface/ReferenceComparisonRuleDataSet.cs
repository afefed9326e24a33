/*
 * A rule that maps a shape's diameter to a value by searching size bands. Each record holds an
 * upper bound in millimetres in item 0 and a result in item 1. Each band starts just above the
 * previous record's upper bound, and the first band starts above 0. The first band that contains
 * the diameter decides the result, which is returned as a string only when it is positive;
 * otherwise the result is empty.
 */
using System;

namespace ConfigServerInterface
{
    public class ReferenceComparisonRuleDataSet : RuleDataSet
    {
        public ReferenceComparisonRuleDataSet()
        {
            RuleType = EnumTypes.RuleTypeEnum.ReferenceComparison;
        }

        /// <summary>
        /// Returns an empty string, meaning "no rule value", when the shape is missing, not
        /// defined, or there are no records; callers then fall back to the stored Value.
        /// </summary>
        public override string EvaluateRule(ShapeData shapeInfo)
        {
            string value = "";
            if (shapeInfo == null)
            {
                return value;
            }

            if (!shapeInfo.Defined)
            {
                return value;
            }

            if (DataRecords == null)
            {
                return value;
            }

            if (DataRecords.Count == 0)
            {
                return value;
            }

            // Example: 0.5 inch becomes 12.7 mm.
            double shapeSize = shapeInfo.Diameter;
            if (shapeInfo.Inches)
            {
                // Convert inches to millimeters
                shapeSize *= 25.4;
            }

            // Example: records (10, "8") and (25, "16") with a diameter of 12.7 mm. The first band
            // (0, 10] misses and the lower bound becomes 10. The band (10, 25] then matches and
            // gives "16". A 30 mm diameter matches no band and gives "". Bands must ascend,
            // because a later bound below the previous one can never match.
            double ruleMinimumSize = 0;
            double ruleResult = 0;
            foreach (RuleDataRecord record in DataRecords)
            {
                // Both minimum and maximum sizes are in millimeters
                double ruleMaximumSize = Convert.ToDouble(record.RecordItems[0].ParameterValue);
                // The lower bound is exclusive and the upper bound inclusive, so a diameter of 0
                // never matches.
                if (shapeSize > ruleMinimumSize && shapeSize <= ruleMaximumSize)
                {
                    // Try to convert result into integer, return double if failed
                    try
                    {
                        // "8" gives 8; "2.5" fails the integer conversion and is then read as the
                        // double 2.5. Both conversions use the current culture.
                        ruleResult = Convert.ToInt32(record.RecordItems[1].ParameterValue);
                    }
                    catch
                    {
                        try
                        {
                            ruleResult = Convert.ToDouble(record.RecordItems[1].ParameterValue);
                        }
                        catch
                        {
                            // A result that cannot be parsed becomes 0, which yields an empty
                            // string below.
                            ruleResult = 0;
                        }
                    }

                    break;
                }

                ruleMinimumSize = ruleMaximumSize;
            }

            // Zero and negative results are both treated as "no value".
            if (ruleResult > 0)
            {
                value = ruleResult.ToString();
            }
            else
            {
                value = "";
            }

            return value;
        }
    }
}
