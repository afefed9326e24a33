/*
 * Validates text entered in the nominals editing view, picking checks by ControlName. Distance,
 * zone, angle, level, height and edge-change fields only have to be non-empty. The four point
 * index fields must hold an index from 1 to the selected section's point count, which is read from
 * the view model passed in through Parameter.
 */
using System;
using System.Globalization;
using System.Windows.Controls;
using BladeScanRT.Views.EditNominalsView;

namespace BladeScanRT.Views.Validation
{
    public class EditNominalsViewValidationRule : ValidationRule
    {
        public string ControlName { get; set; }

        public ValidationRuleParameter Parameter { get; set; }

        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            var valueStr = value?.ToString().Trim();

            // These fields pass any non-empty text, so numeric format is left to the binding's own
            // conversion.
            if (ControlName == "MinDistanceTxt" || ControlName == "MaxDistanceTxt" || ControlName =="RadialZoneTxt" || ControlName == "SkewAngleTxt" ||
                ControlName == "LevelsTxt" || ControlName == "StartHeightTxt" || ControlName == "EndHeightTxt" || ControlName == "LEChangeTxt" || ControlName == "TEChangeTxt")
            {
                if (string.IsNullOrEmpty(valueStr))
                {
                    return new ValidationResult(false, BladeScanRT.Properties.Resources.ErrorEmptyValue);
                }

                return new ValidationResult(true, null);
            }

            var viewModel = Parameter?.Data as EditNominalsViewModel;
            var pointsCount = viewModel?.SelectedSection?.PointCount;

            // A null count makes this comparison false, so validation continues; with a null count
            // the index check below then rejects only values of 0 or less.
            if (pointsCount <= 0)
            {
                return new ValidationResult(true, null);
            }

            if (ControlName == "NosePointIndex1Txt" || ControlName == "TailPointIndex1Txt" || ControlName == "NosePointIndex2Txt" || ControlName == "TailPointIndex2Txt")
            {
                if (string.IsNullOrEmpty(valueStr))
                {
                    return new ValidationResult(false, BladeScanRT.Properties.Resources.ErrorEmptyValue);
                }

                // Text that does not parse leaves indexValue at 0, which fails the range check.
                int.TryParse(valueStr, out var indexValue);

                // With a count of 50, "0" and "51" fail while "1" and "50" pass; indexes here are
                // 1-based.
                if (indexValue <= 0 || indexValue > pointsCount)
                {
                    return new ValidationResult(false, string.Format(BladeScanRT.Properties.Resources.IndexOutOfRange, pointsCount));
                }
            }

            return new ValidationResult(true, null);
        }
    }
}
